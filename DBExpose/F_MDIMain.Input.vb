' Loads saved settings into the database and output tabs, then connects to the chosen source and
' lists its tables and columns. Each database tab has a Connect routine. It checks the boxes with
' its EditOK function, fills lvwTables with table names, saves the settings through
' AppINIValues.WriteINI and calls CheckAllTables. A matching ListColumns routine fills lvwColumns
' for one table. MySQL works in two stages: MySQLConnect keeps an open connection in
' moMySQL_DBConn and fills the database combo, and MySQLListTables later reads table names through
' that same connection. The output tab handler reloads the saved settings for whichever code
' generator tab is shown.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports tgs_bubblesort
Imports torvirix
Imports tgs_folders_and_files
Imports ralritia
Imports tgs_stringbuilder
Imports belrivio


Partial Public Class F_MDIMain
    Inherits System.Windows.Forms.Form

#Region "Private Methods"

#Region "Configure..."

#Region "Configure...Common"

    ''' <summary>
    ''' Each time the splitter moves, column 0 of lvwTables is resized through C_Listview so the
    ''' table list follows the new panel width.
    ''' </summary>
    Private Sub splLeft_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles splLeft.LocationChanged

        Dim aoLV As New C_Listview

        aoLV.ResizeColumn(Me.lvwTables, 0)

    End Sub

    Private Sub tabDB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDB.SelectedIndexChanged

        ' The table and column lists belong to the previously selected source, so they are emptied
        ' before the newly selected tab's saved settings are loaded.
        ClearTableControls()
        ConfigureDBTab()

    End Sub

    Private Sub tabOutput_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabOutput.SelectedIndexChanged

        ConfigureOutputTab()

    End Sub

    ''' <summary>
    ''' One handler serves every settings text box. Selecting all the text on focus means typing
    ''' replaces the saved value instead of appending to it.
    ''' </summary>
    Private Sub TextboxGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccess_DatabasePath.GotFocus, txtAccess_Password.GotFocus _
              , txtdBase_DatabaseFolder.GotFocus _
              , txtMySQL_Password.GotFocus, txtMySQL_Server.GotFocus, txtMySQL_UserID.GotFocus _
              , txtSQL_Database.GotFocus, txtSQL_Password.GotFocus, txtSQL_Server.GotFocus, txtSQL_UserID.GotFocus _
              , txtSQLConnStr_ConnectionString.GotFocus _
              , txtVBMColumnPrefix.GotFocus, txtVBMFilename.GotFocus, txtVBMFolder.GotFocus, txtVBMModuleName.GotFocus, txtVBMTablePrefix.GotFocus _
              , txtVBCColumnPrefix.GotFocus, txtVBCClassesPrefix.GotFocus, txtVBCFilename.GotFocus, txtVBCFolder.GotFocus, txtVBCTablePrefix.GotFocus _
              , txtCSCClassesPrefix.GotFocus, txtCSCColumnPrefix.GotFocus, txtCSCFilename.GotFocus, txtCSCFolder.GotFocus, txtCSCNamespace.GotFocus, txtCSCTablePrefix.GotFocus

        ' The TypeOf check keeps the cast below from failing if the handler is ever attached to
        ' something other than a TextBox.
        If TypeOf sender Is TextBox Then

            Dim myTextBox As TextBox = CType(sender, TextBox)
            myTextBox.SelectAll()

        End If

    End Sub

#End Region

#Region "Configure...Input"


    ''' <summary>
    ''' Restores the saved settings for whichever database tab is now selected and puts focus in its
    ''' first box. No connection is made here; that happens only in the matching Connect routine.
    ''' </summary>
    Private Sub ConfigureDBTab()

        ' Any MySQL connection from an earlier visit is dropped. MySQLListTables works through
        ' this field, so it stays empty until MySQLConnect runs again.
        moMySQL_DBConn = Nothing

        ' The branch is chosen by comparing the selected tab's caption with each tab page's
        ' caption, so two pages with the same Text would always take the first matching branch.
        Select Case tabDB.SelectedTab.Text

            Case tpgAccess.Text

                txtAccess_DatabasePath.Text = AppINIValues.AccessDatabasePath
                SetPasswordChar(txtAccess_Password)
                ' The saved password is restored only when RememberAccessPassword is exactly
                ' Checked; Unchecked or Indeterminate leave the box blank. AccessConnect, by
                ' contrast, saves the password for any state other than Unchecked.
                Select Case AppINIValues.RememberAccessPassword
                    Case CheckState.Checked
                        txtAccess_Password.Text = AppINIValues.AccessPassword
                    Case Else
                        txtAccess_Password.Text = ""
                End Select

                txtAccess_DatabasePath.Focus()

            Case tpgSQL.Text

                txtSQL_Server.Text = AppINIValues.SQLServer
                txtSQL_Database.Text = AppINIValues.SQLDatabase
                txtSQL_UserID.Text = AppINIValues.SQLUserID

                SetPasswordChar(txtSQL_Password)
                Select Case AppINIValues.RememberSQLPassword
                    Case CheckState.Checked
                        txtSQL_Password.Text = AppINIValues.SQLPassword
                    Case Else
                        txtSQL_Password.Text = ""
                End Select

                txtSQL_Server.Focus()

            Case tpgSQLConnStr.Text

                txtSQLConnStr_ConnectionString.Text = AppINIValues.SQLCS_ConnectionString

                txtSQLConnStr_ConnectionString.Focus()

            Case tpgMySQL.Text

                ' Database names come from a live MySQL connection, so names left over from an
                ' earlier connect are removed until MySQLConnect fills the list again.
                cmbMySQL_Databases.Items.Clear()

                txtMySQL_Server.Text = AppINIValues.MySQLServer
                txtMySQL_UserID.Text = AppINIValues.MySQLUserID
                SetPasswordChar(txtMySQL_Password)
                Select Case AppINIValues.RememberMySQLPassword
                    Case CheckState.Checked
                        txtMySQL_Password.Text = AppINIValues.MySQLPassword
                    Case Else
                        txtMySQL_Password.Text = ""
                End Select

                txtMySQL_Server.Focus()

            Case tpgdBase.Text

                txtdBase_DatabaseFolder.Text = AppINIValues.dBaseFolder

                txtdBase_DatabaseFolder.Focus()

        End Select

    End Sub

