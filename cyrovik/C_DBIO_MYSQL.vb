Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Windows.Forms

Public Class C_DBIO_MYSQL

    '''' ####################################### START Constant Declarations

    ' Statements used to build select and update queries


    Private Const mtSELECT_VERB As String = "SELECT "
    Private Const mtSELECT_DISTINCT As String = "DISTINCT "
    Private Const mtSELECT_ASTERISK As String = "*"
    Private Const mtSELECT_FROM As String = " FROM "
    Private Const mtSELECT_ORDER_BY As String = " ORDER BY "
    Private Const mtSELECT_ASCENDING As String = " ASC"
    Private Const mtSELECT_DESCENDING As String = " DESC"
    Private Const mtSELECT_LIMIT As String = " LIMIT "

    Private Const mtINSERT_VERB As String = "INSERT INTO "
    Private Const mtINSERT_VALUES As String = " VALUES ("

    Private Const mtUPDATE_VERB As String = "UPDATE "
    Private Const mtUPDATE_SET As String = " SET "

    Private Const mtDELETE_VERB As String = "DELETE FROM "

    Private Const mtCOMMA As String = ","
    Private Const mtCOMMA_AND_SPACE As String = ", "
    Private Const mtDATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"
    Private Const mtEQUAL_SIGN As String = " = "
    Private Const mtLEFT_BRACKET As String = "`"
    Private Const mtLEFT_PAREN As String = " ("
    Private Const mtNULL As String = "NULL"
    Private Const mtPOUND_SIGN As String = "#"
    Private Const mtRIGHT_BRACKET As String = "`"
    Private Const mtRIGHT_PAREN As String = ")"
    Private Const mtSEMI_COLON As String = ";"
    Private Const mtSINGLE_QUOTE As String = "'"
    Private Const mtSPACE As String = " "
    Private Const mtWHERE As String = " WHERE "

    '''' ####################################### END Constant Declarations

    '''' ####################################### START Private Fields

    Private _connectionReady As Boolean = False
    Private _databaseName As String = ""
    Private _databaseTableName As String
    Private _dataTable As DataTable = New DataTable()
    Private _errorMsg As String = ""
    Private _sqlString As String
    Private _sqlDistinct As Boolean
    Private _sqlSelectList As String
    Private _sqlWhere As String
    Private _sqlOrderBy As String
    Private _sqlAscending As Boolean
    Private _sqlLimit As Integer
    Private _ConnectionString As String

    '''' ####################################### END Private Fields


    Public Sub New()  ' A parameterless constructor is required.
        ' Initialize constructor object and the connection string.
        InitializeProperties()
        SetConnectionString("")
    End Sub


    Public Sub New(ByVal Server As String, ByVal DatabaseName As String, _
        Optional ByVal UserName As String = "", Optional ByVal Password As String = "")
        'Initialize constructor object and the connection string.
        InitializeProperties()
        _databaseName = DatabaseName
        BuildConnectionString(Server, DatabaseName, UserName, Password)
    End Sub


    Public Function DeleteRow(ByVal theTable As DataTable, _
        ByVal whereExpression As String) As Boolean

        Dim returnValue As Boolean = False
        Dim sqlBuilder As StringBuilder
        Dim sqlText As String

        ' Delete a row from a database table

        ' Build a String value that contains the required 
        ' DELETE statement for the SQL database command.

        sqlBuilder = New StringBuilder(mtDELETE_VERB)

        With sqlBuilder
            If Not theTable.TableName.Contains(" ") Then
                .Append(theTable.TableName)
            ElseIf theTable.TableName.Contains(" ") = True Then
                .Append(mtLEFT_BRACKET)
                .Append(theTable.TableName)
                .Append(mtRIGHT_BRACKET)
            End If

            .Append(mtWHERE)
            .Append(whereExpression)

            If whereExpression.Substring(whereExpression.Length - 1) <> mtSEMI_COLON Then
                sqlBuilder.Append(mtSEMI_COLON)
            End If

            sqlText = .ToString()

        End With

        ' Send a DELETE Request to the database
        Try
            UpdateTheDatabase(sqlText)
            returnValue = True
        Catch ex As Exception
            ShowError("DeleteRow method failed", ex, sqlText)
        End Try

        Return returnValue

    End Function


    Public Function InsertRow(ByVal theTable As DataTable, _
                              Optional ByVal skippedColNames() As String = Nothing, _
                              Optional ByVal skippedColNumbers() As Integer = Nothing) _
                                                                       As Boolean

        Dim returnValue As Boolean = False
        Dim sqlBuilder As StringBuilder
        Dim sqlText As String

        Dim enclosingChar As String
        Dim lastRow As Integer = theTable.Rows.Count - 1

        ' Builds a complete INSERT statement and
        ' is based on the last row in the table.

        sqlBuilder = New StringBuilder(mtINSERT_VERB)

        Dim currentColName As String
        Dim currentDataType As String
        Dim currentEncClose As String
        Dim icol As Integer

        ' Build a String value that contains the required 
        ' INSERT statement for the SQL database command.

        With theTable

            If Not .TableName.Contains(" ") Then
                sqlBuilder.Append(.TableName)
            ElseIf .TableName.Contains(" ") = True Then
                sqlBuilder.Append(mtLEFT_BRACKET)
                sqlBuilder.Append(.TableName)
                sqlBuilder.Append(mtRIGHT_BRACKET)
            End If


            ' Construct the column part of the INSERT statement.

            sqlBuilder.Append(mtLEFT_PAREN)


            currentColName = ""
            For icol = 0 To .Columns.Count - 1

                'Write the names of columns to the command text that are
                'not listed in the skipped column numbers or names

                currentColName = .Columns(icol).ColumnName
                If ColumnIncluded(skippedColNames, skippedColNumbers, currentColName, icol) Then
                    If Not currentColName.Contains(" ") Then
                        sqlBuilder.Append(currentColName)
                    ElseIf currentColName.Contains(" ") = True Then
                        sqlBuilder.Append(mtLEFT_BRACKET)
                        sqlBuilder.Append(currentColName)
                        sqlBuilder.Append(mtRIGHT_BRACKET)
                    End If

                    If icol < .Columns.Count - 1 Then
                        sqlBuilder.Append(mtCOMMA_AND_SPACE)
                    End If
                End If
            Next icol


            If sqlBuilder.Chars(sqlBuilder.Length - 2) = mtCOMMA Then
                sqlBuilder.Remove(sqlBuilder.Length - 2, 2)
            End If

            sqlBuilder.Append(mtRIGHT_PAREN)
            sqlBuilder.Append(mtINSERT_VALUES)


            ' Construct the value part of the INSERT statement

            currentEncClose = ""
            currentDataType = ""
            Dim writeThisValue As String = ""

            ' Write to command text only if the column is included

            For icol = 0 To .Columns.Count - 1
                If ColumnIncluded(skippedColNames, skippedColNumbers, .Columns(icol).ColumnName, icol) Then
                    currentDataType = .Columns(icol).DataType.ToString()
                    currentEncClose = EnclosingCharacter(currentDataType)

                    writeThisValue = ValueText(.Rows(lastRow)(icol), currentEncClose)
                    If writeThisValue.Length > 0 Then
                        sqlBuilder.Append(writeThisValue)
                    Else
                        ShowError("InsertRow failed. Invalid data in " & _
                            .Columns(icol).ColumnName & " column ", Nothing, Nothing, Nothing)
                        Exit Function
                    End If

                    ' Delimit the column values with commas.
                    If icol < .Columns.Count - 1 Then
                        sqlBuilder.Append(mtCOMMA_AND_SPACE)
                    End If
                End If

            Next icol

            ' Do not use delimiter comma before the closing parenthesis.

            If sqlBuilder.Chars(sqlBuilder.Length - 2) = mtCOMMA Then
                sqlBuilder.Remove(sqlBuilder.Length - 2, 2)
            End If

            ' Add the closing parenthesis and statement-ending semicolon.
            sqlBuilder.Append(mtRIGHT_PAREN)

            sqlBuilder.Append(mtSEMI_COLON)

            sqlText = sqlBuilder.ToString()

        End With

        ' Save the the changes to the database
        Try
            UpdateTheDatabase(sqlText)
            returnValue = True

        Catch ex As Exception
            ShowError("InsertRow method failed", ex, sqlText)
        End Try

        Return returnValue

    End Function


    Public Function PopulateDataTable(Optional ByVal DisplayError As Boolean = True) As Boolean

        ' Populates a DataTable with table data specified by the sqlString property.

        ' If DisplayError is True, then call the ShowError sub if
        ' an exception is thrown while trying to fill the data table.
        ' If it is false, return the exception message in the ErrorMessage property

        ' Returns true if successful, false if not.


        Dim returnValue As Boolean = False

        If ConnectionReady = False Then
            Return returnValue
        End If

        If _sqlString.Length <= 0 Then
            Return returnValue
        End If

        ' Keep a copy of the current table so that it
        ' can be restored if the fill fails.
        Dim currentTable As DataTable
        currentTable = _dataTable.Copy()

        Dim connectionP As New MySqlConnection()

        Try
            _dataTable.Reset()

            connectionP = New MySqlConnection(_ConnectionString)

            connectionP.Open()
            Dim command As New MySqlClient.MySqlCommand(_sqlString, connectionP)
            Dim adapter As New MySqlDataAdapter

            adapter.SelectCommand = command
            With adapter
                ' Fill method automatically creates the table structure.
                .Fill(_dataTable)
                .Dispose()
            End With


            If (_databaseTableName.Length > 0) Then
                _dataTable.TableName = _databaseTableName
            Else

                ' Attempt to set the TableName property of the
                ' dataTable to the database table name ... if it is
                ' not provided as a property.


                Dim frmPosition As Integer
                frmPosition = _sqlString.ToUpper.IndexOf(mtSELECT_FROM)
                frmPosition = frmPosition + mtSELECT_FROM.Length
                Dim tblName As String = _sqlString.Substring(frmPosition)
                If tblName.Substring(0, 1) = mtLEFT_BRACKET Then
                    tblName = tblName.Substring(1)
                    Dim endBrkPosition As Integer = tblName.IndexOf(mtRIGHT_BRACKET)
                    tblName = RemoveEndCharacters(tblName, endBrkPosition)
                Else
                    Dim endPosition As Integer = tblName.IndexOf(mtSPACE)
                    If endPosition > -1 Then
                        tblName = RemoveEndCharacters(tblName, endPosition)
                    Else
                        endPosition = tblName.IndexOf(mtSEMI_COLON)
                        If endPosition > -1 Then
                            tblName = RemoveEndCharacters(tblName, endPosition)
                        End If
                    End If
                End If

                _dataTable.TableName = tblName
            End If

            returnValue = True

        Catch ex As Exception

            If DisplayError = False Then
                _errorMsg = ex.Message
            ElseIf DisplayError = True Then
                ShowError("PopulateDataTable method failed", ex, _sqlString)
            End If

            ' If the table could not be filled, restore the data table value to its original state.
            _dataTable = currentTable

        Finally
            connectionP.Dispose()
        End Try

        Return returnValue

    End Function


    Public Function UpdateRow(ByVal theTable As DataTable, _
                              ByVal changedRow As Integer, _
                              Optional ByVal whereExpression As String = Nothing, _
                              Optional ByVal skippedColNames() As String = Nothing, _
                              Optional ByVal skippedColNumbers() As Integer = Nothing _
                                                               ) As Boolean

        Dim returnValue As Boolean = False
        Dim sqlBuilder As StringBuilder
        Dim sqlText As String

        ' Update a database table based on user
        ' changes made to a single row in the specified table.
        ' The caller must supply a WHERE expression; it is appended to the UPDATE statement.
        ' Columns can be excluded from the list on 
        ' which the row is updated, either by name or column number.

        sqlBuilder = New StringBuilder(mtUPDATE_VERB)

        Dim encClose As String
        Dim columnNum As Integer

        With theTable

            ' Prepare the table name
            If Not .TableName.Contains(" ") Then
                sqlBuilder.Append(.TableName)
            ElseIf .TableName.Contains(" ") = True Then
                sqlBuilder.Append(mtLEFT_BRACKET)
                sqlBuilder.Append(.TableName)
                sqlBuilder.Append(mtRIGHT_BRACKET)
            End If


            ' Create UPDATE statement.

            ' Construct the SET part of the UPDATE statement.
            sqlBuilder.Append(mtUPDATE_SET)

            ' Work through each column in the DataTable 
            ' and create a sequence of the following form:
            '   ColumnName = 'FieldContents',
            ' Repeat for each column. 

            ' Write to command text only if the column is included

            For columnNum = 0 To .Columns.Count - 1

                If ColumnIncluded(skippedColNames, skippedColNumbers, .Columns(columnNum).ColumnName, columnNum) Then

                    If Not .Columns(columnNum).ColumnName.Contains(" ") Then
                        sqlBuilder.Append(.Columns(columnNum).ColumnName)
                    ElseIf .Columns(columnNum).ColumnName.Contains(" ") = True Then
                        sqlBuilder.Append(mtLEFT_BRACKET)
                        sqlBuilder.Append(.Columns(columnNum).ColumnName)
                        sqlBuilder.Append(mtRIGHT_BRACKET)
                    End If

                    sqlBuilder.Append(mtEQUAL_SIGN)
                    encClose = EnclosingCharacter(.Columns(columnNum).DataType.ToString())
                    sqlBuilder.Append(ValueText(.Rows(changedRow)(columnNum), encClose))

                    If columnNum < .Columns.Count - 1 Then
                        sqlBuilder.Append(mtCOMMA_AND_SPACE)
                    End If
                End If

            Next columnNum

            ' When using Columname/ColumnValue approach, remove extra comma 
            ' outside the loop.

            If sqlBuilder.Chars(sqlBuilder.Length - 2) = mtCOMMA Then
                sqlBuilder.Remove(sqlBuilder.Length - 2, 2)
            End If


            ' Append the WHERE clause. Without one the UPDATE would overwrite every row.


            If (whereExpression = Nothing) = False Then
                If whereExpression.Length > 0 Then
                    sqlBuilder.Append(mtWHERE)
                    sqlBuilder.Append(whereExpression)
                    If whereExpression.Substring(whereExpression.Length - 1) <> mtSEMI_COLON Then
                        sqlBuilder.Append(mtSEMI_COLON)
                    End If
                End If
            Else
                ShowError("UpdateRow failed. A WHERE expression is required", Nothing, Nothing, Nothing)
                Exit Function
            End If

            sqlText = sqlBuilder.ToString()

        End With


        ' Update the row in the database
        Try
            UpdateTheDatabase(sqlText)
            returnValue = True
        Catch ex As Exception
            ShowError("UpdateRow method failed", ex, sqlText)
        End Try

        Return returnValue

    End Function


    Public Function UseCommandBuilder() As Integer
        Dim returnValue As Integer = -1

        If ConnectionReady = False Then
            Return returnValue
        End If

        If _sqlString.Length <= 0 Then
            Return returnValue
        End If

        Try

            Dim connectionP As New MySqlConnection(_ConnectionString)

            Dim DataAdapterP As New MySqlDataAdapter(_sqlString, connectionP)

            Dim cbP As New MySqlCommandBuilder(DataAdapterP)

            With DataAdapterP
                returnValue = .Update(_dataTable)
                .Dispose()
            End With
        Catch ex As Exception
            Dim shownConnection As New MySqlConnectionStringBuilder(_ConnectionString) With {.Password = "*****"}
            ShowError("UseCommandBuilder method failed", ex, _sqlString, _
            "Connection: " & shownConnection.ConnectionString)
        End Try

        Return returnValue

    End Function


    '''' ####################################### START Public Read-Only Properties


    Public ReadOnly Property ConnectionReady() As Boolean
        Get
            Return _connectionReady
        End Get
    End Property


    Public Property DatabaseTableName(Optional ByVal useDefaultSelect As Boolean = False) As String
        Get
            Return _databaseTableName
        End Get
        Set(ByVal value As String)
            If value = Nothing OrElse value.Length <= 0 Then
                _databaseTableName = ""
            Else
                If value.Substring(0, 1) = mtLEFT_BRACKET Then
                    value = value.Substring(1)
                End If
                If value.Substring(value.Length - 1) = mtRIGHT_BRACKET Then
                    value = RemoveEndCharacters(value, value.Length - 1)
                End If
                _databaseTableName = value
                If useDefaultSelect Then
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
        Set(ByVal value As String)
            If value = Nothing OrElse value.Length <= 0 Then
                _sqlOrderBy = ""
            Else
                _sqlOrderBy = value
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
        Set(ByVal value As String)
            If value = Nothing OrElse value.Length <= 0 Then
                _sqlSelectList = ""
            Else
                _sqlSelectList = value
            End If
        End Set
    End Property


    Public Property SQLString() As String
        Get
            Return _sqlString
        End Get
        Set(ByVal value As String)
            If value = Nothing OrElse value.Length <= 0 Then
                _sqlString = ""
            Else
                _sqlString = value
            End If
        End Set
    End Property


    Public WriteOnly Property SQLLimit() As Integer
        Set(ByVal value As Integer)
            If value >= 0 Then
                _sqlLimit = value
            End If
        End Set
    End Property


    Public Property SQLWhere() As String
        Get
            Return _sqlWhere
        End Get
        Set(ByVal value As String)
            If value = Nothing OrElse value.Length <= 0 Then
                _sqlWhere = ""
            Else
                _sqlWhere = value
            End If
        End Set
    End Property


    Public ReadOnly Property TableColumnNames() As String()
        ' Returns a String array of names of all columns in the database dataTable.
        Get
            Dim returnValue() As String = New String() {}
            Try
                If _dataTable.Columns.Count > 0 Then
                    Dim uCol As Integer = _dataTable.Columns.Count - 1
                    ReDim returnValue(uCol)
                    For i As Integer = 0 To uCol
                        returnValue(i) = _dataTable.Columns.Item(i).ColumnName
                    Next
                End If
            Catch ex As Exception
            End Try
            Return returnValue
        End Get
    End Property

    Public ReadOnly Property TableNames() As String()

        ' Returns a String array of names of all user tables in the datasource.

        Get
            Dim returnValue() As String = New String() {}
            If ConnectionReady = False Then
                Return returnValue
            End If

            Dim schemaTable As New DataTable("Tables")
            Dim cn As New MySqlConnection(_ConnectionString)

            Try
                cn.Open()

                Dim cmd As MySqlCommand

                cmd = cn.CreateCommand()
                cmd.CommandText = SQL_AllTableSelect()
                schemaTable.Load(cmd.ExecuteReader())
                cn.Close()
                cn.Dispose()

            Catch ex As Exception
                Return returnValue
            Finally
                cn.Dispose()
            End Try

            ReDim returnValue(schemaTable.Rows.Count - 1)

            For i As Integer = 0 To schemaTable.Rows.Count - 1
                returnValue(i) = schemaTable.Rows(i).Item(0).ToString
            Next

            Return returnValue
        End Get

    End Property


#Region "Private CONNECTION STRING procedures"
    '''' ####################################### START Private Properties


    Friend Sub BuildConnectionString(ByVal Server As String, ByVal DatabaseName As String, _
                ByVal UserName As String, ByVal Password As String)
        ' Builds a connection string from Server, Database, User, and Password information.

        Dim ConnectionStringBuilder As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder()
        With ConnectionStringBuilder
            .Server = Server
            .Database = DatabaseName
            .UserID = UserName
            .Password = Password
        End With
        _ConnectionString = ConnectionStringBuilder.ConnectionString
        If _ConnectionString.Length > 0 Then
            _connectionReady = True
        Else
            _connectionReady = False
        End If
    End Sub

    '''' ####################################### END Private Properties

#End Region


#Region "Private SQL Query Building Procedures"
    ' Procedures required to build an SQL SELECT command based on 
    ' the clauses that are defined by the public readable/writable
    ' properties of the object.

    Private Sub BuildSelectQuery()

        ' Builds a SELECT SQL statement based upon 
        ' the several public properties that are settable/gettable
        ' by the consumer of this object.


        Dim sqlBuilder As New StringBuilder(mtSELECT_VERB)

        With sqlBuilder

            ' SELECT Clause
            If _sqlDistinct = True Then
                .Append(mtSELECT_DISTINCT)
            End If

            If _sqlSelectList.Length > 0 Then
                .Append(_sqlSelectList)
            Else
                .Append(mtSELECT_ASTERISK)
            End If


            ' FROM clause
            ' Bracket table names with spaces

            .Append(mtSELECT_FROM)

            If Not _databaseTableName.Contains(" ") Then
                .Append(_databaseTableName)
            ElseIf _databaseTableName.Contains(" ") = True Then
                .Append(mtLEFT_BRACKET)
                .Append(_databaseTableName)
                .Append(mtRIGHT_BRACKET)
            End If


            ' Generate a WHERE clause

            If _sqlWhere.Length > 0 Then
                .Append(mtWHERE)
                .Append(_sqlWhere)
            End If


            ' Generate an ORDER BY clause
            If _sqlOrderBy.Length > 0 Then
                .Append(mtSELECT_ORDER_BY)
                .Append(_sqlOrderBy)
                If _sqlAscending = True Then
                    .Append(mtSELECT_ASCENDING)
                Else
                    .Append(mtSELECT_DESCENDING)
                End If
            End If


            ' Generate a LIMIT clause

            If _sqlLimit > 0 Then
                .Append(mtSELECT_LIMIT)
                .Append(CStr(_sqlLimit))
                .Append(mtSPACE)
            End If

            .Append(mtSEMI_COLON)
            SQLString = .ToString()

        End With


    End Sub

#End Region


#Region "MISC Private Functions"
    '''' This region contains private functions/proc
    '''' not directly related to the connection string,
    '''' or sql query, or datatable manipulation methods.

    ' Procedures required to assist SQL string manipulations

    Private Function ColumnIncluded(ByVal skippedColNames() As String, ByVal skippedColNumbers() As Integer, _
                  ByVal colName As String, ByVal colNumber As Integer) As Boolean
        Dim returnValue As Boolean = True
        Dim iRow As Integer
        Dim iCol As Integer

        If (skippedColNames Is Nothing) = False Then
            For iRow = 0 To (skippedColNames.GetUpperBound(0))
                If (colName = skippedColNames(iRow)) Then
                    Return False
                End If
            Next
        End If

        If (skippedColNumbers Is Nothing) = False Then
            For iCol = 0 To (skippedColNumbers.GetUpperBound(0))
                If (colNumber = skippedColNumbers(iCol)) Then
                    Return False
                End If
            Next
        End If

        Return returnValue
    End Function

    Private Function ValueText(ByVal value As Object, ByVal encClose As String) As String

        ' Returns a column value as it is written in an INSERT or UPDATE
        ' statement: NULL for a null, a date in MySQL's own format,
        ' anything else escaped, each inside the given enclosing character.

        If IsDBNull(value) Then
            Return mtNULL
        ElseIf TypeOf value Is Date Then
            Return encClose & CDate(value).ToString(mtDATE_FORMAT, Globalization.CultureInfo.InvariantCulture) & encClose
        End If
        Return encClose & MySqlHelper.EscapeString(value.ToString()) & encClose

    End Function

    Private Function EnclosingCharacter(ByVal dataType As String) As String

        ' Returns the character used to enclose a given value
        ' in a SQL String based on the .NET data type 
        ' supplied to the procedure.
        ' Note that we're too lazy to support all data types.

        Select Case dataType.ToUpper()
            Case "SYSTEM.STRING", "SYSTEM.TEXT"
                Return mtSINGLE_QUOTE
            Case "SYSTEM.DATETIME"
                Return mtSINGLE_QUOTE
            Case Else
                Return ""
        End Select

    End Function


    Private Sub InitializeProperties()

        ' Called by the constructor when the
        ' connection object is first instantiated.
        ' Ensures that all internal properties values are set
        ' to a desired starting value.

        _connectionReady = False
        _databaseTableName = ""
        _sqlString = ""
        _sqlDistinct = False
        _sqlSelectList = ""
        _sqlWhere = ""
        _sqlOrderBy = ""
        _sqlAscending = True
        _sqlLimit = 0
    End Sub

    Private Function RemoveEndCharacters(ByVal passedString As String, ByVal endIndex As Integer) _
                                                                              As String
        ' Returns the characters before endIndex.

        Dim returnValue As String = passedString
        If endIndex > 0 And (endIndex <= passedString.Length) Then
            returnValue = passedString.Substring(0, endIndex)
        End If
        Return returnValue
    End Function

    Private Sub SetConnectionString(ByVal ConnectionString As String)
        _ConnectionString = ConnectionString
        If _ConnectionString.Length > 0 Then
            _connectionReady = True
        Else
            _connectionReady = False
        End If
    End Sub

