Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Windows.Forms

Public Class C_DBIO_SQL

    '********* Constructors *********
    '---------------------------------------------------------------------------
    Sub New()
        '2013-07-09.  Constructor for no parameters.

        'This is the default constructor.  If you call this one, you must have 
        '  stored passwords or use Windows security, and you must set a default 
        '  database table name.

        MyBase.New()

        'Set the object's properties to their starting values.
        InitializeProperties()

        'Tell the SetConnectionString to blank out the connection string.
        SetConnectionString("")

    End Sub


    '---------------------------------------------------------------------------
    Sub New(ByVal Server As String,
            ByVal DatabaseName As String,
            Optional ByVal UserName As String = "",
            Optional ByVal Password As String = "")
        '2013-07-07.  Constructor parameters: Server, DatabaseName, UserName, Password

        'This constructor, with suitable parameters, would handle building a database 
        '  connection string using server names, user names, and plain-text passwords.  
        '  All un-needed parameters may be omitted or passed as "".  The connection string will
        '  be built after the properties are initialized to their starting values.

        MyBase.New()

        'Set the object's properties to their starting values.
        InitializeProperties()

        'Tell the BuildConnectionString to build a connection string using the passed parameters.
        BuildConnectionString(Server, DatabaseName, UserName, Password)
    End Sub


    '---------------------------------------------------------------------------
    Sub New(ByVal ConnectionString As String)
        '2013-07-05.  Constructor.

        'This constructor, with a suitable parameter, would accept a connection string 
        ' already built by the application.  The connection string will
        ' be assigned to the property after the properties are initialized to 
        ' their starting values.

        MyBase.New()

        'Set the object's properties to their starting values.
        InitializeProperties()

        'Tell the SetConnectionString to assign the passed connection string.
        SetConnectionString(ConnectionString)
    End Sub


    '********* Public Methods *********
    '---------------------------------------------------------------------------
    Public Function DeleteRow(ByVal theTable As DataTable, ByVal whereExpression As String) _
        As Boolean

        'Return value.
        Dim mExitStatus As Boolean = False

        'String to receive the DELETE statement.
        Dim mSQLString As String

        'Build the default delete statement.
        Dim mSQLStringBuilder As New StringBuilder(mtDELETE_VERB)
        With mSQLStringBuilder
            .Append(mtLEFT_BRACKET)
            .Append(theTable.TableName)
            .Append(mtRIGHT_BRACKET)
            .Append(mtWHERE)
            .Append(whereExpression)

            'Add the final semi-colon if the WHERE clause doesn't have it.
            With whereExpression
                If .Substring(.Length - 1) <> mtSEMI_COLON Then
                    mSQLStringBuilder.Append(mtSEMI_COLON)
                End If
            End With

            'Get a string copy of the completed SQL statement.
            mSQLString = .ToString
        End With

        'Execute the query.
        Try
            UpdateTheDatabase(mSQLString)
            mExitStatus = True

            'Write error to screen if needed.
        Catch ex As Exception
            ShowError("DeleteRow method failed", ex, mSQLString)
        End Try

        'Return the completion status.
        Return mExitStatus

    End Function
    '---------------------------------------------------------------------------
    Public Function InsertRow(ByVal theTable As DataTable,
                              Optional ByVal skippedColNames() As String = Nothing,
                              Optional ByVal skippedColNumbers() As Integer = Nothing) _
        As Boolean
        '2013-07-08. Revised to insert the *last* row in the table or DataView.

        'Build and run an INSERT query based on the passed info.  The calling program should fill
        ' theTable, make any changes or additions, then call this method to update the database.

        'Two arrays will hold the list of columns that should NOT be updated.  
        ' Each array can be a null if there is no column in that category.
        ' The calling program can specify the column by name or ordinal position (not both).  


        'Return value.
        Dim exitStatus As Boolean = False   'Return the completion status of the insertion.


        'The row number in the datatable to insert.
        Dim theRow As Integer = theTable.Rows.Count - 1


        'Build and populate the INSERT statement.
        Dim theQuery As New StringBuilder(mtINSERT_VERB)

        'Values for the statement's parameters.
        Dim theParameters As New List(Of SqlParameter)

        'Add the table name and the left paren for the list of column names.
        With theTable

            'Add the table name and the left paren for the list of column names.
            theQuery.Append(mtLEFT_BRACKET)
            theQuery.Append(.TableName)
            theQuery.Append(mtRIGHT_BRACKET)
            theQuery.Append(mtLEFT_PAREN)

            'Add the name of each column.
            Dim colName As String = ""
            For colNum As Integer = 0 To .Columns.Count - 1

                'Save this column's name.
                '2013-07-08 Corrected to use DataColumn method for column name
                colName = .Columns(colNum).ColumnName

                'Is this column included in the INSERT query?
                'Check the passed arrays of skipped columns to determine this column's status. 
                If ColumnIncluded(skippedColNames, skippedColNumbers, colName, colNum) = True Then

                    'Add the column name, a comma separator, if this is not the last column.
                    theQuery.Append(mtLEFT_BRACKET)
                    theQuery.Append(colName)
                    theQuery.Append(mtRIGHT_BRACKET)
                    If colNum < .Columns.Count - 1 Then
                        theQuery.Append(mtCOMMA_AND_SPACE)
                    End If

                End If  'Column is not in the array of skipped columns.

            Next  'each column

            'Remove unwanted comma and space, if needed.  A safety check.
            If theQuery.Chars(theQuery.Length - 2).ToString = mtCOMMA Then
                theQuery.Remove((theQuery.Length - 2), 2)
            End If

            'Put in the right paren on the column name list.
            theQuery.Append(mtRIGHT_PAREN)

            'Add the VALUES phrase.
            theQuery.Append(mtINSERT_VALUES)


            'Save the current column's data type and enclosing character.
            ' Includes single quotes if a string column.
            Dim colDataType As String = ""
            Dim colEncloseChar As String = ""


            'Enter the column values.
            Dim aVal As String = ""
            For colNum As Integer = 0 To .Columns.Count - 1

                'Is this column included in the INSERT query?
                '2013-07-08 Corrected to use DataColumn method for column name.
                If ColumnIncluded(skippedColNames, skippedColNumbers, .Columns(colNum).ColumnName, colNum) = True Then

                    'Save the current column's data type and enclosing character.
                    colDataType = .Columns(colNum).DataType.ToString
                    colEncloseChar = EnclosingCharacter(colDataType)

                    'Save the column's value and pass it as a parameter of the statement.
                    Dim theValue As Object = .Rows(theRow).Item(colNum)
                    aVal = theValue.ToString
                    If colEncloseChar.Length = 0 AndAlso aVal.Length = 0 Then
                        'There's nothing in this column of the current row.
                        ShowError("InsertRow failed. Invalid data in " &
                                  .Columns(colNum).ColumnName & " column ", Nothing)
                        Exit Function
                    End If
                    Dim paramName As String = "@p" & CStr(colNum)
                    theQuery.Append(paramName)
                    theParameters.Add(New SqlParameter(paramName, theValue))

                    'Add a comma separator if this is not the last column.
                    If colNum < .Columns.Count - 1 Then
                        theQuery.Append(mtCOMMA_AND_SPACE)
                    End If

                End If  'Column is in the array of Skipped columns.

            Next  'foreach column

            'Remove unwanted comma and space, if needed.  A safety check.
            If theQuery.Chars(theQuery.Length - 2).ToString = mtCOMMA Then
                theQuery.Remove((theQuery.Length - 2), 2)
            End If

            'Finish the query with the final parenthesis and semi-colon.
            theQuery.Append(mtRIGHT_PAREN)
            theQuery.Append(mtSEMI_COLON)

        End With


        'Completed SQL statement.
        Dim theSQL As String = theQuery.ToString

        'Execute and return the result.
        Try
            UpdateTheDatabase(theSQL, theParameters.ToArray())
            exitStatus = True
        Catch ex As Exception
            ShowError("InsertRow method failed", ex, theSQL)
        End Try

        Return exitStatus

    End Function
    '---------------------------------------------------------------------------
    Public Function PopulateDataTable(Optional ByVal DisplayError As Boolean = True) As Boolean

        'Build and run a query based on the passed info.  
        ' The calling program retrieves the query results from the datatable.
        '2013-07-05 Revised to check for a table name and fill that name if
        ' it is empty. The query must begin with the FROM keyword and
        ' include the table name enclosed in square brackets, as:
        '  FROM [TableName]
        '2013-07-08. Revert to the default FALSE in the event of an error.
        '2013-07-10 Added default table name if this property is not already set,
        '2013-08-06 Added optional parameter to control display of error message


        'Return value.
        Dim theResult As Boolean = False   'Return the completion status of the query.

        If Not ConnectionReady Then
            Return theResult
        End If

        'Do we have something to query?
        If _sqlString.Length <= 0 Then
            Return theResult
        End If

        'Save temporary references incase of errors.
        Dim tempTable As DataTable
        Dim tempTableName As String

        tempTable = _dataTable.Copy()

        'Build the SQL statements.  
        Dim theConnection As SqlConnection = Nothing
        Try
            theConnection = New SqlConnection(_ConnectionString)

            'Create SqlDataAdapter variable and use constructor to build query.
            Dim selectAdaptor As New SqlDataAdapter(_sqlString, theConnection)

            'Make sure the datatable is empty pefore we start.
            _dataTable.Reset()
            With selectAdaptor
                'Create the table.   
                .Fill(_dataTable)
                .Dispose()
            End With

            'Set the table's name property to the current table name in the SQL string.
            If _databaseTableName.Length > 0 Then
                _dataTable.TableName = _databaseTableName
            Else
                'Find the start of the table name in the SQL statement and 
                'store it in the DataTable's table name property.
                Dim ptr As Integer
                Dim startIndex As Integer = _sqlString.ToUpper.IndexOf(mtSELECT_FROM)
                startIndex += mtSELECT_FROM.Length

                'Get the remainder of the SQL string after the FROM keyword,
                ' starting with the table name.
                tempTableName = _sqlString.Substring(startIndex)

                'Get the index to the closing bracket.
                If tempTableName.Substring(0, 1) = mtLEFT_BRACKET Then
                    tempTableName = tempTableName.Substring(1)
                    ptr = tempTableName.IndexOf(mtRIGHT_BRACKET)
                    tempTableName = RemoveEndCharacters(tempTableName, ptr)

                    'Get the index to the first space and remove the 
                    ' remainder of the SQL statement.
                Else
                    ptr = tempTableName.IndexOf(mtSPACE)
                    If ptr > -1 Then
                        tempTableName = RemoveEndCharacters(tempTableName, ptr)

                        'Maybe no SELECT list, just the name with a semi-colon.
                    Else
                        ptr = tempTableName.IndexOf(mtSEMI_COLON)
                        If ptr > -1 Then
                            tempTableName = RemoveEndCharacters(tempTableName, ptr)
                        End If
                    End If
                End If

                _dataTable.TableName = tempTableName
            End If  'DB table name is blank.

            'Adaptor to fill dataset disposed in With block.
            theResult = True

        Catch ex As Exception
            If DisplayError = False Then
                _errorMsg = ex.Message
            ElseIf DisplayError = True Then
                ShowError("PopulateDataTable method failed", ex, _sqlString)
            End If

            'Restore the non-NULL dataset on error.  
            _dataTable = tempTable

        End Try

        If theConnection IsNot Nothing Then
            theConnection.Dispose()
        End If

        Return theResult
    End Function
    '---------------------------------------------------------------------------
    Public Function UpdateRow(ByVal theTable As DataTable,
                              ByVal changedRow As Integer,
                              Optional ByVal whereExpression As String = Nothing,
                              Optional ByVal skippedColNames() As String = Nothing,
                              Optional ByVal skippedColNumbers() As Integer = Nothing) _
                              As Boolean

        'Build and run an UPDATE query based on the passed info.  The changes have 
        '  already been made to the data table.  The caller must supply a WHERE expression.

        'Two arrays will hold the list of columns that should NOT be updated.  
        ' Each array can be a null if there is no column in that category.
        ' The calling program can specify the column by name or ordinal position (not both).  


        'Return value.
        Dim theResult As Boolean = False

        'Build and populate the UPDATE statement.
        Dim theQuery As New StringBuilder(mtUPDATE_VERB)

        'Values for the statement's parameters.
        Dim theParameters As New List(Of SqlParameter)


        With theTable

            'Add the table name.
            theQuery.Append(mtLEFT_BRACKET)
            theQuery.Append(.TableName)
            theQuery.Append(mtRIGHT_BRACKET)
            theQuery.Append(mtUPDATE_SET)

            'Add the name and value of each column that's not one of the skipped columns.
            For colNum As Integer = 0 To .Columns.Count - 1

                'Is this column included in the UPDATE query?
                '2013-07-08 Corrected to use the DataColumn method for column name.
                If ColumnIncluded(skippedColNames, skippedColNumbers, .Columns(colNum).ColumnName, colNum) = True Then

                    'Add the column name, a comma separator, if this is not the last column.
                    theQuery.Append(mtLEFT_BRACKET)
                    theQuery.Append(.Columns(colNum).ColumnName)
                    theQuery.Append(mtRIGHT_BRACKET)
                    theQuery.Append(mtEQUAL_SIGN)


                    'Get the column's value and pass it as a parameter of the statement.
                    Dim paramName As String = "@p" & CStr(colNum)
                    theQuery.Append(paramName)
                    theParameters.Add(New SqlParameter(paramName, .Rows(changedRow).Item(colNum)))

                    'Add a comma separator if this is not the last column.
                    If colNum < .Columns.Count - 1 Then
                        theQuery.Append(mtCOMMA_AND_SPACE)
                    End If

                End If  'Column is in the array of Skipped columns.

            Next

            'Remove unwanted comma and space, if needed.  A safety check.
            If theQuery.Chars(theQuery.Length - 2).ToString = mtCOMMA Then
                theQuery.Remove((theQuery.Length - 2), 2)
            End If

            'Add the WHERE phrase.
            If whereExpression <> Nothing Then
                If whereExpression.Length > 0 Then
                    theQuery.Append(mtWHERE)
                    theQuery.Append(whereExpression)

                    'Add the semi-colon if not entered by user.
                    With whereExpression
                        If .Substring(.Length - 1) <> mtSEMI_COLON Then
                            theQuery.Append(mtSEMI_COLON)
                        End If

                    End With
                End If
            Else
                'Without a WHERE expression the UPDATE would overwrite every row.
                ShowError("UpdateRow failed. A WHERE expression is required", Nothing)
                Exit Function
            End If


        End With


        'Execute and return the result.
        Dim theSQL As String = theQuery.ToString

        'Execute the result.
        Try
            UpdateTheDatabase(theSQL, theParameters.ToArray())
            theResult = True
        Catch ex As Exception
            ShowError("UpdateRow method failed", ex, theSQL)
        End Try

        Return theResult

    End Function

    '----------------------------------------------------------------------------
    Public Function UseCommandBuilder() As Integer
        '2013-07-05
        'This function lets the command builder create the commands for updating the database.
        '  It needs the dataset, properly filled by the desired query, modified and ready for 
        '  updating as well as the query used to populate the dataset.  

        'The calling program is responsible for re-populating the updated database into 
        '  the datatable.


        'Return value.
        Dim intResult As Integer = -1

        If Not ConnectionReady Then
            Return intResult
        End If


        'Do we have something to query?
        If _sqlString.Length <= 0 Then
            Return intResult
        End If


        'Create the SQLDataAdapter.  
        Try
            'Make the connection. The variable names needn't match those from the dataset.
            Dim theConnection As New SqlConnection(_ConnectionString)

            Dim selectAdaptor As New SqlDataAdapter(_sqlString, theConnection)
            Dim commandBuilder As New SqlCommandBuilder(selectAdaptor)

            With selectAdaptor

                'Update the database.  Note the table name if needed.
                intResult = .Update(_dataTable)
                .Dispose()
            End With

        Catch ex As Exception
            ShowError("UseCommandBuilder method failed", ex, _sqlString,
                      "Connection: " & SafeConnectionText())
        End Try


        Return intResult

    End Function


    '********* Public Properties *********
    '---------------------------------------------------------------------------
    Public ReadOnly Property ConnectionReady As Boolean
        Get
            Return _connectionReady
        End Get
    End Property
    '---------------------------------------------------------------------------
    Public Property DatabaseTableName(Optional ByVal useDefaultSelect As Boolean = False) As String
        Get
            Return _databaseTableName
        End Get
        Set(ByVal value As String)
            'Remove any enclosing square brackets on any end.
            If value = Nothing OrElse value.Length <= 0 Then
                _databaseTableName = ""
            Else
                'Remove any enclosing square brackets.
                If value.Substring(0, 1) = mtLEFT_BRACKET Then
                    value = value.Substring(1)
                End If
                If value.Substring(value.Length - 1) = mtRIGHT_BRACKET Then
                    value = RemoveEndCharacters(value, value.Length - 1)
                End If
                _databaseTableName = value

                'Call the BuildSelectQuery if the useDefaultSelect flag is set.
                If useDefaultSelect = True Then BuildSelectQuery()

            End If
        End Set
    End Property
    '---------------------------------------------------------------------------
    Public ReadOnly Property ErrorMessage As String
        Get
            Return _errorMsg
        End Get
    End Property
    '---------------------------------------------------------------------------
    Public Property FilledDataTable() As DataTable
        Get
            Return _dataTable
        End Get
        Set(ByVal value As DataTable)
            _dataTable = value
        End Set
    End Property
    '---------------------------------------------------------------------------
    Public Property SQLDistinct As Boolean
        Get
            Return _sqlDistinct
        End Get
        Set(ByVal value As Boolean)
            _sqlDistinct = value
        End Set
    End Property
    '---------------------------------------------------------------------------
    Public Property SQLOrderBy As String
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
    '---------------------------------------------------------------------------
    Public Property SQLOrderByAscending As Boolean
        Get
            Return _sqlAscending
        End Get
        Set(ByVal value As Boolean)
            _sqlAscending = value
        End Set
    End Property
    '---------------------------------------------------------------------------
    Public Property SQLSelectList As String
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
    '---------------------------------------------------------------------------
    Public Property SQLString As String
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
    '---------------------------------------------------------------------------
    Public WriteOnly Property SQLTop As Integer
        Set(ByVal value As Integer)
            If value >= 0 Then
                _sqlTop = value
            End If
        End Set
    End Property
    '---------------------------------------------------------------------------
    Public Property SQLWhere As String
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
    '---------------------------------------------------------------------------
    Public ReadOnly Property TableColumnNames As String()
        Get
            'Build and return an array of the table's column names.

            Dim theNames() As String = New String() {}

            Try
                If _dataTable.Columns.Count > 0 Then
                    Dim numColumns As Integer = _dataTable.Columns.Count - 1
                    ReDim theNames(numColumns)

                    For colIndex As Integer = 0 To numColumns
                        theNames(colIndex) = _dataTable.Columns(colIndex).ColumnName
                    Next
                End If

            Catch ex As Exception
            End Try

            Return theNames

        End Get
    End Property
    '---------------------------------------------------------------------------
    Public ReadOnly Property TableNames As String()
        Get
            '2013-07-07. - Complete rewrite to fix errors

            'Queries the database and builds an array of table names.

            Dim mTableNames() As String = New String() {}

            If Not ConnectionReady Then
                Return mTableNames
            End If

            'Store the table or view names in this datatable.
            Dim mTemp As New DataTable("Tables")

            Dim theConnection As SqlConnection = Nothing
            Try
                'Open the connection.
                theConnection = New SqlConnection(_ConnectionString)
                theConnection.Open()

                'Populate the table.
                Dim theCommand As SqlCommand
                theCommand = theConnection.CreateCommand()
                theCommand.CommandText = SQL_AllTableSelect()

                mTemp.Load(theCommand.ExecuteReader())

                'Close the connection.
                theConnection.Close()
                theConnection.Dispose()

            Catch ex As Exception
                'Return the blank table name array.
                _errorMsg = ex.Message
                Return mTableNames

            Finally
                If theConnection IsNot Nothing Then
                    theConnection.Dispose()
                End If
            End Try

            'Make the array large enough to hold the table names.
            ReDim mTableNames(mTemp.Rows.Count - 1)

            'Populate the names array from the tables.
            For ndx As Integer = 0 To mTemp.Rows.Count - 1
                mTableNames(ndx) = mTemp.Rows(ndx).Item(0).ToString
            Next

            Return mTableNames

        End Get
    End Property


    '********* Private Methods *********

    '---------------------------------------------------------------------------
    Friend Sub BuildConnectionString(ByVal Server As String,
                                     ByVal DatabaseName As String,
                                     ByVal UserName As String,
                                     ByVal Password As String)
        ' 2013-07-03.  Used when the calling program pass plain-text strings 
        ' for server, database, user name, and password.  Not for 
        ' Integrated/Windows Authentication (no parameters).


        'Build and store the connection string.
        Dim stringbuilder As New StringBuilder

        With stringbuilder

            .Append("Data Source=")
            .Append(Server)
            .Append(";")
            .Append("Initial Catalog=")
            .Append(DatabaseName)
            .Append(";")
            Dim intLen As Integer = UserName.Length

            If intLen > 0 Then

                'Quoted by the connection string builder where a value holds ; or = or quotes.
                DbConnectionStringBuilder.AppendKeyValuePair(stringbuilder, "User ID", UserName)
                .Append(";")
                DbConnectionStringBuilder.AppendKeyValuePair(stringbuilder, "Password", Password)
                .Append(";")
                .Append("Integrated Security=False;")
            Else
                .Append("Integrated Security=SSPI;")
            End If

            _ConnectionString = .ToString
        End With

        'Set the connection status.
        If _ConnectionString.Length > 0 Then
            _connectionReady = True
        Else
            _connectionReady = False
        End If
    End Sub
    '---------------------------------------------------------------------------
    Private Sub BuildSelectQuery()
        'Builds a SELECT query based on the class's properties.  
        ' This may be used as a starting place to add more criteria.

        '2013-07-09 Added the TOP clause if the property > 0

        Dim mSqlBuilder As New StringBuilder(mtSELECT_VERB)

        'Build and save the query.
        With mSqlBuilder

            If _sqlTop > 0 Then
                .Append(mtSELECT_TOP)
                .Append(CStr(_sqlTop))
                .Append(mtSPACE)
            End If

            'Add the distinct clause.
            If _sqlDistinct Then .Append(mtSELECT_DISTINCT)

            'Select all or the indicated columns.
            If _sqlSelectList.Length > 0 Then
                .Append(_sqlSelectList)
            Else
                .Append(mtSELECT_ASTERISK)
            End If

            'Table name. (Assuming SQL Server table name conventions: [dbo].[MyTable]
            .Append(mtSELECT_FROM)
            .Append(mtLEFT_BRACKET)
            .Append(_databaseTableName)
            .Append(mtRIGHT_BRACKET)

            'No need to check on the WHERE statement.  That's already taken care of.
            'Add the WHERE expression if it's there.
            If _sqlWhere.Length > 0 Then
                .Append(mtWHERE)
                .Append(_sqlWhere)
            End If

            'Add the ORDER BY expression if it's there.
            If _sqlOrderBy.Length > 0 Then
                .Append(mtSELECT_ORDER_BY)
                .Append(_sqlOrderBy)

                'No need to check for a direction other than the default (ASC).
                ' If it's false, assume the intent is to sort in descending 
                ' alphabetic or numeric order.
                If _sqlAscending = True Then
                    .Append(mtSELECT_ASCENDING)
                Else
                    .Append(mtSELECT_DESCENDING)
                End If
            End If

            'Don't forget the semi-colon.
            .Append(mtSEMI_COLON)

            'Save the string.
            SQLString = .ToString

        End With

        mSqlBuilder = Nothing
    End Sub
    '---------------------------------------------------------------------------
    Private Function ColumnIncluded(ByVal skippedColNames() As String,
                                    ByVal skippedColNumbers() As Integer,
                                    ByVal colName As String,
                                    ByVal colNumber As Integer) As Boolean
        '2013-07-06.  Determines if the named column should be included in a query.

        'Save the current column name's status in the colStatus variable.
        Dim colStatus As Boolean = True

        'Is the current column in the array of columns to be skipped?
        '2013-07-08  Only checking column names or ordinal number, not both.
        If skippedColNames IsNot Nothing Then


            'Check if the current column is in the skipped columns list.
            For index As Integer = 0 To skippedColNames.GetUpperBound(0)
                If colName = skippedColNames(index) Then
                    Return False
                End If

            Next  'foreach column name

        End If  'There are some column names to check.

        'Check against column number array.
        If skippedColNumbers IsNot Nothing Then

            'Check if the current column is in the skipped columns list.
            For index As Integer = 0 To skippedColNumbers.GetUpperBound(0)
                If colNumber = skippedColNumbers(index) Then
                    Return False
                End If

            Next  'foreach column number

        End If

        Return colStatus
    End Function
    '---------------------------------------------------------------------------
    Private Function EnclosingCharacter(ByVal dataType As String) As String
        '2013-07-07.  Determines if data needs to be quoted in SQL statements

        'Determine if the current column should be enclosed in single quotes
        ' when used in the SQl statement and set the enclosing character variable.

        Select Case dataType.ToUpper

            Case "SYSTEM.STRING", "SYSTEM.TEXT"
                Return mtSINGLE_QUOTE

            Case "SYSTEM.DATETIME"
                Return mtPOUND_SIGN

            Case Else
                Return ""

        End Select

    End Function
    '---------------------------------------------------------------------------
    Private Sub InitializeProperties()
        _connectionReady = False
        _databaseTableName = ""
        _sqlString = ""
        _sqlDistinct = False
        _sqlSelectList = ""
        _sqlWhere = ""
        _sqlOrderBy = ""
        _sqlAscending = True
        _sqlTop = 0
    End Sub
    '---------------------------------------------------------------------------
    Private Function RemoveEndCharacters(ByVal passedString As String,
                                         ByVal endIndex As Integer) As String
        '2013-07-05.  Remove end character(s) from a string. Used only in this module.

        'Parameter endIndex is the end of the remaining string.

        Dim truncated As String = passedString

        If endIndex > 0 And endIndex - 1 <= passedString.Length - 1 Then
            'Use the end index to remove all the characters
            ' after and including passedString.Substring(endIndex).
            truncated = passedString.Substring(0, endIndex)
        End If

        Return truncated
    End Function
    Private Sub SetConnectionString(ByVal ConnectionString As String)
        ' 2013-07-01.  Used when the programmer passes the connection string.

        'Assign the connection string to the appropriate variable.
        _ConnectionString = ConnectionString

        If _ConnectionString.Length > 0 Then
            _connectionReady = True
        Else
            _connectionReady = False
        End If
    End Sub
    '---------------------------------------------------------------------------
    Private Function SafeConnectionText() As String
        'Returns the connection string with any password hidden, for display.
        Try
            Dim connBuilder As New SqlConnectionStringBuilder(_ConnectionString)
            If connBuilder.Password.Length > 0 Then
                connBuilder.Password = "*****"
            End If
            Return connBuilder.ConnectionString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    '---------------------------------------------------------------------------
    Private Sub ShowError(ByVal errorText As String,
                          ByVal anyError As Exception,
                          Optional ByVal sqlText As String = Nothing,
                          Optional ByVal otherText As String = Nothing)
        'By default, the calling program is responsible for retrieving the 
        ' error message in the _errorMsg field if this message box can't
        ' be displayed.

        Dim buildMessage As New StringBuilder("")

        With buildMessage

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

            Try
                MessageBox.Show(buildMessage.ToString, "C_DBIO_SQL",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                _errorMsg = buildMessage.ToString
            End Try
        End With

        buildMessage = Nothing
    End Sub
    '---------------------------------------------------------------------------
    Friend Function SQL_AllTableSelect() As String
        'Provides a query for the SQLServer's all tables in the database.

        'Return the string.
        Return "SELECT TABLE_NAME " &
               "FROM   INFORMATION_SCHEMA.Tables " &
               "WHERE  TABLE_TYPE = 'BASE TABLE'"

    End Function
    '---------------------------------------------------------------------------
    Private Sub UpdateTheDatabase(ByVal sqlText As String)
        'Executes the Update query passed in sqlText.

        UpdateTheDatabase(sqlText, New SqlParameter() {})

    End Sub
    '---------------------------------------------------------------------------
    Private Sub UpdateTheDatabase(ByVal sqlText As String,
                                  ByVal sqlParameters() As SqlParameter)
        'Executes the Update query passed in sqlText with its parameter values.

        Dim theConnection As New SqlConnection(_ConnectionString)
        Dim theCommand As New SqlCommand()

        Try

            With theCommand

                .Connection = theConnection
                .CommandText = sqlText
                .Parameters.AddRange(sqlParameters)

            End With  'theCommand

            'Connect and execute.
            With theConnection

                .Open()
                theCommand.ExecuteNonQuery()
                .Close()
                .Dispose()

            End With  'theConnection

        Catch ex As Exception
            'The caller shows the error and reports the failure.
            Throw

        Finally
            theCommand.Dispose()
            theConnection.Dispose()
        End Try

    End Sub

    '********* Misc. Declarations - Constants, Variables, etc.*********
    'Misc. variables
    Private _connectionReady As Boolean = False
    Private _databaseTableName As String
    Private _dataTable As New DataTable
    Private _errorMsg As String = ""

    'SQL statement variables (Private Fields).
    Private _sqlString As String
    Private _sqlDistinct As Boolean
    Private _sqlSelectList As String
    Private _sqlWhere As String
    Private _sqlOrderBy As String
    Private _sqlAscending As Boolean
    Private _sqlTop As Integer

    'SQL server connection string.
    Private _ConnectionString As String

    'SQL Statement phrases and symbols (constants).
    'SELECT statement
    Private Const mtSELECT_VERB As String = "SELECT "
    Private Const mtSELECT_DISTINCT As String = "DISTINCT "
    Private Const mtSELECT_ASTERISK As String = "*"
    Private Const mtSELECT_FROM As String = " FROM "
    Private Const mtSELECT_ORDER_BY As String = " ORDER BY "
    Private Const mtSELECT_ASCENDING As String = " ASC"
    Private Const mtSELECT_DESCENDING As String = " DESC"
    Private Const mtSELECT_TOP As String = " TOP "

    'INSERT statement 
    Private Const mtINSERT_VERB As String = "INSERT INTO "
    Private Const mtINSERT_VALUES As String = " VALUES ("

    'UPDATE statement.
    Private Const mtUPDATE_VERB As String = "UPDATE "
    Private Const mtUPDATE_SET As String = " SET "

    'Delete
    Private Const mtDELETE_VERB As String = "DELETE FROM "

    'Shared constants for all SQL statements.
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

End Class