#End Region

#Region "Configure...Output"

    ''' <summary>
    ''' Restores the saved generator settings for the selected output tab and focuses its filename
    ''' box.
    ''' </summary>
    Private Sub ConfigureOutputTab()

        Select Case tabOutput.SelectedTab.Text

            Case tpgVBModule.Text

                txtVBMFilename.Text = AppINIValues.VBMFilename
                txtVBMModuleName.Text = AppINIValues.VBMModuleName
                txtVBMFolder.Text = AppINIValues.VBMFolder
                txtVBMTablePrefix.Text = AppINIValues.VBMTablePrefix
                txtVBMColumnPrefix.Text = AppINIValues.VBMColumnPrefix

                ' The saved scope index maps 0 to Public, 1 to Private and 2 to Friend. Any other
                ' value leaves the radio buttons as they already were.
                Select Case AppINIValues.VBMScopeIndex
                    Case 0
                        rdoVBMPublic.Checked = True
                    Case 1
                        rdoVBMPrivate.Checked = True
                    Case 2
                        rdoVBMFriend.Checked = True
                End Select

                ' The saved value is a CheckState, so an Indeterminate setting is shown as an
                ' indeterminate check box.
                chkVBMRegionStatements.CheckState = AppINIValues.VBMRegionStatements

                txtVBMFilename.Focus()

            Case tpgVBClass.Text

                txtVBCFilename.Text = AppINIValues.VBCFilename
                txtVBCFolder.Text = AppINIValues.VBCFolder
                txtVBCClassesPrefix.Text = AppINIValues.VBCClassPrefix
                txtVBCTablePrefix.Text = AppINIValues.VBCTablePrefix
                txtVBCColumnPrefix.Text = AppINIValues.VBCColumnPrefix
                chkVBCRegionStatements.CheckState = AppINIValues.VBCRegionStatements


                txtVBCFilename.Focus()

            Case tpgCSharpClass.Text

                txtCSCFilename.Text = AppINIValues.CSCFilename
                txtCSCFolder.Text = AppINIValues.CSCFolder
                txtCSCClassesPrefix.Text = AppINIValues.CSCClassPrefix
                txtCSCTablePrefix.Text = AppINIValues.CSCTablePrefix
                txtCSCColumnPrefix.Text = AppINIValues.CSCColumnPrefix
                txtCSCNamespace.Text = AppINIValues.CSCNamespace

                txtCSCFilename.Focus()

        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Masks or reveals a password box according to the HidePasswords setting.
    ''' </summary>
    Private Sub SetPasswordChar(ByRef TBox As TextBox)

        Select Case AppINIValues.HidePasswords
            Case CheckState.Checked
                TBox.PasswordChar = "*"c
            ' NullChar turns masking off. An Indeterminate setting matches neither case, so the
            ' box keeps whatever PasswordChar it already had.
            Case CheckState.Unchecked
                TBox.PasswordChar = ControlChars.NullChar
        End Select

    End Sub

#End Region

#Region "Input Methods - Access"

    ''' <summary>
    ''' Opens a file picker for Access files, passing the current path text along with the default
    ''' extension, filter and title. Its filter allows .mdb and .accdb, the same two endings
    ''' AccessEditOK accepts.
    ''' </summary>
    Private Sub AccessBrowse()

        Dim dOpenFiles As New tgs_folders_and_files.C_Folders_And_Files

        With dOpenFiles
            .BrowseForFile(".mdb", "Access Database (*.mdb, *.accdb)|*.mdb;*.accdb", "Access Database", Me.txtAccess_DatabasePath.Text)

        End With

        txtAccess_DatabasePath.Focus()

        dOpenFiles = Nothing

    End Sub

    ''' <summary>
    ''' Connects to the Access file, lists its tables and, only on success, saves the path and
    ''' password.
    ''' </summary>
    Private Sub AccessConnect()

        Dim sbMsgBuilder As C_StringBuilder
        Dim dAccessDB As C_DBIO_Access
        Dim tLVItem As ListViewItem
        Dim sTableName As String

        ClearTableControls()

        ' Validation runs before the hourglass is shown, so a rejected path returns without
        ' changing the cursor.
        If AccessEditOK() = False Then

            Exit Sub

        End If

        TurnOnHourglass()

        dAccessDB = New C_DBIO_Access(Me.txtAccess_DatabasePath.Text, Me.txtAccess_Password.Text)

        ' An upper bound below zero means C_DBIO_Access returned no table names. That is treated
        ' as a failed connection, and the message shows its ErrorMessage.
        If dAccessDB.TableNames.GetUpperBound(0) < 0 Then

            sbMsgBuilder = New C_StringBuilder()
            With sbMsgBuilder
                .AppendString("Connection failed")
                .AppendString(vbCrLf)
                .AppendString(vbCrLf)
                .AppendString("Error: ")
                .AppendString(dAccessDB.ErrorMessage)

            End With

            DisplayError(sbMsgBuilder.FullText, "Error", False)

            sbMsgBuilder = Nothing

            txtAccess_DatabasePath.Focus()

            Exit Sub

        End If

        For Each sTableName In dAccessDB.TableNames

            tLVItem = New ListViewItem
            tLVItem.SubItems(0).Text = sTableName
            lvwTables.Items.Add(tLVItem)

            tLVItem = Nothing

        Next

        ' Settings are written only after at least one table name was read, so a failed connect
        ' never overwrites the saved path.
        With AppINIValues
            .AccessDatabasePath = Me.txtAccess_DatabasePath.Text
            ' The password is kept for any state other than Unchecked; otherwise an empty string
            ' is stored.
            If AppINIValues.RememberAccessPassword <> CheckState.Unchecked Then
                .AccessPassword = Me.txtAccess_Password.Text
            Else
                .AccessPassword = ""
            End If

            .WriteINI()

        End With

        ' This is required so that the Tag property is properly populated
        CheckAllTables()

        ' This index is valid because the earlier check guarantees at least one table was added.
        Me.lvwTables.Items(0).Selected = True

        lvwTables.Focus()

        TurnOnArrow()

    End Sub

    ''' <summary>
    ''' The checks run in order: empty path, then file ending, then existence on disk. The first
    ''' failure shows its message, moves focus to the path box and returns False.
    ''' </summary>
    Private Function AccessEditOK() As Boolean

        Dim bGoodEdit As Boolean = False
        Dim sMessage As String
        Dim sTemp As String

        If Me.txtAccess_DatabasePath.TextLength <= 0 Then

            sMessage = "A Database Path is required"
            DisplayOops(sMessage, False, "")

            Me.txtAccess_DatabasePath.Focus()

        Else

            sTemp = Me.txtAccess_DatabasePath.Text.ToLower
            ' The ending is compared in lower case, so a path such as C:\Db\Sales.ACCDB passes
            ' this check and then still has to exist.
            If (sTemp.EndsWith(".mdb") = False) AndAlso (sTemp.EndsWith(".accdb") = False) Then

                sMessage = "The Database Path does not point to an Access database"
                DisplayOops(sMessage, False, "")

                Me.txtAccess_DatabasePath.Focus()

            ElseIf File.Exists(Me.txtAccess_DatabasePath.Text) = False Then

                sMessage = "The Database Path is not a valid path"
                DisplayOops(sMessage, False, "")

                Me.txtAccess_DatabasePath.Focus()

            Else

                bGoodEdit = True

            End If

        End If

        Return bGoodEdit

    End Function

    ''' <summary>
    ''' Opens its own C_DBIO_Access with the current path and password and adds each of the table's
    ''' column names to lvwColumns.
    ''' </summary>
    Private Sub AccessListColumns(ByVal TableName As String)

        Dim dAccessDB As C_DBIO_Access
        Dim iLoop As Integer
        Dim tLVItem As ListViewItem
        Dim bResults As Boolean

        dAccessDB = New C_DBIO_Access(Me.txtAccess_DatabasePath.Text, Me.txtAccess_Password.Text)

        With dAccessDB

            .SQLTop = 1

            .DatabaseTableName(True) = TableName

            bResults = .PopulateDataTable(True)

            ' When PopulateDataTable returns False, no columns are added and no message is shown.
            If bResults = True Then

                For iLoop = 0 To .TableColumnNames.GetUpperBound(0)

                    tLVItem = New ListViewItem
                    tLVItem.Text = .TableColumnNames(iLoop)
                    lvwColumns.Items.Add(tLVItem)

                    tLVItem = Nothing

                Next

            End If

        End With

    End Sub