#End Region


#Region "SECURE Private procedures and functions"
    ' Internal procedures and functions used 
    ' to generate SQL statements, display error messages, 
    ' and compose database update statements, 
    ' not available to procedures outside this class.


    Private Sub ShowError(ByVal errorText As String, ByVal anyError As Exception, _
                Optional ByVal sqlText As String = Nothing, _
                Optional ByVal otherText As String = Nothing)

        ' Display information about the error that occurred
        ' to the user.

        Dim msg As New StringBuilder("")

        With msg
            .Append(errorText)
            .Append(Microsoft.VisualBasic.vbCrLf)
            .Append(Microsoft.VisualBasic.vbCrLf)
            If anyError IsNot Nothing Then
                .Append(anyError.Message)
            End If
            If sqlText <> Nothing Then
                .Append(Microsoft.VisualBasic.vbCrLf)
                .Append("SQL: ")
                .Append(sqlText)
            End If

            If otherText <> Nothing Then
                .Append(Microsoft.VisualBasic.vbCrLf)
                .Append(otherText)
            End If

            Try
                MessageBox.Show(.ToString(), "C_DBIO_MYSQL", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            Catch ex As Exception
                _errorMsg = .ToString()
            End Try

        End With

    End Sub


    Friend Function SQL_AllTableSelect() As String

        ' Returns the query that selects the names of all base tables
        ' in the current connection's database.

        Return _
        "SELECT TABLE_NAME FROM   INFORMATION_SCHEMA.Tables WHERE  TABLE_TYPE = 'BASE TABLE' AND TABLE_SCHEMA = DATABASE()"

    End Function


    Private Sub UpdateTheDatabase(ByVal sqlText As String)
        ' Updates the database based on the 
        ' SQL statement generated by the caller.

        Dim connectionU As New MySqlConnection(_ConnectionString)
        Dim commandU As New MySqlCommand()

        Try
            With commandU
                .Connection = connectionU
                .CommandText = sqlText
            End With

            With connectionU
                'Open the database.
                .Open()
                commandU.ExecuteNonQuery()
                .Close()
                .Dispose()
            End With


        Catch ex As Exception
            ' The caller shows the error and reports the failure.
            Throw

        Finally
            commandU.Dispose()
            connectionU.Dispose()
        End Try

    End Sub

#End Region

End Class
