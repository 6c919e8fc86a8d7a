Imports System.IO
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Text
Imports System.Windows.Forms

Public Class C_DBIO_Access

    ' define access database connection components

    Private _connectionReady As Boolean = False      ' validated connection string for current db

    Private _databasePassword As String = ""     ' database password if used
    Private _databasePath As String           ' fully qualified path to current db
    Private _databaseTableName As String         ' name of the table (minus [ and ] delimiters)
    Private _dataTable As DataTable = New DataTable ' contains the data representing the table
    Private _errorMsg As String = ""             ' error message
    Private _sqlString As String                 ' full SQL string
    Private _sqlDistinct As Boolean              ' use DISTINCT in the SQL
    Private _sqlSelectList As String             ' Select List for the SQL (default = Select *)
    Private _sqlWhere As String                  ' WHERE clauses for the SQL, excluding the WHERE word
    Private _sqlOrderBy As String                ' ORDER BY clauses for the SQL, excluding the ORDER BY words
    Private _sqlAscending As Boolean             ' Sort in ascending order (as opposed to descending order)
    Private _sqlTop As Integer                   ' return only the top "x" rows of the query

    ' define access constants

    Private Const mtMDB_PROVIDER As String = "Provider=Microsoft.Jet.OLEDB.4.0"
    Private Const mtACCDB_PROVIDER As String = "Provider=Microsoft.ACE.OLEDB.12.0"
    Private Const mtDATA_SOURCE As String = "Data Source="
    Private Const mtPASSWORD As String = "Jet OLEDB:Database Password="
    Private Const mtACCDB_PERSIST As String = "Persist Security Info=False"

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

    ' define access connection components
    Private dbConnectionString As String
    Private dbACCDB As Boolean = False

    ' define general character constants
    Private Const mtCOMMA As String = ","
    Private Const mtCOMMA_AND_SPACE As String = ", "
    Private Const mtEQUAL_SIGN As String = " = "
    Private Const mtLEFT_BRACKET As String = "["
    Private Const mtLEFT_PAREN As String = " ("
    Private Const mtPOUND_SIGN As String = "#"
    Private Const mtPARAMETER As String = "?"
    Private Const mtRIGHT_BRACKET As String = "]"
    Private Const mtRIGHT_PAREN As String = ")"
    Private Const mtSEMI_COLON As String = ";"
    Private Const mtSINGLE_QUOTE As String = "'"
    Private Const mtSPACE As String = " "
    Private Const mtWHERE As String = " WHERE "

    ' Constructors

    Public Sub New()
        InitializeProperties()
    End Sub
    Public Sub New(ByVal DatabasePath As String)
        InitializeProperties()
        If DatabasePathOK(DatabasePath) Then
            SetConnectionString(DatabasePath)
        End If
    End Sub
    Public Sub New(ByVal DatabasePath As String, ByVal DatabasePassword As String)
        InitializeProperties()
        Me.DatabasePassword = DatabasePassword
        If DatabasePathOK(DatabasePath) Then
            SetConnectionString(DatabasePath)
        End If
    End Sub

    ' public methods

    Public Function DeleteRow(ByVal TheTable As DataTable, ByVal WhereExpression As String) As Boolean
        ' remove the rows from the table that match the WhereExpression where expression

        ' return True if delete succeeded; false otherwise.

        Dim sql_delete As System.Text.StringBuilder
        Dim success As Boolean
        Dim sql As String
        Dim ex_any As Exception

        success = False
        sql_delete = New System.Text.StringBuilder(mtDELETE_VERB)
        sql_delete.Append(mtLEFT_BRACKET).Append(TheTable.TableName).Append(mtRIGHT_BRACKET)
        sql_delete.Append(mtWHERE)
        sql_delete.Append(WhereExpression)

        With WhereExpression
            If .Substring(.Length - 1) <> mtSEMI_COLON Then
                sql_delete.Append(mtSEMI_COLON)
            End If
        End With

        sql = sql_delete.ToString
        sql_delete = Nothing

        Try
            UpdateTheDatabase(sql)
            success = True
        Catch ex_any
            ShowError("DeleteRow method failed", ex_any, sql)
        End Try

        Return success
    End Function

    Public Function InsertRow(ByVal TheTable As DataTable, Optional ByVal SkippedColNames() As String = Nothing, Optional ByVal SkippedColNumbers() As Integer = Nothing) As Boolean
        ' add a new row into the end of the table

        ' return True if it all worked; false otherwise.

        Dim max_index As Integer
        Dim sql As String
        Dim sql_insert As System.Text.StringBuilder
        Dim success As Boolean
        Dim enclosing_character As String
        Dim value As String
        Dim col_name As String
        Dim col_index As Integer
        Dim data_type As String
        Dim ex_any As Exception
        Dim parameters As New List(Of OleDbParameter)

        ' assume we are adding a new last row
        max_index = TheTable.Rows.Count - 1
        success = False

        sql_insert = New System.Text.StringBuilder(mtINSERT_VERB)
        With TheTable
            sql_insert.Append(mtLEFT_BRACKET).Append(.TableName).Append(mtRIGHT_BRACKET)
            sql_insert.Append(mtLEFT_PAREN)
            col_name = ""

            For col_index = 0 To .Columns.Count - 1
                col_name = .Columns(col_index).ColumnName

                If ColumnIncluded(SkippedColNames, SkippedColNumbers, col_name, col_index) Then
                    sql_insert.Append(mtLEFT_BRACKET).Append(col_name).Append(mtRIGHT_BRACKET)
                    If col_index < TheTable.Columns.Count - 1 Then
                        sql_insert.Append(mtCOMMA_AND_SPACE)
                    End If
                End If
            Next col_index

            If sql_insert.Chars(sql_insert.Length - 2) = mtCOMMA Then
                sql_insert.Remove(sql_insert.Length - 2, 2)
            End If

            sql_insert.Append(mtRIGHT_PAREN)
            sql_insert.Append(mtINSERT_VALUES)

            data_type = ""
            enclosing_character = ""

            For col_index = 0 To .Columns.Count - 1
                If ColumnIncluded(SkippedColNames, SkippedColNumbers, .Columns(col_index).ColumnName, col_index) Then
                    data_type = .Columns(col_index).DataType.ToString
                    enclosing_character = EnclosingCharacter(data_type)
                    value = .Rows(max_index)(col_index).ToString

                    If enclosing_character.Length > 0 OrElse value.Length > 0 Then
                        sql_insert.Append(mtPARAMETER)
                        parameters.Add(RowParameter(enclosing_character, .Rows(max_index)(col_index)))
                    Else
                        ShowError("InsertRow failed. Invalid data in " & .Columns(col_index).ColumnName & " column ", Nothing)
                        Exit Function
                    End If

                    If col_index < TheTable.Columns.Count - 1 Then
                        sql_insert.Append(mtCOMMA_AND_SPACE)
                    End If
                End If
            Next col_index

            If sql_insert.Chars(sql_insert.Length - 2) = mtCOMMA Then
                sql_insert.Remove(sql_insert.Length - 2, 2)
            End If

            sql_insert.Append(mtRIGHT_PAREN)
            sql_insert.Append(mtSEMI_COLON)

            sql = sql_insert.ToString
        End With
        sql_insert = Nothing

        Try
            UpdateTheDatabase(sql, parameters)
            success = True
        Catch ex_any
            ShowError("InsertRow method failed", ex_any, sql)
        End Try

        Return success
    End Function

    Public Function PopulateDataTable(Optional ByVal DisplayError As Boolean = True) As Boolean
        ' return True for successful data retrieval; false otherwise.

        ' set _errorMsg if so indicated

        Dim data_adaptor As OleDbDataAdapter
        Dim db_connection As OleDbConnection
        Dim saved_table As DataTable
        Dim ex_any As Exception
        Dim success As Boolean = False

        If ConnectionReady = False Then
            Exit Function
        End If

        If _sqlString.Length <= 0 Then
            ' we have already tested db connection string
            Exit Function
        End If

        saved_table = _dataTable.Copy()

        db_connection = Nothing

        Try
            db_connection = New OleDbConnection(dbConnectionString)
            data_adaptor = New OleDbDataAdapter(_sqlString, db_connection)
            _dataTable.Reset()

            With data_adaptor
                .Fill(_dataTable)
                .Dispose()
            End With
            data_adaptor = Nothing

            If _databaseTableName.Length > 0 Then
                _dataTable.TableName = _databaseTableName
            Else
                Dim tableName As String
                Dim at As Integer
                Dim i As Integer

                tableName = _sqlString.ToUpper
                i = tableName.IndexOf(mtSELECT_FROM)
                i += mtSELECT_FROM.Length
                tableName = _sqlString.Substring(i)

                If tableName.Substring(0, 1) = mtLEFT_BRACKET Then
                    tableName = tableName.Substring(1)
                    i = tableName.IndexOf(mtRIGHT_BRACKET)
                    tableName = RemoveEndCharacters(tableName, i)
                Else
                    at = tableName.IndexOf(mtSPACE)
                    If at > -1 Then
                        tableName = RemoveEndCharacters(tableName, at)
                    Else
                        at = tableName.IndexOf(mtSEMI_COLON)
                        If at > -1 Then
                            tableName = RemoveEndCharacters(tableName, at)
                        End If
                    End If
                End If

                _dataTable.TableName = tableName
            End If

            success = True
        Catch ex_any
            If DisplayError = False Then
                _errorMsg = ex_any.Message
            ElseIf DisplayError = True Then
                ShowError("PopulateDataTable method failed", ex_any, _sqlString)
            End If

            _dataTable = saved_table
        End Try

        If db_connection IsNot Nothing Then db_connection.Dispose()
        Return success
    End Function

    Public Function UpdateRow(ByVal TheTable As DataTable, ByVal ChangedRow As Integer, Optional ByVal WhereExpression As String = Nothing, Optional ByVal SkippedColNames() As String = Nothing, Optional ByVal SkippedColNumbers() As Integer = Nothing) As Boolean
        ' modify a single row in the table that is edited outside of this class

        Dim sql As String
        Dim enclosing_character As String
        Dim col_index As Integer
        Dim success As Boolean = False
        Dim sql_update As New System.Text.StringBuilder(mtUPDATE_VERB)
        Dim parameters As New List(Of OleDbParameter)

        With TheTable
            sql_update.Append(mtLEFT_BRACKET).Append(.TableName).Append(mtRIGHT_BRACKET)
            sql_update.Append(mtUPDATE_SET)

            For col_index = 0 To .Columns.Count - 1
                If ColumnIncluded(SkippedColNames, SkippedColNumbers, .Columns(col_index).ColumnName, col_index) Then
                    sql_update.Append(mtLEFT_BRACKET).Append(.Columns(col_index).ColumnName).Append(mtRIGHT_BRACKET)
                    sql_update.Append(mtEQUAL_SIGN)
                    enclosing_character = EnclosingCharacter(.Columns(col_index).DataType.ToString)
                    sql_update.Append(mtPARAMETER)
                    parameters.Add(RowParameter(enclosing_character, .Rows(ChangedRow)(col_index)))

                    If col_index < .Columns.Count - 1 Then
                        sql_update.Append(mtCOMMA_AND_SPACE)
                    End If
                End If
            Next col_index

            If sql_update.Chars(sql_update.Length - 2) = mtCOMMA Then
                sql_update.Remove(sql_update.Length - 2, 2)
            End If

            If WhereExpression <> Nothing Then
                If WhereExpression.Length > 0 Then
                    sql_update.Append(mtWHERE)
                    sql_update.Append(WhereExpression)

                    With WhereExpression
                        If .Substring(.Length - 1) <> mtSEMI_COLON Then
                            sql_update.Append(mtSEMI_COLON)
                        End If
                    End With
                End If
            End If

            sql = sql_update.ToString
        End With
        sql_update = Nothing

        Try
            UpdateTheDatabase(sql, parameters)
            success = True
        Catch ex_any As Exception
            ShowError("UpdateRow method failed", ex_any, sql)
        End Try

        Return success
    End Function

    Public Function UseCommandBuilder() As Integer
        ' return the number of records updated by the db command builder

        Dim num_updated As Integer = -1
        ' believed not possible but we'll set it to this condition anyhow

        If ConnectionReady = False Then
            Return num_updated
        End If

        If _sqlString.Length <= 0 Then
            ' we have already tested db connection string
            Return num_updated
        End If

        Dim data_adapter As OleDbDataAdapter
        Dim cb As OleDbCommandBuilder

        Try
            data_adapter = New OleDbDataAdapter(_sqlString, dbConnectionString)
            cb = New OleDbCommandBuilder(data_adapter)

            With data_adapter
                num_updated = .Update(_dataTable)
                .Dispose()
            End With

        Catch ex_any As Exception
            ShowError("UseCommandBuilder method failed", ex_any, _sqlString)
        End Try

        Return num_updated

    End Function

    ' public properties

    ReadOnly Property ConnectionReady() As Boolean
        Get
            ' return the true/false indicator showing whether the connection is ready
            Return _connectionReady    ' set internally as this class assesses connection-ability
        End Get
    End Property

    ReadOnly Property ConnectionString() As String
        Get
            ' return the formed access data connection string
            Return dbConnectionString
        End Get
    End Property

    WriteOnly Property DatabasePassword() As String
        Set(ByVal Value As String)
            ' allow for the password to be set
            If Value = Nothing OrElse Value.Length <= 0 Then
                _databasePassword = ""
            Else
                _databasePassword = Value
            End If

            ' now, refresh the connection string
            If DatabasePathOK(_databasePath) Then
                SetConnectionString(_databasePath)
            End If
        End Set
    End Property

    Property DatabasePath() As String
        Get
            ' return the path and filename of the database
            Return _databasePath
        End Get
        Set(ByVal Value As String)
            If (Value = Nothing) OrElse (Value.Length <= 0) Then
                _databasePath = ""
            Else
                _databasePath = Value
            End If

            If DatabasePathOK(_databasePath) Then
                SetConnectionString(_databasePath)
            Else
                dbConnectionString = ""
                _connectionReady = False
            End If
        End Set
    End Property

    Property DatabaseTableName(Optional ByVal UseDefaultSelect As Boolean = False) As String
        Get
            ' return the name of the table being worked on
            Return _databaseTableName
        End Get
        Set(ByVal Value As String)
            ' set the table name, unless no name is provided (then use null string)

            ' check for square bracket delimiters and remove if present

            If Value = Nothing OrElse Value.Length <= 0 Then
                _databaseTableName = ""
                Exit Property
            End If

            If Value.Substring(0, 1) = mtLEFT_BRACKET Then
                Value = Value.Substring(1)
            End If

            If Value.Substring(Value.Length - 1) = mtRIGHT_BRACKET Then
                Value = RemoveEndCharacters(Value, Value.Length - 1)
            End If

            _databaseTableName = Value

            If UseDefaultSelect Then BuildSelectQuery()
        End Set
    End Property

    ReadOnly Property ErrorMessage() As String
        Get
            ' return the holding value for any error messages
            Return _errorMsg      ' set internally when an error occurs
        End Get
    End Property

    Property FilledDataTable() As DataTable
        Get
            ' return the table that was created and roughly populated
            Return _dataTable
        End Get
        Set(ByVal Value As DataTable)
            ' put the updated data table into the property of this class
            _dataTable = Value
        End Set
    End Property

    Property SQLDistinct() As Boolean
        Get
            ' return the DISTINCT situation for the current SQL statement
            ' typically created by the DatabaseTableName property

            Return _sqlDistinct
        End Get
        Set(ByVal Value As Boolean)
            ' set the DISTINCT situation for the current SQL statement
            ' typically created by the DatabaseTableName property
            _sqlDistinct = Value
        End Set
    End Property

    Property SQLOrderBy() As String
        Get
            ' return the sort parameters for the current SQL statement
            ' typically created by the DatabaseTableName property
            Return _sqlOrderBy
        End Get
        Set(ByVal Value As String)
            ' set the sort parameters for the current SQL statement
            ' typically created by the DatabaseTableName property

            If (Value = Nothing) OrElse (Value.Length <= 0) Then
                _sqlOrderBy = ""
            Else
                _sqlOrderBy = Value
            End If
        End Set
    End Property

    Property SQLOrderByAscending() As Boolean
        ' true/false indicator determines if SQLOrderBy property would sort in ascending  order or not
        Get
            Return _sqlAscending
        End Get

        Set(ByVal Value As Boolean)
            _sqlAscending = Value
        End Set
    End Property

    Property SQLSelectList() As String
        Get
            ' return the list of column names desired from the SQL select statement
            ' default: *  (all columns)
            ' this is typically created by the DatabaseTableName property
            Return _sqlSelectList
        End Get
        Set(ByVal Value As String)
            ' set the list of column names desired in the SQL select statement
            ' default: *  (all columns)
            ' this is typically created by the DatabaseTableName property

            If (Value = Nothing) OrElse (Value.Length <= 0) Then
                _sqlSelectList = ""
            Else
                _sqlSelectList = Value
            End If
        End Set
    End Property

    Property SQLString() As String
        Get
            ' get the current SQL statement 
            Return _sqlString
        End Get
        Set(ByVal Value As String)
            ' set the SQL statement (if null, reset to null)

            If (Value = Nothing) OrElse (Value.Length <= 0) Then
                _sqlString = ""
            Else
                _sqlString = Value
            End If
        End Set
    End Property

    WriteOnly Property SQLTop() As Integer
        ' populate first X rows only
        Set(ByVal Value As Integer)
            If Value >= 0 Then
                _sqlTop = Value
            End If
        End Set
    End Property

    Property SQLWhere() As String
        Get
            ' return the where parameters for the current SQL statement
            ' typically created by the DatabaseTableName property
            Return _sqlWhere
        End Get
        Set(ByVal Value As String)
            ' set the where parameters for the current SQL statement
            ' typically created by the DatabaseTableName property

            If (Value = Nothing) OrElse (Value.Length <= 0) Then
                _sqlWhere = ""
            Else
                _sqlWhere = Value
            End If
        End Set
    End Property

    ReadOnly Property TableColumnNames() As String()
        ' return the names of all columns in the active data table
        Get
            Dim max_index As Integer
            Dim index As Integer
            Dim col_names() As String = New String() {}

            Try
                If _dataTable.Columns.Count > 0 Then
                    max_index = _dataTable.Columns.Count - 1
                    ReDim col_names(max_index)

                    For index = 0 To max_index
                        col_names(index) = _dataTable.Columns(index).ColumnName
                    Next index
                End If
            Catch ex_any As Exception
                ' just return the empty string array
            End Try

            Return col_names
        End Get
    End Property

    ReadOnly Property TableNames() As String()
        ' return the names of the tables in the connected database
        Get
            Dim max_index As Integer
            Dim index As Integer
            Dim table_names() As String = New String() {}
            Dim rst_table_names As DataTable
            Dim conn_OLE As OleDbConnection

            ' return an empty array of string in the event of any failure

            If ConnectionReady = False Then
                Return table_names
            End If

            rst_table_names = Nothing

            Try
                conn_OLE = New OleDbConnection(dbConnectionString)
                conn_OLE.Open()
                rst_table_names = conn_OLE.GetSchema("Tables", New String(3) {Nothing, Nothing, Nothing, "Table"})
                conn_OLE.Close()
                conn_OLE.Dispose()
            Catch exAny As Exception
                _errorMsg = exAny.Message
                Return table_names
            End Try

            max_index = rst_table_names.Rows.Count - 1
            ReDim table_names(max_index)

            For index = 0 To max_index
                table_names(index) = rst_table_names.Rows(index).Item(2).ToString
            Next index

            Return table_names
        End Get
    End Property

    ' private methods

    Private Sub BuildSelectQuery()
        ' build an SQL select query for execution in the database

        Dim select_query As New System.Text.StringBuilder(mtSELECT_VERB)

        With select_query
            If _sqlTop > 0 Then
                .Append(mtSELECT_TOP)
                .Append(CStr(_sqlTop))
                .Append(mtSPACE)
            End If
            If _sqlDistinct Then
                .Append(mtSELECT_DISTINCT)
            End If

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
    End Sub

    Private Function ColumnIncluded(ByVal SkippedColNames() As String, ByVal SkippedColNumbers() As Integer, ByVal ColName As String, ByVal ColNumber As Integer) As Boolean
        ' true return indicator means that the column is not in either the skipped column names or skipped column numbers list
        ' false return indicator means that the column is one of the skipped columns

        Dim index As Integer
        Dim include_column As Boolean = True

        ' start by validating the column name, if any were provided
        If SkippedColNames IsNot Nothing Then
            For index = 0 To SkippedColNames.GetUpperBound(0)
                If ColName = SkippedColNames(index) Then
                    Return False
                End If
            Next index
        End If

        ' then the column number, if any were provided

        If SkippedColNumbers IsNot Nothing Then
            For index = 0 To SkippedColNumbers.GetUpperBound(0)
                If ColNumber = SkippedColNumbers(index) Then
                    Return False
                End If
            Next index
        End If

        Return include_column
    End Function

    Private Function DatabasePathOK(ByVal DatabasePath As String) As Boolean
        ' return true if the format of the database path appears to be appropriate/present
        dbACCDB = False

        If DatabasePath.ToUpper.EndsWith(".MDB") Then
            If DatabasePath.Length <= 4 Then
                Exit Function
            End If
        ElseIf DatabasePath.ToUpper.EndsWith(".ACCDB") Then
            If DatabasePath.Length <= 6 Then
                Exit Function
            End If

            dbACCDB = True
        Else
            ' database type is neither accdb nor mdb...fail!
            Exit Function
        End If

        ' beyond this point, the database must exist as a file
        If Not File.Exists(DatabasePath) Then
            Exit Function
        End If

        Return True
    End Function

    Private Function EnclosingCharacter(ByVal DataType As String) As String
        Select Case DataType.ToUpper
            Case "SYSTEM.STRING", "SYSTEM.TEXT", "SYSTEM.CHAR"
                Return mtSINGLE_QUOTE
            Case "SYSTEM.DATETIME"
                Return mtPOUND_SIGN
            Case Else
                Return ""
        End Select
    End Function


    Private Sub InitializeProperties()
        ' reset all properties to 'underway' position

        _connectionReady = False
        _databasePassword = ""

        _databasePath = ""
        _databaseTableName = ""

        _sqlString = ""
        _sqlDistinct = False
        _sqlSelectList = ""
        _sqlWhere = ""
        _sqlOrderBy = ""
        _sqlAscending = True
        _sqlTop = 0
    End Sub

    Private Function RemoveEndCharacters(ByVal PassedString As String, ByVal EndIndex As Integer) As String
        ' return a string representing the previous string minus the characters from the index of the EndIndex on

        If EndIndex > 0 And (EndIndex <= PassedString.Length) Then
            Return PassedString.Substring(0, EndIndex)
        End If

        Return PassedString
    End Function

    Private Sub SetConnectionString(ByVal DBPath As String)
        ' define connection string (search/replace capability)
        Dim db_connect_string As System.Text.StringBuilder
        db_connect_string = New System.Text.StringBuilder

        With db_connect_string
            .Length = 0

            If Not dbACCDB Then
                .Append(mtMDB_PROVIDER)
            ElseIf dbACCDB Then
                .Append(mtACCDB_PROVIDER)
            End If

            .Append(";")
            .Append(mtDATA_SOURCE)
            .Append(DBPath)

            If _databasePassword.Length > 0 Then
                .Append(";")
                .Append(mtPASSWORD)
                .Append(_databasePassword)
            ElseIf dbACCDB Then
                .Append(";")
                .Append(mtACCDB_PERSIST)
            End If

            .Append(";")

            dbConnectionString = .ToString
        End With

        db_connect_string = Nothing
        _databasePath = DBPath
        _connectionReady = True
    End Sub

    Private Sub ShowError(ByVal ErrorText As String, ByVal AnyError As Exception, Optional ByVal SqlText As String = Nothing, Optional ByVal OtherText As String = Nothing)
        ' pop up an error message

        Dim msg As New System.Text.StringBuilder("")

        With msg
            .Append(ErrorText)
            .Append(vbNewLine)
            .Append(vbNewLine)

            If AnyError IsNot Nothing Then
                .Append(AnyError.Message)
            End If

            If SqlText <> Nothing Then
                .Append(vbNewLine)
                .Append(vbNewLine)
                .Append("SQL: ")
                .Append(SqlText)
            End If

            If OtherText <> Nothing Then
                .Append(vbNewLine)
                .Append(vbNewLine)
                .Append(OtherText)
            End If

            MessageBox.Show(.ToString, "C_DBIO_ACCESS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End With
    End Sub

    Private Function RowParameter(ByVal EnclosingChar As String, ByVal Value As Object) As OleDbParameter
        ' build a positional parameter holding a row value

        Dim parameter As New OleDbParameter()
        parameter.ParameterName = mtPARAMETER

        If EnclosingChar = mtSINGLE_QUOTE AndAlso Not IsDBNull(Value) Then
            parameter.Value = Convert.ToString(Value)
        ElseIf EnclosingChar = mtPOUND_SIGN AndAlso TypeOf Value Is DateTime Then
            parameter.OleDbType = OleDbType.Date
            parameter.Value = Value
        Else
            parameter.Value = Value
        End If

        Return parameter
    End Function

    Private Sub UpdateTheDatabase(ByVal SqlText As String)
        ' perform any SQL change, update or insert action
        UpdateTheDatabase(SqlText, Nothing)
    End Sub

    Private Sub UpdateTheDatabase(ByVal SqlText As String, ByVal Parameters As List(Of OleDbParameter))
        ' perform any SQL change, update or insert action with positional parameters

        Dim db_connection As OleDbConnection = Nothing
        Dim db_command As OleDbCommand = Nothing
        Dim ex_any As Exception

        Try
            db_connection = New OleDbConnection(dbConnectionString)
            db_command = New OleDbCommand

            With db_command
                .Connection = db_connection
                .CommandText = SqlText
                If Parameters IsNot Nothing Then
                    For Each parameter As OleDbParameter In Parameters
                        .Parameters.Add(parameter)
                    Next parameter
                End If
            End With

            With db_connection
                .Open()
                db_command.ExecuteNonQuery()
                .Close()
                .Dispose()
            End With
        Catch ex_any
            Throw
        Finally
            If db_command IsNot Nothing Then db_command.Dispose()
            If db_connection IsNot Nothing Then db_connection.Dispose()
        End Try

    End Sub

End Class