#End Region

#Region "Input Methods - SQL"

    ''' <summary>
    ''' Opens a file picker for .mdf files, starting from the text in the database box, then returns
    ''' focus to that box.
    ''' </summary>
    Private Sub SQLBrowse()

        Dim dOpenFiles As tgs_folders_and_files.C_Folders_And_Files

        dOpenFiles = New tgs_folders_and_files.C_Folders_And_Files()

        With dOpenFiles
            .BrowseForFile(".mdf", "SQL Database (*.mdf)|*.mdf", "SQL Database", txtSQL_Database.Text)

            dOpenFiles = Nothing

        End With

        txtSQL_Database.Focus()

    End Sub

    ''' <summary>
    ''' Lists the base tables of a SQL Server database, sorted without regard to case, and saves the
    ''' connection fields once the tables have been read.
    ''' </summary>
    Private Sub SQLConnect()

        Dim SQLConn As SqlConnection
        Dim SQLCom As SqlCommand
        Dim SortFullNames As tgs_bubblesort.C_String_Sort_ASC
        Dim FullNames As DataTable
        Dim sbMsgBuilder As C_StringBuilder
        Dim sTableNames() As String
        Dim sTableNamesLC() As String
        Dim iUpper As Integer
        Dim iLoop As Integer

        ClearTableControls()

        If SQLEditOK() = False Then

            Exit Sub

        End If

        TurnOnHourglass()

        ' Get a list of all user database table names within this database...

        SQLConn = New SqlConnection(SQLConnString())
        SQLCom = SQLConn.CreateCommand
        ' INFORMATION_SCHEMA.Tables also lists views; filtering on BASE TABLE keeps only real
        ' tables.
        SQLCom.CommandText = "SELECT TABLE_NAME FROM   INFORMATION_SCHEMA.Tables WHERE  TABLE_TYPE = 'BASE TABLE'"

        Try
            ' If the connection cannot be opened, the error is shown, focus moves to the server
            ' box, and nothing is saved.
            SQLConn.Open()
        Catch ex As Exception
            sbMsgBuilder = New C_StringBuilder()
            With sbMsgBuilder
                .AppendString("Unable to connect to the SQL database")
                .AppendString(vbCrLf)
                .AppendString(vbCrLf)
                .AppendString(ex.Message())

            End With

            DisplayError(sbMsgBuilder.FullText, "Error", False)

            sbMsgBuilder = Nothing

            txtSQL_Server.Focus()

            Exit Sub

        End Try

        FullNames = New DataTable("Tables")

        Try
            ' If reading the names fails, the connection is disposed before returning and focus
            ' moves to the database box.
            FullNames.Load(SQLCom.ExecuteReader())
        Catch ex As Exception

            sbMsgBuilder = New C_StringBuilder()
            With sbMsgBuilder
                .AppendString("Unable to retrieve table names from the SQL database")
                .AppendString(vbCrLf)
                .AppendString(vbCrLf)
                .AppendString(ex.Message())

            End With

            DisplayError(sbMsgBuilder.FullText, "Error", False)

            sbMsgBuilder = Nothing

            txtSQL_Database.Focus()

            SQLConn.Dispose()
            Exit Sub

        End Try

        ' The connection is closed as soon as the names are loaded into the DataTable; everything
        ' after this works only on that in-memory copy.
        SQLConn.Close()

        SQLConn.Dispose()

        ' Zero rows gives iUpper = -1. ReDim then makes both arrays empty, the copy and add loops
        ' do not run, and the Count check below skips the selection.
        iUpper = FullNames.Rows.Count - 1
        ReDim sTableNames(iUpper)
        ReDim sTableNamesLC(iUpper)

        ' Convert the results to an array...
        For iLoop = 0 To iUpper

            sTableNames(iLoop) = FullNames.Rows(iLoop).Item(0).ToString
            ' The lower-case copy is kept at the same index as the original name, so both arrays
            ' describe the same tables in the same order when they are passed to the sort.
            sTableNamesLC(iLoop) = sTableNames(iLoop).ToLower

        Next

        FullNames = Nothing

        ' Sort them into Ascending order (Ignore case)...
        SortFullNames = New C_String_Sort_ASC()
        SortFullNames.Sort(sTableNamesLC, sTableNames, True)
        SortFullNames = Nothing
        ' The lower-case copy is needed only during the sort, so it is replaced with an empty
        ' array.
        sTableNamesLC = New String() {}

        ' Add them to the listview control...
        Me.lvwTables.BeginUpdate()

        For iLoop = 0 To sTableNames.GetUpperBound(0)
            Me.lvwTables.Items.Add(sTableNames(iLoop))
        Next

        Me.lvwTables.EndUpdate()

        CheckAllTables()

        ' Unlike the Access path, an empty database is possible here, so the first item is
        ' selected only if one exists.
        If Me.lvwTables.Items.Count > 0 Then
            Me.lvwTables.Items(0).Selected = True
        End If

        AppINIValues.SQLServer = txtSQL_Server.Text
        AppINIValues.SQLDatabase = txtSQL_Database.Text
        AppINIValues.SQLUserID = txtSQL_UserID.Text
        ' As with Access, the password is stored unless remembering is Unchecked.
        If AppINIValues.RememberSQLPassword <> CheckState.Unchecked Then
            AppINIValues.SQLPassword = txtSQL_Password.Text
        Else
            AppINIValues.SQLPassword = ""
        End If
        AppINIValues.WriteINI()

        Me.lvwTables.Focus()

        TurnOnArrow()

    End Sub

    ''' <summary>
    ''' Builds the connection string from the four SQL boxes. SQLConnect and SQLListColumns both
    ''' call it, so each reads whatever the boxes hold at that moment.
    ''' </summary>
    Private Function SQLConnString() As String

        Dim SQLCSB As New SqlConnectionStringBuilder

        With SQLCSB

            .DataSource = txtSQL_Server.Text

            ' Database will either be a literal database path, or just a EF database name...
            If txtSQL_Database.Text.Contains("\") Then
                ' For example, C:\Data\Shop.mdf becomes an attached file, while Shop becomes the
                ' initial catalog.
                .AttachDBFilename = txtSQL_Database.Text
            Else
                .InitialCatalog = txtSQL_Database.Text
            End If

            ' Connection using USERID and PASSWORD...
            If txtSQL_UserID.TextLength > 0 OrElse txtSQL_Password.TextLength > 0 Then

                ' SQLEditOK has already required both a user ID and a password, or neither, so
                ' this branch always receives both.
                .UserID = txtSQL_UserID.Text
                .Password = txtSQL_Password.Text
                .IntegratedSecurity = False

            Else

                ' Connection using Windows Credentials...
                SQLCSB.IntegratedSecurity = True

            End If

            ' The timeout is in seconds.
            .ConnectTimeout = 30

            ' Using the SQLExpress UserInstance mechanism allowing non-Administrators to open the database...
            .UserInstance = True


        End With

        ' The builder produces the finished connection string from the properties set above.
        Return SQLCSB.ConnectionString

    End Function

    ''' <summary>
    ''' Checks the boxes in order: server, database, the .mdf ending for a full path, then the
    ''' pairing of user ID and password. The first failure moves focus to the box at fault and
    ''' returns False.
    ''' </summary>
    Private Function SQLEditOK() As Boolean

        Dim bGoodEdit As Boolean = False
        Dim sMessage As String
        Dim sTemp As String

        If Me.txtSQL_Server.TextLength <= 0 Then

            sMessage = "A Server Name or Network Address is required"
            DisplayOops(sMessage, False, "")

            Me.txtSQL_Server.Focus()

        ElseIf Me.txtSQL_Database.TextLength <= 0 Then

            sMessage = "A Database Name or Full Path is required"
            DisplayOops(sMessage, False, "")

            Me.txtSQL_Database.Focus()

        Else

            sTemp = Me.txtSQL_Database.Text.ToLower
            ' A full path must end in .mdf; a plain database name is sent as a catalog as it is
            ' (see SQLConnString). Because of the ToLower above, .MDF passes too.
            If sTemp.Contains("\") AndAlso (sTemp.EndsWith(".mdf") = False) Then

                sMessage = "The Database Name or Full Path does not point to an SQL database"
                DisplayOops(sMessage, False, "")

                Me.txtSQL_Database.Focus()

            ElseIf Me.txtSQL_UserID.TextLength > 0 AndAlso Me.txtSQL_Password.TextLength = 0 Then

                ' These two branches enforce that user ID and password are given together or both
                ' left empty, which is what SQLConnString's choice between SQL login and Windows
                ' login relies on.
                sMessage = "A Password is required with a User ID"
                DisplayOops(sMessage, False, "")

                Me.txtSQL_Password.Focus()

            ElseIf Me.txtSQL_Password.TextLength > 0 AndAlso Me.txtSQL_UserID.TextLength = 0 Then

                sMessage = "A User ID is required with a Password"
                DisplayOops(sMessage, False, "")

                Me.txtSQL_UserID.Focus()

            Else

                bGoodEdit = True

            End If

        End If

        Return bGoodEdit

    End Function

    ''' <summary>
    ''' Reconnects with SQLConnString on each call and lists the named table's columns; a False
    ''' result from PopulateDataTable adds nothing.
    ''' </summary>
    Private Sub SQLListColumns(ByVal TableName As String)

        Dim dSQLDB As C_DBIO_SQL
        Dim iLoop As Integer
        Dim tLVItem As ListViewItem
        Dim bResults As Boolean

        dSQLDB = New C_DBIO_SQL(SQLConnString())

        With dSQLDB

            .SQLTop = 1

            .DatabaseTableName(True) = TableName

            bResults = .PopulateDataTable(False)

            If bResults = True Then

                For iLoop = 0 To .TableColumnNames.GetUpperBound(0)

                    tLVItem = New ListViewItem
                    tLVItem.Text = .TableColumnNames(iLoop)
                    lvwColumns.Items.Add(tLVItem)

                    tLVItem = Nothing

                Next

            End If

        End With

    End Sub

#End Region

#Region "Input Methods - SQLConnStr"

    ''' <summary>
    ''' Connects with the connection string exactly as typed and lists its tables, following the
    ''' same steps as AccessConnect.
    ''' </summary>
    Private Sub SQLConnStrConnect()

        Dim sbMsgBuilder As C_StringBuilder
        Dim dSQLDB As C_DBIO_SQL
        Dim tLVItem As ListViewItem
        Dim sTableName As String

        ClearTableControls()

        If SQLConnStrEditOK() = False Then

            Exit Sub

        End If

        TurnOnHourglass()

        ' SQLConnStrEditOK checks only that the string is not empty. Any other problem with it is
        ' left to C_DBIO_SQL, and an empty TableNames is treated as failure below.
        dSQLDB = New C_DBIO_SQL(Me.txtSQLConnStr_ConnectionString.Text)

        If dSQLDB.TableNames.GetUpperBound(0) < 0 Then

            sbMsgBuilder = New C_StringBuilder()
            With sbMsgBuilder
                .AppendString("Connection failed")
                .AppendString(vbCrLf)
                .AppendString(vbCrLf)
                .AppendString("Error: ")
                .AppendString(dSQLDB.ErrorMessage)

            End With

            DisplayError(sbMsgBuilder.FullText, "Error", False)

            sbMsgBuilder = Nothing

            txtSQLConnStr_ConnectionString.Focus()

            Exit Sub

        End If

        For Each sTableName In dSQLDB.TableNames

            tLVItem = New ListViewItem
            tLVItem.SubItems(0).Text = sTableName
            lvwTables.Items.Add(tLVItem)

            tLVItem = Nothing

        Next

        ' Only the connection string is saved, and only after tables were found.
        AppINIValues.SQLCS_ConnectionString = Me.txtSQLConnStr_ConnectionString.Text

        AppINIValues.WriteINI()

        ' This is required so that the Tag property is properly populated
        CheckAllTables()

        ' This index is valid because the earlier check guarantees at least one table was added.
        Me.lvwTables.Items(0).Selected = True

        lvwTables.Focus()

        TurnOnArrow()

    End Sub

    ''' <summary>
    ''' Returns True for any non-empty connection string; its syntax is not checked here.
    ''' </summary>
    Private Function SQLConnStrEditOK() As Boolean

        Dim bGoodEdit As Boolean = False
        Dim sMessage As String

        If Me.txtSQLConnStr_ConnectionString.TextLength <= 0 Then

            sMessage = "An SQL Database Connection String is required"

            DisplayOops(sMessage, False, "")

            Me.txtSQLConnStr_ConnectionString.Focus()

        Else

            bGoodEdit = True

        End If

        Return bGoodEdit

    End Function

    ''' <summary>
    ''' Lists the named table's columns using the connection string box as it reads at call time.
    ''' </summary>
    Private Sub SQLConnStrListColumns(ByVal TableName As String)

        Dim dSQLDB As C_DBIO_SQL
        Dim iLoop As Integer
        Dim tLVItem As ListViewItem
        Dim bResults As Boolean

        dSQLDB = New C_DBIO_SQL(Me.txtSQLConnStr_ConnectionString.Text)

        With dSQLDB

            .SQLTop = 1

            .DatabaseTableName(True) = TableName

            bResults = .PopulateDataTable(False)

            If bResults = True Then

                For iLoop = 0 To .TableColumnNames.GetUpperBound(0)

                    tLVItem = New ListViewItem
                    tLVItem.Text = .TableColumnNames(iLoop)
                    lvwColumns.Items.Add(tLVItem)

                    tLVItem = Nothing

                Next

            End If

        End With

    End Sub


#End Region

#Region "Input Methods - MySQL"

    ''' <summary>
    ''' Opens a server-level MySQL connection, keeps it in moMySQL_DBConn for MySQLListTables, and
    ''' fills the database combo from it.
    ''' </summary>
    Private Sub MySQLConnect()

        Dim sConnStr As String = ""
        Dim DBReader As MySqlDataReader = Nothing
        Dim DBCommand As MySqlCommand
        Dim sbMsgBuilder As C_StringBuilder

        ClearTableControls()

        If MySQLEditOK() = False Then

            Exit Sub

        End If

        TurnOnHourglass()

        Try

            ' An empty database name connects to the server without choosing a default database,
            ' which is what SHOW DATABASES needs.
            sConnStr = MySQLConnString(txtMySQL_Server.Text, "", txtMySQL_UserID.Text, txtMySQL_Password.Text)

            moMySQL_DBConn = New MySqlConnection(sConnStr)

            moMySQL_DBConn.Open()

            ' SHOW DATABASES returns one database name per row in column 0.
            DBCommand = New MySqlCommand("SHOW DATABASES", moMySQL_DBConn)

            Try
                DBReader = DBCommand.ExecuteReader
                cmbMySQL_Databases.Items.Clear()

                While DBReader.Read
                    cmbMySQL_Databases.Items.Add(DBReader.GetString(0))
                End While

            Catch ex As MySql.Data.MySqlClient.MySqlException
                ' A failure while reading the names shows its own message and returns before the
                ' settings are saved.
                DisplayError("Failed to list databases: " & ex.Message, "Error", False)
                Exit Sub


            End Try

            DBReader.Close()

        Catch ex As Exception

            ' Any other failure, such as a refused connection, reports the message together with
            ' the connection string that was used.
            sbMsgBuilder = New C_StringBuilder()
            With sbMsgBuilder
                .AppendString("Connection failed")
                .AppendString(vbCrLf)
                .AppendString(vbCrLf)
                .AppendString("Error: ")
                .AppendString(ex.Message())
                .AppendString(vbCrLf)
                .AppendString(vbCrLf)
                .AppendString("Connection String: ")
                .AppendString(moMySQL_DBConn.ConnectionString)

            End With

            DisplayError(sbMsgBuilder.FullText, "Error", False)

            sbMsgBuilder = Nothing

            Exit Sub

        End Try

        AppINIValues.MySQLServer = txtMySQL_Server.Text
        AppINIValues.MySQLUserID = txtMySQL_UserID.Text
        AppINIValues.MySQLPassword = txtMySQL_Password.Text
        ' After this If, the stored password is the typed one only when remembering is not
        ' Unchecked; otherwise it is blank.
        If AppINIValues.RememberMySQLPassword <> CheckState.Unchecked Then
            AppINIValues.MySQLPassword = txtMySQL_Password.Text
        Else
            AppINIValues.MySQLPassword = ""
        End If

        AppINIValues.WriteINI()

        If cmbMySQL_Databases.Items.Count > 0 Then
            ' The open connection is switched to the first listed database before that entry is
            ' selected, so the stored connection and the combo start out pointing at the same
            ' database.
            moMySQL_DBConn.ChangeDatabase(cmbMySQL_Databases.Items.Item(0).ToString)
            Me.cmbMySQL_Databases.SelectedIndex = 0
        End If

        TurnOnArrow()

    End Sub

    ''' <summary>
    ''' Builds a MySQL connection string. An empty Database means no default database is set.
    ''' </summary>
    Private Function MySQLConnString(ByVal Server As String _
                                     , ByVal Database As String _
                                     , ByVal UserId As String _
                                     , ByVal Password As String) As String

        Dim MySQLCSB As New MySqlConnectionStringBuilder()

        With MySQLCSB
            .Server = Server
            .Database = Database
            .UserID = UserId
            .Password = Password

        End With

        ' The result is returned by assigning it to the function name.
        MySQLConnString = MySQLCSB.ConnectionString

    End Function

    ''' <summary>
    ''' Requires only a server name. User ID and password may be left empty and are passed through
    ''' as they are.
    ''' </summary>
    Private Function MySQLEditOK() As Boolean

        Dim bGoodEdit As Boolean = False
        Dim sMessage As String

        If Me.txtMySQL_Server.TextLength <= 0 Then

            sMessage = "A Server is required"
            DisplayOops(sMessage, False, "")

            Me.txtMySQL_Server.Focus()

        Else

            bGoodEdit = True

        End If

        Return bGoodEdit

    End Function

    ''' <summary>
    ''' Lists the tables of the stored connection's current database, sorted without regard to case.
    ''' moMySQL_DBConn must already be open, which MySQLConnect ensures.
    ''' </summary>
    Private Sub MySQLListTables()


        Dim sbMsgBuilder As C_StringBuilder
        Dim DBCommand As MySqlCommand
        Dim DBReader As MySqlDataReader
        Dim sTableNames() As String
        Dim sTableNamesLC() As String
        Dim FullNames As DataTable
        Dim iUpperBound As Integer
        Dim SortFullNames As C_String_Sort_ASC
        Dim iLoop As Integer

        sTableNames = New String() {}

        FullNames = New DataTable("Tables")

        DBCommand = moMySQL_DBConn.CreateCommand
        ' SHOW TABLES lists the tables of the connection's current database, which MySQLConnect
        ' sets with ChangeDatabase.
        DBCommand.CommandText = "SHOW TABLES"

        Try
            DBReader = DBCommand.ExecuteReader()
            FullNames.Load(DBReader)

        Catch ex As Exception

            sbMsgBuilder = New C_StringBuilder()
            With sbMsgBuilder
                .AppendString("Unable to retrieve the database table names")
                .AppendString(vbCrLf)
                .AppendString(vbCrLf)
                .AppendString("Error: ")
                .AppendString(ex.Message())

            End With

            DisplayError(sbMsgBuilder.FullText, "Error", False)

            sbMsgBuilder = Nothing

            Me.cmbMySQL_Databases.Focus()

            Exit Sub

        End Try

        ' As in SQLConnect, zero rows gives an upper bound of -1 and empty arrays, so nothing is
        ' added and the selection below is skipped.
        iUpperBound = FullNames.Rows.Count - 1
        ReDim sTableNames(iUpperBound)
        ReDim sTableNamesLC(iUpperBound)

        ' Convert the results to an array...
        For iLoop = 0 To iUpperBound

            sTableNames(iLoop) = FullNames.Rows(iLoop).Item(0).ToString
            sTableNamesLC(iLoop) = sTableNames(iLoop).ToLower

        Next

        FullNames = Nothing

        ' Sort them into Ascending order ignoring case...
        SortFullNames = New C_String_Sort_ASC()
        SortFullNames.Sort(sTableNamesLC, sTableNames, True)
        SortFullNames = Nothing
        sTableNamesLC = New String() {}

        ' Add them to the listview control...
        Me.lvwTables.BeginUpdate()

        For iLoop = 0 To sTableNames.GetUpperBound(0)

            Me.lvwTables.Items.Add(sTableNames(iLoop))

        Next

        Me.lvwTables.EndUpdate()

        If Me.lvwTables.Items.Count > 0 Then
            Me.lvwTables.Items(0).Selected = True
        End If

        CheckAllTables()

        Me.lvwTables.Focus()

        TurnOnArrow()

    End Sub

    ''' <summary>
    ''' Uses its own new connection rather than moMySQL_DBConn. The database is taken from the combo
    ''' text and the table from TableName.
    ''' </summary>
    Private Sub MySQLListColumns(ByVal TableName As String)

        Dim MySQL_DBConn As MySqlConnection
        Dim FullNames As DataTable
        Dim DBCommand As MySqlCommand
        Dim ColumnName As String = ""

        ' BeginUpdate is matched by the EndUpdate after the Try block, so the list view repaints
        ' even when the query fails.
        Me.lvwColumns.BeginUpdate()

        Try
            ' Connect to the database server (Do not specify a database)...

            MySQL_DBConn = New MySqlConnection(MySQLConnString(txtMySQL_Server.Text, "", txtMySQL_UserID.Text, txtMySQL_Password.Text))

            ' The connection is made without a default database because the schema is named
            ' directly in the query.
            MySQL_DBConn.Open()

            FullNames = New DataTable("Columns")

            DBCommand = MySQL_DBConn.CreateCommand
            ' The filter is on TABLE_NAME in the database chosen in the combo box. The names go
            ' in as parameters rather than being spliced into the SQL text.
            DBCommand.CommandText = "SELECT COLUMN_NAME FROM   INFORMATION_SCHEMA.Columns WHERE  TABLE_NAME = @TableName AND TABLE_SCHEMA = @Schema"
            DBCommand.Parameters.AddWithValue("@TableName", TableName)
            DBCommand.Parameters.AddWithValue("@Schema", cmbMySQL_Databases.Text)

            FullNames.Load(DBCommand.ExecuteReader)

            ' Each row holds one column name in position 0.
            If FullNames.Rows.Count > 0 Then
                Dim x As Integer

                For x = 0 To FullNames.Rows.Count - 1
                    ColumnName = FullNames.Rows(x).Item(0).ToString
                    Me.lvwColumns.Items.Add(ColumnName)
                Next

            End If

        Catch ex As Exception

        End Try

        ' Any exception is caught silently, leaving whatever columns were added before it; the
        ' list view is still released here.
        lvwColumns.EndUpdate()

    End Sub


#End Region

#Region "Input Methods - dBase"

    ''' <summary>
    ''' Opens a folder picker, passing the current folder text as both the starting value and the
    ''' third argument, then returns focus to the box.
    ''' </summary>
    Private Sub dBaseBrowse()

        Dim dBrowse As New tgs_folders_and_files.C_Folders_And_Files

        With dBrowse
            ' The two False arguments are passed to BrowseForFolder unchanged.
            .BrowseForFolder(txtdBase_DatabaseFolder.Text, "Database Folder", txtdBase_DatabaseFolder.Text, False, False)

        End With

        txtdBase_DatabaseFolder.Focus()

        dBrowse = Nothing

    End Sub

    ''' <summary>
    ''' Lists the folder's .dbf files as tables and saves the folder once at least one is found.
    ''' </summary>
    Private Sub dBaseConnect()

        Dim sCheckTables() As String
        Dim tLVItem As ListViewItem
        Dim sTableName As String

        ClearTableControls()

        ' ReDim with -1 makes an empty array, so sCheckTables stays empty if dBaseEditOK rejects
        ' the folder before filling it.
        ReDim sCheckTables(-1)
        If dBaseEditOK(sCheckTables) = False Then

            Exit Sub

        End If

        ' Each name returned by FilesInFolder becomes one table row.
        For Each sTableName In sCheckTables

            tLVItem = New ListViewItem
            tLVItem.SubItems(0).Text = sTableName
            lvwTables.Items.Add(tLVItem)

            tLVItem = Nothing

        Next

        AppINIValues.dBaseFolder = Me.txtdBase_DatabaseFolder.Text
        AppINIValues.WriteINI()

        ' This is required so that the Tag property is properly populated
        CheckAllTables()

        ' This index is valid because dBaseEditOK returns True only when at least one .dbf file
        ' was found.
        Me.lvwTables.Items(0).Selected = True

        lvwTables.Focus()

        TurnOnArrow()

    End Sub

    ''' <summary>
    ''' Validates the folder and returns its .dbf files through the ByRef Tables. It returns True
    ''' only when the folder exists and holds at least one such file.
    ''' </summary>
    Private Function dBaseEditOK(ByRef Tables() As String) As Boolean

        Dim bGoodEdit As Boolean = False
        Dim sMessage As String
        Dim dFolderExists As tgs_folders_and_files.C_FolderExists

        If txtdBase_DatabaseFolder.TextLength <= 0 Then

            sMessage = "A Database Folder is required"
            DisplayOops(sMessage, False, "")

            txtdBase_DatabaseFolder.Focus()

        Else

            dFolderExists = New tgs_folders_and_files.C_FolderExists(txtdBase_DatabaseFolder.Text, False)

            If dFolderExists.FolderExists = False Then

                sMessage = "The Database Folder is not valid"
                DisplayOops(sMessage, False, "")

                txtdBase_DatabaseFolder.Focus()

            Else

                ' Tables is filled here even when it turns out to be empty, so the caller always
                ' receives the result of the search.
                Tables = dFolderExists.FilesInFolder(".dbf", True)

                dFolderExists = Nothing

                ' An empty result is rejected with its own message, so an existing folder with no
                ' dBase files still fails.
                If Tables.GetUpperBound(0) < 0 Then

                    sMessage = "Database Folder does not contain any dBase files"
                    DisplayOops(sMessage, False, "")

                    txtdBase_DatabaseFolder.Focus()

                Else

                    Return True

                End If

            End If

        End If

        ' Every path that does not return True earlier reaches this line with bGoodEdit still
        ' False.
        Return bGoodEdit

    End Function

#End Region

#End Region

End Class
