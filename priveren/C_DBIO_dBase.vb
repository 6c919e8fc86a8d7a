Imports System.Data.Odbc
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public Class C_DBIO_dBase

    '--Private properties
    Private _connectionReady As Boolean = False
    Private _DatabaseFolderPath As String
    Private _DatabaseName As String
    Private _DatabaseUserID As String
    Private _DatabasePassword As String
    Private _DatabaseVersion As Integer

    Private _databaseTableName As String
    Private _dataTable As New System.Data.DataTable

    Private _errorMsg As String = ""

    Private _sqlString As String
    Private _sqlDistinct As Boolean
    Private _sqlSelectList As String
    Private _sqlWhere As String
    Private _sqlOrderBy As String
    Private _sqlAscending As Boolean
    Private _sqlTop As Integer

    '--Other private variables
    Private dbConnectionString As String
    Private moDatabaseReader As OdbcDataReader
    Private miRecordsRead As Integer = 0

    '--Built-in strings
    Private Const mtODBC_DRIVER As String = "Driver={Microsoft dBASE Driver (*.dbf)}"
    Private Const mtODBC_DRIVER_ID As String = ";DriverID=277"
    Private Const mtODBC_DBQ As String = ";Dbq="
    Private Const mtUSER_ID As String = ";User ID="
    Private Const mtPASSWORD As String = ";Password="

    Private Const mtSELECT_VERB As String = "SELECT "
    Private Const mtSELECT_DISTINCT As String = "DISTINCT "
    Private Const mtSELECT_ASTERISK As String = "*"
    Private Const mtSELECT_FROM As String = " FROM "
    Private Const mtSELECT_ORDER_BY As String = " ORDER BY "
    Private Const mtSELECT_ASCENDING As String = " ASC"
    Private Const mtSELECT_DESCENDING As String = " DESC"
    Private Const mtSELECT_TOP As String = " TOP "

    Private Const mtINSERT_VERB As String = "INSERT INTO "
    Private Const mtINSERT_VALUES As String = " VALUES ("
    Private Const mtUPDATE_VERB As String = "UPDATE "
    Private Const mtUPDATE_SET As String = " SET "
    Private Const mtDELETE_VERB As String = "DELETE FROM "

    Private Const mtCOMMA As String = ","
    Private Const mtCOMMA_AND_SPACE As String = ", "
    Private Const mtEQUAL_SIGN As String = " = "
    Private Const mtLEFT_BRACKET As String = "["
    Private Const mtLEFT_PAREN As String = " ("
    Private Const mtPOUND_SIGN As String = "#"
    Private Const mtRIGHT_BRACKET As String = "]"
    Private Const mtRIGHT_PAREN As String = ")"
    Private Const mtSEMI_COLON As String = ";"
    Private Const mtSINGLE_QUOTE As String = "'"
    Private Const mtSPACE As String = " "
    Private Const mtWHERE As String = " WHERE "

    Public Sub New(ByVal DatabasePath As String,
                   Optional ByVal dBaseVersion As Integer = 2)

        InitializeProperties(DatabasePath, dBaseVersion)

        If DatabasePathOK(DatabasePath) Then
            'Build connection string
            SetConnectionString()
        End If

    End Sub

    Public Sub New(ByVal DatabasePath As String,
                   ByVal UserID As String,
                   ByVal Password As String,
                   Optional ByVal dBaseVersion As Integer = 2)

        InitializeProperties(DatabasePath, dBaseVersion, UserID, Password)

        If DatabasePathOK(DatabasePath) Then
            'Build connection string
            SetConnectionString()
        End If

    End Sub

    Public Function DeleteRow(ByVal TheTable As DataTable,
                              ByVal WhereExpression As String) As Boolean
        '--This function deletes the row meeting the criteria in the
        '  Where expression

        Dim reply As Boolean = False

        '--Build SQL statement
        '  WHERE clause must be designed to pick a unique row or all of the matching rows will be deleted
        Dim sqlBuilder As New StringBuilder(mtDELETE_VERB)
        With sqlBuilder
            .Append(mtLEFT_BRACKET)
            .Append(TheTable.TableName)
            .Append(mtRIGHT_BRACKET)
            .Append(mtWHERE)
            .Append(WhereExpression)

            With WhereExpression
                If .Substring(.Length - 1) = mtSEMI_COLON Then
                    '--No action
                Else
                    sqlBuilder.Append(mtSEMI_COLON)
                End If
            End With
        End With

        '--Fire it off
        Dim sqlText As String = sqlBuilder.ToString

        sqlBuilder = Nothing

        Try
            UpdateTheDatabase(sqlText)
            reply = True

        Catch objException As Exception
            ShowError("DeleteRow method failed", objException, sqlText)

        End Try

        Return reply
    End Function

    Public Function InsertRow(ByVal TheTable As DataTable,
                              Optional ByVal SkippedColNames() As String = Nothing,
                              Optional ByVal SkippedColNumbers() As Integer = Nothing) As Boolean
        '--Insert the last row of the passed table
        Dim reply As Boolean = False
        Dim rowNumber As Integer = TheTable.Rows.Count - 1

        '--Build SQL statement
        Dim sqlBuilder As New StringBuilder(mtINSERT_VERB)

        With TheTable
            sqlBuilder.Append(mtLEFT_BRACKET)
            sqlBuilder.Append(.TableName)
            sqlBuilder.Append(mtRIGHT_BRACKET)
            sqlBuilder.Append(mtLEFT_PAREN)

            Dim i As Integer
            Dim column As String = ""

            For i = 0 To .Columns.Count - 1
                column = .Columns(i).ColumnName

                If ColumnIncluded(SkippedColNames, SkippedColNumbers, column, i) Then
                    sqlBuilder.Append(mtLEFT_BRACKET)
                    sqlBuilder.Append(column)
                    sqlBuilder.Append(mtRIGHT_BRACKET)

                    If i < .Columns.Count - 1 Then
                        sqlBuilder.Append(mtCOMMA_AND_SPACE)
                    End If
                End If
            Next

            If sqlBuilder.Chars(sqlBuilder.Length - 2) = mtCOMMA Then
                '--Remove comma at end of substring
                sqlBuilder.Remove(sqlBuilder.Length - 2, 2)
            End If

            sqlBuilder.Append(mtRIGHT_PAREN)
            sqlBuilder.Append(mtINSERT_VALUES)

            Dim encloser As String = ""
            Dim type As String = ""
            Dim aValue As String = ""
            Dim j As Integer

            For j = 0 To .Columns.Count - 1
                If ColumnIncluded(SkippedColNames, SkippedColNumbers, .Columns(j).ColumnName, j) Then
                    type = .Columns(j).DataType.ToString
                    encloser = EnclosingCharacter(type)
                    aValue = encloser & .Rows(rowNumber).Item(j).ToString.Replace(mtSINGLE_QUOTE, mtSINGLE_QUOTE & mtSINGLE_QUOTE) & encloser

                    If aValue.Length > 0 Then
                        '--OK to add value to insert
                        sqlBuilder.Append(aValue)

                    Else
                        ShowError("InsertRow failed. Invalid data in " & .Columns(j).ColumnName & " column ", Nothing)
                        Exit Function

                    End If

                    If j < .Columns.Count - 1 Then
                        sqlBuilder.Append(mtCOMMA_AND_SPACE)
                    End If

                Else
                    '--When here, the column was in the skipped column list so no data is available for it in the DataTable
                    '  -- Was excluded in select query
                    '  -- Does not matter what location the skipped column occurs in the list,
                    '     the insert values string must include the value token for each
                    '     column included in the insert columns string

                End If
            Next

            If sqlBuilder.Chars(sqlBuilder.Length - 2) = mtCOMMA Then
                '--Remove comma at end of substring
                sqlBuilder.Remove(sqlBuilder.Length - 2, 2)
            End If

            sqlBuilder.Append(mtRIGHT_PAREN)
            sqlBuilder.Append(mtSEMI_COLON)
        End With

        '--Fire the SQL statement through
        Dim sqlText As String = sqlBuilder.ToString

        sqlBuilder = Nothing

        Try
            UpdateTheDatabase(sqlText)
            reply = True

        Catch objException As Exception
            ShowError("InsertRow method failed", objException, sqlText)

        End Try

        Return reply
    End Function

    Public Function PopulateDataTable(Optional ByVal DisplayError As Boolean = True) As Boolean
        '--Fills the DataTable with data to work with
        Dim reply As Boolean = False

        '--If DisplayError set to False, then the error message is populated in ErrorMsg and the client program is responsible for handling the information.
        '  Can be used to track down bad SQL syntax.

        '--If no SQLString, use default selection information
        If _sqlString.Length <= 0 Then
            BuildSelectQuery()
        End If

        Dim savedDataTable As DataTable
        savedDataTable = _dataTable.Copy()      '--Local copy of the DataTable containing the selected data we return to the caller

        Dim objConnection As OdbcConnection = Nothing
        Dim objDataAdapter As OdbcDataAdapter

        Try
            '--New database connection
            objConnection = New OdbcConnection(dbConnectionString)

            '--Retrieve the records into the local dataset object using the SQL query
            objDataAdapter = New OdbcDataAdapter(_sqlString, objConnection)

            _dataTable.Reset()

            With objDataAdapter
                '--Query DB and place data into local dataset object
                .Fill(_dataTable)

                .Dispose()
            End With

            '--Set table name
            If _databaseTableName.Length > 0 Then
                _dataTable.TableName = _databaseTableName

            Else
                '--Get FROM info from select string
                Dim sqlString As String = _sqlString.ToUpper

                Dim generalClause As String

                Dim fromStartIndex As Integer = sqlString.IndexOf(mtSELECT_FROM)
                fromStartIndex += mtSELECT_FROM.Length

                '--Get string starting with the action after FROM
                generalClause = _sqlString.Substring(fromStartIndex)

                If generalClause.Substring(0, 1) = mtLEFT_BRACKET Then
                    '--dBase allows the tablename to be enclosed in brackets - remove them
                    generalClause = generalClause.Substring(1)
                    fromStartIndex = generalClause.IndexOf(mtRIGHT_BRACKET)
                    generalClause = RemoveEndCharacters(generalClause, fromStartIndex)

                Else
                    '--Else when no left bracket starts the table name, cut the string at the first space
                    fromStartIndex = generalClause.IndexOf(mtSPACE)
                    If fromStartIndex > -1 Then
                        generalClause = RemoveEndCharacters(generalClause, fromStartIndex)

                    Else
                        '--Else no space found, substring with index to the semi-colon
                        fromStartIndex = generalClause.IndexOf(mtSEMI_COLON)

                        If fromStartIndex > -1 Then
                            generalClause = RemoveEndCharacters(generalClause, fromStartIndex)
                        End If
                    End If
                End If

                _dataTable.TableName = generalClause
            End If

            '--Inform caller that the function completed without error
            reply = True

        Catch ex As Exception

            If DisplayError = False Then
                _errorMsg = ex.Message

            ElseIf DisplayError = True Then
                ShowError("PopulateDataTable method failed", ex, _sqlString)

            End If

            '--Restore saved DataTable
            _dataTable = savedDataTable

        End Try

        '--Close datasource and free up resoures
        If objConnection IsNot Nothing Then objConnection.Dispose()

        Return reply
    End Function

    Public Function UpdateRow(ByVal TheTable As DataTable,
                              ByVal ChangedRow As Integer,
                              Optional ByVal WhereExpression As String = Nothing,
                              Optional ByVal SkippedColNames() As String = Nothing,
                              Optional ByVal SkippedColNumbers() As Integer = Nothing) As Boolean
        '--Update the row specified with the data in the passed table row
        Dim reply As Boolean = False

        '--Build SQL statement
        Dim sqlBuilder As New StringBuilder(mtUPDATE_VERB)
        With TheTable
            sqlBuilder.Append(mtLEFT_BRACKET)
            sqlBuilder.Append(.TableName)
            sqlBuilder.Append(mtRIGHT_BRACKET)
            sqlBuilder.Append(mtUPDATE_SET)

            Dim i As Integer
            Dim encloser As String
            For i = 0 To .Columns.Count - 1
                If ColumnIncluded(SkippedColNames, SkippedColNumbers, .Columns(i).ColumnName, i) Then
                    sqlBuilder.Append(mtLEFT_BRACKET)
                    sqlBuilder.Append(.Columns(i).ColumnName)
                    sqlBuilder.Append(mtRIGHT_BRACKET)
                    sqlBuilder.Append(mtEQUAL_SIGN)

                    '--Get fieldname type
                    encloser = EnclosingCharacter(.Columns(i).DataType.ToString)
                    sqlBuilder.Append(encloser)
                    sqlBuilder.Append(.Rows(ChangedRow).Item(i).ToString.Replace(mtSINGLE_QUOTE, mtSINGLE_QUOTE & mtSINGLE_QUOTE))
                    sqlBuilder.Append(encloser)

                    If i < .Columns.Count - 1 Then
                        sqlBuilder.Append(mtCOMMA_AND_SPACE)
                    End If
                End If
            Next

            If sqlBuilder.Chars(sqlBuilder.Length - 2) = mtCOMMA Then
                '--Remove comma at end of substring
                sqlBuilder.Remove(sqlBuilder.Length - 2, 2)
            End If

            '--WHERE clause logic should be standard SQL, not Access dialect
            '  WHERE clause must be designed to pick a unique row or all of the updated rows will get the same values
            If WhereExpression <> Nothing AndAlso WhereExpression.Length > 0 Then
                sqlBuilder.Append(mtWHERE)
                sqlBuilder.Append(WhereExpression)

                '--Add semi-colon?
                With WhereExpression
                    If .Substring(.Length - 1) = mtSEMI_COLON Then
                        '--No action
                    Else
                        sqlBuilder.Append(mtSEMI_COLON)
                    End If
                End With
            End If
        End With

        '--Fire the SQL statement through
        Dim sqlText As String = sqlBuilder.ToString

        sqlBuilder = Nothing

        Try
            UpdateTheDatabase(sqlText)
            reply = True

        Catch objException As Exception
            ShowError("UpdateRow method failed", objException, sqlText)

        End Try

        Return reply
    End Function

    Public Function UseCommandBuilder() As Integer
        '--Returns -1 if failure
        '   Else returns number of rows in DB table by SQL statement
        '  Must have SQL text for method to work

        Dim reply As Integer = -1

        If ConnectionReady = False Then

        ElseIf _sqlString.Length > 0 Then
            Dim cb As OdbcCommandBuilder
            Dim adapter As OdbcDataAdapter

            Try
                adapter = New OdbcDataAdapter(_sqlString, dbConnectionString)
                cb = New OdbcCommandBuilder(adapter)

                With adapter
                    reply = .Update(_dataTable)

                    .Dispose()
                End With

            Catch ex As Exception
                ShowError("UseCommandBuilder method failed", ex, _sqlString)

            End Try

        End If

        Return reply
    End Function

    Public ReadOnly Property ConnectionReady() As Boolean
        Get
            Return _connectionReady
        End Get
    End Property

    Public ReadOnly Property DatabaseFolderPath() As String
        Get
            Return _DatabaseFolderPath
        End Get
    End Property

    Public ReadOnly Property DatabaseName() As String
        Get
            Return _DatabaseName
        End Get
    End Property

    Public Property DatabaseTableName(Optional ByVal UseDefaultSelect As Boolean = False) As String
        Get
            Return _databaseTableName
        End Get

        Set(ByVal value As String)
            If value = Nothing OrElse value.Length <= 0 Then
                _databaseTableName = ""

            Else
                '--Derive the database table name from any SQL string passed
                '  In some cases a table name is not needed if SQL String is run
                Dim tableName As String = value

                '--Remove any brackets
                If tableName.Substring(0, 1) = mtLEFT_BRACKET Then
                    tableName = tableName.Substring(1)
                End If

                If tableName.Substring(tableName.Length - 1) = mtRIGHT_BRACKET Then
                    tableName = RemoveEndCharacters(tableName, tableName.Length - 1)
                End If

                _databaseTableName = tableName

                If UseDefaultSelect Then
                    BuildSelectQuery()
                End If

            End If
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _errorMsg
        End Get
    End Property

    Public Property FilledDataTable() As DataTable
        Get
            Return _dataTable
        End Get

        Set(ByVal value As DataTable)
            _dataTable = value
        End Set
    End Property

    Public Property SQLDistinct() As Boolean
        Get
            Return _sqlDistinct
        End Get

        Set(ByVal value As Boolean)
            _sqlDistinct = value
        End Set
    End Property

    Public Property SQLOrderBy() As String
        Get
            Return _sqlOrderBy
        End Get

        Set(ByVal Value As String)
            If Value = Nothing OrElse Value.Length <= 0 Then
                _sqlOrderBy = ""

            Else
                _sqlOrderBy = Value

            End If
        End Set
    End Property

    Public Property SQLOrderByAscending() As Boolean
        Get
            Return _sqlAscending
        End Get

        Set(ByVal value As Boolean)
            _sqlAscending = value
        End Set
    End Property

    Public Property SQLSelectList() As String
        Get
            Return _sqlSelectList
        End Get

        Set(ByVal Value As String)
            If Value = Nothing OrElse Value.Length <= 0 Then
                _sqlSelectList = ""

            Else
                _sqlSelectList = Value

            End If
        End Set
    End Property

    Public Property SQLString() As String
        Get
            Return _sqlString
        End Get

        Set(ByVal Value As String)
            If Value = Nothing OrElse Value.Length <= 0 Then
                _sqlString = ""

            Else
                _sqlString = Value

            End If
        End Set
    End Property

    Public WriteOnly Property SQLTop() As Integer
        Set(ByVal value As Integer)
            If value >= 0 Then
                _sqlTop = value
            End If
        End Set
    End Property

    Public Property SQLWhere() As String
        Get
            Return _sqlWhere
        End Get

        Set(ByVal Value As String)
            If Value = Nothing OrElse Value.Length <= 0 Then
                _sqlWhere = ""

            Else
                _sqlWhere = Value

            End If
        End Set
    End Property

    Public ReadOnly Property TableColumnNames() As String()
        '--Should only be used after DataTable has been filled with Odbc adapter
        Get
            Dim listOcolumns(-1) As String

            Try
                Dim max As Integer
                Dim i As Integer

                If _dataTable.Columns.Count > 0 Then
                    max = _dataTable.Columns.Count - 1
                    ReDim listOcolumns(max)

                    For i = 0 To max
                        listOcolumns(i) = _dataTable.Columns(i).ColumnName
                    Next
                End If

            Catch ex As Exception
                '--No action
            End Try

            Return listOcolumns
        End Get
    End Property

    Public ReadOnly Property TableNames() As String()
        Get
            Dim reply(-1) As String
            Dim objConnection As OdbcConnection
            Dim objCommand As OdbcCommand

            If ConnectionReady = False Then
                Return reply
            End If

            Try
                '--Open database connection
                objConnection = New OdbcConnection(dbConnectionString)
                objConnection.Open()

            Catch ex As Exception
                _errorMsg = ex.Message
                Return reply

            End Try

            Try
                '--Query DB and open a reader on the result
                objCommand = New OdbcCommand(_sqlString, objConnection)
                moDatabaseReader = objCommand.ExecuteReader()

            Catch ex As Exception
                _errorMsg = ex.Message
                objConnection.Close()
                Return reply

            End Try

            Dim i As Integer

            ReDim reply(moDatabaseReader.FieldCount - 1)

            For i = 0 To moDatabaseReader.FieldCount - 1
                reply(i) = moDatabaseReader.GetName(i)
            Next

            moDatabaseReader.Close()
            objConnection.Close()

            Return reply
        End Get
    End Property

    Private Sub BuildSelectQuery()
        '--Define the sql string

        Dim sqlBuilder As New StringBuilder(mtSELECT_VERB)

        With sqlBuilder
            If _sqlTop > 0 Then
                .Append(mtSELECT_TOP)
                .Append(CStr(_sqlTop))
                .Append(mtSPACE)
            End If

            If _sqlDistinct Then
                .Append(mtSELECT_DISTINCT)
            End If

            '--List of column names for select
            '  Default is all columns
            If _sqlSelectList.Length > 0 Then
                .Append(_sqlSelectList)
            Else
                .Append(mtSELECT_ASTERISK)
            End If

            .Append(mtSELECT_FROM)
            .Append(mtLEFT_BRACKET)
            .Append(_databaseTableName)
            .Append(mtRIGHT_BRACKET)

            If _sqlWhere.Length > 0 Then
                .Append(mtWHERE)
                .Append(_sqlWhere)
            End If

            If _sqlOrderBy.Length > 0 Then
                .Append(mtSELECT_ORDER_BY)
                .Append(_sqlOrderBy)

                If _sqlAscending Then
                    .Append(mtSELECT_ASCENDING)

                Else
                    .Append(mtSELECT_DESCENDING)

                End If
            End If

            .Append(mtSEMI_COLON)
            SQLString = .ToString
        End With

        sqlBuilder = Nothing
    End Sub

    Private Function ColumnIncluded(ByVal skippedColNames() As String,
                                    ByVal skippedColNumbers() As Integer,
                                    ByVal colName As String,
                                    ByVal colNumber As Integer) As Boolean
        '--Returns True if column name not in the skipped name or number array

        Dim reply As Boolean = True
        Dim i As Integer

        If skippedColNames IsNot Nothing Then
            For i = 0 To skippedColNames.GetUpperBound(0)
                If colName = skippedColNames(i) Then
                    '--Skip column
                    Return False
                End If
            Next
        End If

        If skippedColNumbers IsNot Nothing Then
            For i = 0 To skippedColNumbers.GetUpperBound(0)
                If colNumber = skippedColNumbers(i) Then
                    '--Skip column
                    Return False
                End If
            Next
        End If

        Return reply
    End Function

    Private Function DatabasePathOK(ByVal DatabasePath As String) As Boolean
        Dim reply As Boolean = False
        Dim dirPath As New DirectoryInfo(_DatabaseFolderPath)

        '--Make sure data folder exists
        If dirPath.Exists = False Then

        Else
            '--Free up used resources
            dirPath = Nothing

            If File.Exists(DatabasePath) = False Then

            Else
                reply = True
            End If
        End If

        Return reply
    End Function

    Private Sub DisplayError(ByVal ErrMsg As String,
                             ByVal ErrTitle As String)

        MessageBox.Show(ErrMsg, ErrTitle,
            MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    Private Function EnclosingCharacter(ByVal dataType As String) As String
        '--Return a single quote if a string is passed
        '  Return a pound sign if a date is passed
        '  Else returns empty string
        Dim typeName As String = dataType.ToUpper

        Select Case typeName
            Case "SYSTEM.STRING", "SYSTEM.TEXT"
                Return mtSINGLE_QUOTE

            Case "SYSTEM.DATETIME"
                Return mtPOUND_SIGN

            Case Else
                Return ""

        End Select

    End Function

    Public Function FilenameFromPath(ByVal FilePath As String) As String
        Return GetFilenameFromPath(FilePath, "\")
    End Function

    Public Function FilenameFromPath(ByVal FilePath As String,
                                     ByVal PathCharacter As String) As String
        Return GetFilenameFromPath(FilePath, PathCharacter)
    End Function

    Public Function FolderFromPath(ByVal FilePath As String,
                                   Optional ByVal PathCharacter As String = "\") As String
        '--Strip off the filename, leaving just the folder name
        If FilePath = Nothing Then Return ""
        If FilePath.Length <= 0 Then Return ""

        '--Split the path based on the backslash
        Dim s() As String = FilePath.Split(PathCharacter)
        Dim max As Integer = s.GetUpperBound(0)
        Dim len As Integer

        If max = 0 Then
            '--Just return path
            Return FilePath

        End If

        len = s(s.GetUpperBound(0)).Length

        Select Case len
            Case 0
                '--Invalid path, return just path
                Return FilePath

            Case Else
                '--Else strip off filename and backslash character from end
                Return FilePath.Substring(0, FilePath.Length - (len + 1))

        End Select

    End Function

    Private Function GetFilenameFromPath(ByVal FilePath As String,
                                         ByVal PathCharacter As String) As String
        '--Parse out the filename from the full path (path + filename) passed by the caller
        If FilePath = Nothing Then Return ""
        If FilePath.Length <= 0 Then Return ""

        '--Split the path based on the backslash
        Dim s() As String = FilePath.Split(PathCharacter)
        If s.GetUpperBound(0) > 0 Then

            Select Case s(s.GetUpperBound(0)).Length
                Case 0
                    '--Invalid path/filename
                    Return ""

                Case Else
                    Return s(s.GetUpperBound(0))

            End Select
        End If

        '--No file found at the end of the path
        Return ""
    End Function

    Private Sub InitializeProperties(ByVal DatabasePath As String,
                                     ByVal dBaseVersion As Integer,
                                     Optional ByVal DatabaseUserID As String = "",
                                     Optional ByVal DatabasePassword As String = "")

        '--Sets the private properties to the defaults before use
        '  _connectionReady = False so the next use of the database has to establish a new connection
        _connectionReady = False
        _DatabaseFolderPath = FolderFromPath(DatabasePath, "\")
        _DatabaseName = FilenameFromPath(DatabasePath)
        _DatabaseVersion = dBaseVersion
        _DatabaseUserID = DatabaseUserID
        _DatabasePassword = DatabasePassword

        _databaseTableName = ""

        _sqlString = ""
        _sqlDistinct = False
        _sqlSelectList = ""
        _sqlWhere = ""
        _sqlOrderBy = ""
        _sqlAscending = True
        _sqlTop = 0

    End Sub

    Private Function RemoveEndCharacters(ByVal passedString As String,
                                         ByVal endIndex As Integer) As String
        '--Return substring ending before the passed end index
        If endIndex > 0 And endIndex <= passedString.Length Then
            Return passedString.Substring(0, endIndex)
        Else
            Return passedString

        End If
    End Function

    Private Sub SetConnectionString()
        '--Sets the connection string based on the filename and other information
        '  MUST call the InitializeProperties sub first to get the private properties set correctly

        Dim sqlBuilder As New StringBuilder()

        With sqlBuilder
            sqlBuilder.Append(mtODBC_DRIVER)
            sqlBuilder.Append(mtODBC_DRIVER_ID)

            sqlBuilder.Append(mtODBC_DBQ)
            sqlBuilder.Append(_DatabaseFolderPath)
            sqlBuilder.Append(mtSEMI_COLON)
        End With

        If _DatabaseUserID.Length > 0 Then
            '--Assuming password is optional
            sqlBuilder.Append(mtUSER_ID)
            sqlBuilder.Append(_DatabaseUserID)
        End If

        If _DatabasePassword.Length > 0 Then
            sqlBuilder.Append(mtPASSWORD)
            sqlBuilder.Append(_DatabasePassword)
        End If

        dbConnectionString = sqlBuilder.ToString

        '--Indicate that connection is ready
        _connectionReady = True

    End Sub

    Private Sub ShowError(ByVal errorText As String,
                          ByVal anyError As Exception,
                          Optional ByVal sqlText As String = Nothing,
                          Optional ByVal otherText As String = Nothing)

        Dim displayText As New StringBuilder("")

        With displayText
            .Append(errorText)
            .Append(vbCrLf)
            .Append(vbCrLf)
            If anyError IsNot Nothing Then
                .Append(anyError.Message)
            End If

            If sqlText <> Nothing Then
                .Append(vbCrLf)
                .Append("SQL: ")
                .Append(sqlText)
            End If

            If otherText <> Nothing Then
                .Append(vbCrLf)
                .Append(otherText)
            End If
            MessageBox.Show(.ToString, "C_DBIO_DBASE", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End With

        displayText = Nothing

    End Sub

    Private Sub UpdateTheDatabase(ByVal sqlText As String)
        '--This routine can be used for any statement not returning a set of data

        Dim objConnection As OdbcConnection = Nothing
        Dim objCommand As OdbcCommand = Nothing

        Try
            '--Open database connection
            objConnection = New OdbcConnection(dbConnectionString)
            objConnection.Open()

            '--Run the statement against the database
            objCommand = New OdbcCommand(sqlText, objConnection)

            With objCommand
                .ExecuteNonQuery()

                .Dispose()
            End With

            objConnection.Close()
            objConnection.Dispose()

        Catch ex As Exception
            Throw

        Finally
            If objCommand IsNot Nothing Then objCommand.Dispose()
            If objConnection IsNot Nothing Then objConnection.Dispose()

        End Try

    End Sub

    Public Function ValidFilename(ByVal Filename As String,
                                  Optional ByVal ShowMsg As Boolean = True,
                                  Optional ByVal MsgName As String = "Filename",
                                  Optional ByVal ErrTitle As String = "Error") As Boolean

        '--Return true if the Filename passed by the caller is valid.
        '  Show error message if requested
        '  Set the property MsgName to the type of filename being checked, 'Reports', Profile', etc.
        Dim IsValid As Boolean = True
        Dim ErrMsg As String = ""

        If Filename.Length <= 0 Then
            ErrMsg = " is required"
            IsValid = False

        Else
            Dim i As Integer

            For i = 0 To Filename.Length - 1
                Select Case Filename.Substring(i, 1)
                    Case "\", "/", ":", "*", "?", """", "<", ">", "|"
                        ErrMsg = " cannot contain \/:*?""<>|"
                        IsValid = False
                        Exit For

                    Case Else
                        'All OK

                End Select
            Next

        End If

        If IsValid = False Then
            If ShowMsg = True Then
                DisplayError(MsgName & ErrMsg, ErrTitle)

            End If
        End If

        Return IsValid
    End Function

End Class
