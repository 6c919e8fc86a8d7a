Imports cyrovik
Imports MySql.Data.MySqlClient

''' <summary>
''' The MySQL tab, the three builds from MySQL tables and C_DBIO_MYSQL, against the MariaDB on
''' 127.0.0.1 (login dbexpose/dbexpose, see .ci/start-mariadb).
''' </summary>
Public Class MySqlTests

    ''' <summary>
    ''' Runs before each test: drops and recreates the tables of both test databases so every test
    ''' starts from four orders and the other tables empty, then writes a fresh settings file.
    ''' </summary>
    Public Sub New()
        ' IF EXISTS lets the first run, with no tables yet, pass; the mixed-case names check how
        ' the tables list sorts them.
        Exec("dbexpose_shop", "DROP TABLE IF EXISTS Orders, customers, Bills",
             "CREATE TABLE Orders (order_id INT PRIMARY KEY, name VARCHAR(40), price INT)",
             "INSERT INTO Orders VALUES (1, 'a', 1), (2, 'b', 5), (3, 'c', 9), (4, 'd', 7)",
             "CREATE TABLE customers (customer_id INT PRIMARY KEY)", "CREATE TABLE Bills (bill_id INT)")
        ' The names with spaces check that builds turn them into valid identifiers, and a
        ' customers table with another column tells the two databases apart.
        Exec("dbexpose_work", "DROP TABLE IF EXISTS `work tasks`, customers", "CREATE TABLE customers (cust_no INT)",
             "CREATE TABLE `work tasks` (task_id INT PRIMARY KEY, `Due Date` VARCHAR(20))")
        Directory.CreateDirectory(Path.GetDirectoryName(SETTINGS_FILE))
        ' LastDBTabIndex=3 opens on the MySQL tab, as ShowMain asserts; with
        ' RememberMySQLPassword=0 a connect must save an empty password.
        File.WriteAllLines(SETTINGS_FILE, {"LastDBTabIndex=3", "RememberMySQLPassword=0", "Print=0"})
    End Sub

    <Fact>
    Public Sub ConnectListsDatabasesTablesAndColumnsAndSavesTheLogin()
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ShowMain()
                   Connect(oMain, "dbexpose")
                   ' The login sees only the two test databases and information_schema, listed in
                   ' that order, and the first is selected.
                   Assert.Equal({"dbexpose_shop", "dbexpose_work", "information_schema"}, oMain.cmbMySQL_Databases.Items.Cast(Of String))
                   Assert.Equal("dbexpose_shop", oMain.cmbMySQL_Databases.SelectedItem)
                   Dim sTables = UI.Texts(oMain.lvwTables)
                   ' Only the three seeded tables are compared, since other tests may leave tables
                   ' such as Visits; the expected order puts customers between Bills and Orders
                   ' whatever the case.
                   Assert.Equal({"Bills", "customers", "Orders"}, sTables.Where(Function(s) {"Bills", "customers", "Orders"}.Contains(s)))
                   Assert.True(oMain.lvwTables.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
                   ' Skip(1) passes over the splash screen, the first dialog of every start.
                   Assert.Empty(UI.Dialogs.Skip(1))
                   ' Assert.Contains matches whole lines, so this proves the password was saved as
                   ' an empty value while remembering was off.
                   Assert.Contains("MySQLPassword=", File.ReadAllLines(SETTINGS_FILE))
                   ' Selecting a table fills the columns list with that table's columns.
                   oMain.lvwTables.FindItemWithText("customers").Selected = True
                   Assert.Equal({"customer_id"}, UI.Texts(oMain.lvwColumns))

                   oMain.cmbMySQL_Databases.SelectedItem = "dbexpose_work"
                   Assert.DoesNotContain("Orders", UI.Texts(oMain.lvwTables))
                   oMain.lvwTables.FindItemWithText("work tasks").Selected = True
                   ' Columns come in table order, not sorted: task_id before Due Date.
                   Assert.Equal({"task_id", "Due Date"}, UI.Texts(oMain.lvwColumns))

                   ' With remembering turned on, the second connect saves the password too,
                   ' checked once the window has closed.
                   AppINIValues.RememberMySQLPassword = CheckState.Checked
                   Connect(oMain, "dbexpose")
               End Sub)
        Dim sSettings() As String = File.ReadAllLines(SETTINGS_FILE)
        Assert.Contains("MySQLServer=127.0.0.1", sSettings)
        Assert.Contains("MySQLUserID=dbexpose", sSettings)
        Assert.Contains("MySQLPassword=dbexpose", sSettings)
    End Sub

    <Fact>
    Public Sub ConnectRefusesAnEmptyServerAndShowsABadLogin()
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ShowMain()
                   oMain.txtMySQL_Server.Text = ""
                   oMain.btnMySQL_Connect.PerformClick()
                   ' An empty server is refused before any connection is tried.
                   Assert.Equal("Oops!: A Server is required", UI.LastDialog)

                   Connect(oMain, "wrong")
                   ' The wrong password reaches the server, and the driver's access-denied text is
                   ' included in the error.
                   Assert.StartsWith("Error: Connection failed", UI.LastDialog)
                   Assert.Contains("Access denied for user 'dbexpose'", UI.LastDialog)
                   Assert.Equal(0, oMain.cmbMySQL_Databases.Items.Count)
               End Sub)
        ' The settings file starts without a server line and a failed login adds none.
        Assert.DoesNotContain("MySQLServer=127.0.0.1", File.ReadAllLines(SETTINGS_FILE))
    End Sub

    <Fact>
    Public Sub BuildWritesAModuleAVBClassAndACSharpClassFromMySqlTables()
        ' The folder is emptied first so the files read afterwards can only come from this test.
        Dim sFolder As String = Path.Combine(Path.GetTempPath, "dbexpose-mysql-build")
        If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
        Directory.CreateDirectory(sFolder)
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ShowMain()
                   Connect(oMain, "dbexpose")
                   oMain.cmbMySQL_Databases.SelectedItem = "dbexpose_work"
                   ' Counted after connecting: the three builds must add no dialog, so each file
                   ' is written without any prompt.
                   Dim iDialogs As Integer = UI.Dialogs.Count

                   ' Build uses the fields of the selected output tab: 0 the VB module, 1 the VB
                   ' class, 2 the C# class.
                   oMain.tabOutput.SelectedIndex = 0
                   SetTexts(oMain.txtVBMFilename, "Names", oMain.txtVBMModuleName, "M_Work", oMain.txtVBMFolder, sFolder,
                            oMain.txtVBMTablePrefix, "TBL_", oMain.txtVBMColumnPrefix, "FLD_")
                   oMain.btnBuild.PerformClick()

                   oMain.tabOutput.SelectedIndex = 1
                   SetTexts(oMain.txtVBCFilename, "Classes", oMain.txtVBCFolder, sFolder, oMain.txtVBCClassesPrefix, "cls",
                            oMain.txtVBCTablePrefix, "T_", oMain.txtVBCColumnPrefix, "C_")
                   oMain.btnBuild.PerformClick()

                   oMain.tabOutput.SelectedIndex = 2
                   SetTexts(oMain.txtCSCFilename, "Classes", oMain.txtCSCFolder, sFolder, oMain.txtCSCClassesPrefix, "cs",
                            oMain.txtCSCTablePrefix, "tb_", oMain.txtCSCColumnPrefix, "col_", oMain.txtCSCNamespace, "Work")
                   oMain.btnBuild.PerformClick()
                   Assert.Equal(iDialogs, UI.Dialogs.Count)
               End Sub)

        Dim sModule As String = File.ReadAllText(Path.Combine(sFolder, "Names.vb"))
        Assert.StartsWith("Module M_Work", sModule)
        ' Names are upper-cased with spaces turned to underscores after the prefix, so "work
        ' tasks" becomes TBL_WORK_TASKS, while the string keeps the name as stored.
        Assert.Contains("    Public Const TBL_WORK_TASKS As String = ""work tasks""", sModule)
        Assert.Contains("    Public Const FLD_WORK_TASKS_DUE_DATE As String = ""Due Date""", sModule)
        Dim sVBClass As String = File.ReadAllText(Path.Combine(sFolder, "Classes.vb"))
        ' Class names keep the table's case: prefix cls plus "work tasks" with its space replaced
        ' gives clswork_tasks.
        Assert.Contains("Public Class clswork_tasks", sVBClass)
        Assert.Contains("    Public Const C_WORK_TASKS_TASK_ID As String = ""task_id""", sVBClass)
        Assert.Contains("            Return T_WORK_TASKS", sVBClass)
        ' A build saves the class prefix into the settings file.
        Assert.Contains("VBCClassPrefix=cls", File.ReadAllLines(SETTINGS_FILE))
        Dim sCSClass As String = File.ReadAllText(Path.Combine(sFolder, "Classes.cs"))
        Assert.Contains("namespace Work", sCSClass)
        Assert.Contains("    class cswork_tasks", sCSClass)
        ' The C# field keeps the column's case and replaces the space: col_ plus Due_Date.
        Assert.Contains("        private string col_Due_Date = ""Due Date"";", sCSClass)
        Assert.Contains("{ get {return tb_work_tasks; } }", sCSClass)
    End Sub

    <Fact>
    Public Sub LibraryReadsWithSelectListWhereOrderAndLimitAndListsTheTables()
        ' The library is used without the window: server, database, user and password are given
        ' directly.
        Dim oDB As New C_DBIO_MYSQL("127.0.0.1", "dbexpose_shop", "dbexpose", "dbexpose")
        oDB.SQLSelectList = "name, price"
        oDB.SQLWhere = "price > 2"
        oDB.SQLOrderBy = "price"
        oDB.SQLOrderByAscending = False
        oDB.SQLLimit = 2
        oDB.DatabaseTableName(True) = "Orders"
        ' The select list, where clause, descending order and limit all end up in SQLString.
        Assert.Equal("SELECT name, price FROM Orders WHERE price > 2 ORDER BY price DESC LIMIT 2 ;", oDB.SQLString)
        Assert.True(oDB.PopulateDataTable(False), oDB.ErrorMessage)
        Assert.Equal({"name", "price"}, oDB.TableColumnNames)
        ' Prices above 2 are 5, 9 and 7; descending gives 9, 7, 5 and LIMIT 2 keeps c and d.
        Assert.Equal({"c", "d"}, oDB.FilledDataTable.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("name"))))
        Assert.Equal("Orders", oDB.FilledDataTable.TableName)
        ' TableNames lists only the connected database, so work tasks from dbexpose_work is
        ' absent.
        Assert.Contains("customers", oDB.TableNames)
        Assert.DoesNotContain("work tasks", oDB.TableNames)
    End Sub

    <Fact>
    Public Sub LibraryReadsASecondTableWithOnlyItsOwnColumns()
        Dim oDB As New C_DBIO_MYSQL("127.0.0.1", "dbexpose_shop", "dbexpose", "dbexpose")
        oDB.DatabaseTableName(True) = "Orders"
        Assert.True(oDB.PopulateDataTable(False), oDB.ErrorMessage)
        oDB.DatabaseTableName(True) = "customers"
        Assert.True(oDB.PopulateDataTable(False), oDB.ErrorMessage)
        ' The second read replaces the column names from Orders instead of adding to them.
        Assert.Equal({"customer_id"}, oDB.TableColumnNames)
        oDB.SQLString = "SELECT * FROM Nowhere"
        ' A failing query returns False and leaves the column names of the last good read.
        Assert.False(oDB.PopulateDataTable(False))
        Assert.Equal({"customer_id"}, oDB.TableColumnNames)
    End Sub

    <Fact>
    Public Sub LibraryWritesDatesAndNullsAndRefusesOrReportsFailedWrites()
        ' The Bills row gives the command builder check below a row to change; Visits allows NULL
        ' in every column but the key.
        Exec("dbexpose_shop", "DROP TABLE IF EXISTS Visits", "INSERT INTO Bills VALUES (1)",
             "CREATE TABLE Visits (visit_id INT PRIMARY KEY, note VARCHAR(20), seen DATETIME, price INT)",
             "INSERT INTO Visits VALUES (1, 'a', NULL, 1), (2, 'b', NULL, 2)")
        UI.Run(Sub()
                   Dim oDB As New C_DBIO_MYSQL("127.0.0.1", "dbexpose_shop", "dbexpose", "dbexpose")
                   oDB.DatabaseTableName(True) = "Visits"
                   Assert.True(oDB.PopulateDataTable(False), oDB.ErrorMessage)
                   Dim oTable As DataTable = oDB.FilledDataTable
                   ' The new row has NULL note and price and a date with a time part.
                   oTable.Rows.Add(3, DBNull.Value, #5/6/2024 7:08:09 AM#, DBNull.Value)
                   Assert.True(oDB.InsertRow(oTable))
                   ' Row 0 is rewritten with nulls and a date-only value, then updated where
                   ' visit_id = 1.
                   oTable.Rows(0).ItemArray = New Object() {1, DBNull.Value, #6/7/2024#, DBNull.Value}
                   Assert.True(oDB.UpdateRow(oTable, 0, "visit_id = 1"))
                   ' A count of 2 proves both the inserted and the updated row stored their nulls
                   ' and their dates.
                   Assert.Equal("2", Query("SELECT COUNT(*) FROM Visits WHERE note IS NULL AND price IS NULL AND seen IN ('2024-05-06 07:08:09', '2024-06-07')"))
                   Assert.Empty(UI.Dialogs)

                   oTable.Rows(1)("note") = "c"
                   ' UpdateRow without a WHERE expression refuses and reports instead of touching
                   ' every row.
                   Assert.False(oDB.UpdateRow(oTable, 1))
                   Assert.StartsWith("C_DBIO_MYSQL: UpdateRow failed. A WHERE expression is required", UI.LastDialog)
                   ' GROUP_CONCAT skips NULLs, so "b" alone shows row 2 kept its note after the
                   ' refusal.
                   Assert.Equal("b", Query("SELECT GROUP_CONCAT(note) FROM Visits"))
                   Assert.False(oDB.InsertRow(oTable))
                   ' A second insert from the same table fails and is reported.
                   Assert.StartsWith("C_DBIO_MYSQL: InsertRow method failed", UI.LastDialog)
                   oDB.DatabaseTableName(True) = "Bills"
                   Assert.True(oDB.PopulateDataTable(False), oDB.ErrorMessage)
                   oDB.FilledDataTable.Rows(0)("bill_id") = 2
                   ' Bills has no primary key, so the command builder cannot make an update; it
                   ' returns -1 and reports.
                   Assert.Equal(-1, oDB.UseCommandBuilder())
                   ' Three dialogs: the refused update, the failed insert and the command builder
                   ' failure.
                   Assert.Equal(3, UI.Dialogs.Count)
                   ' None of the error texts shows the connection's password.
                   Assert.DoesNotContain(UI.Dialogs, Function(d) d.ToLower.Contains("password=dbexpose"))
               End Sub)
    End Sub

    <Fact>
    Public Sub LibraryInsertsUpdatesDeletesAndWritesAddedRowsWithTheCommandBuilder()
        UI.Run(Sub()
                   Dim oDB As New C_DBIO_MYSQL("127.0.0.1", "dbexpose_shop", "dbexpose", "dbexpose")
                   oDB.DatabaseTableName(True) = "Orders"
                   Assert.True(oDB.PopulateDataTable(False), oDB.ErrorMessage)
                   Dim oTable As DataTable = oDB.FilledDataTable
                   ' The apostrophe checks that values are quoted correctly in the insert.
                   oTable.Rows.Add(10, "O'Brien", 3)
                   Assert.True(oDB.InsertRow(oTable))
                   Assert.Equal("O'Brien", Query("SELECT name FROM Orders WHERE order_id = 10"))
                   ' Row 4 is the one just added, after the four seeded rows.
                   oTable.Rows(4)("price") = 8
                   Assert.True(oDB.UpdateRow(oTable, 4, "order_id = 10", {"order_id"}))
                   Assert.Equal("8", Query("SELECT price FROM Orders WHERE order_id = 10"))
                   Assert.True(oDB.DeleteRow(oTable, "order_id = 10"))
                   ' Back to the four seeded orders after the delete.
                   Assert.Equal("4", Query("SELECT COUNT(*) FROM Orders"))

                   oTable.Rows.RemoveAt(4)
                   ' Removing the row and accepting changes leaves the table matching the
                   ' database, so only the next added row is pending for the command builder,
                   ' which returns 1 row written.
                   oTable.AcceptChanges()
                   oTable.Rows.Add(11, "e", 2)
                   Assert.Equal(1, oDB.UseCommandBuilder())
                   Assert.Equal("e", Query("SELECT name FROM Orders WHERE order_id = 11"))
                   Assert.Empty(UI.Dialogs)
               End Sub)
    End Sub

    ''' <summary>
    ''' Every test here expects the MySQL tab chosen by the settings written in New; the tab text
    ''' carries padding spaces.
    ''' </summary>
    Private Shared Function ShowMain() As F_MDIMain
        Dim oMain As F_MDIMain = UI.ShowMain()
        Assert.Equal("  MySQL  ", oMain.tabDB.SelectedTab.Text)
        Return oMain
    End Function

    ''' <summary>
    ''' Fills the login fields and clicks Connect, then pumps the UI before the caller checks the
    ''' lists.
    ''' </summary>
    Private Shared Sub Connect(ByVal oMain As F_MDIMain, ByVal Password As String)
        oMain.txtMySQL_Server.Text = "127.0.0.1"
        oMain.txtMySQL_UserID.Text = "dbexpose"
        oMain.txtMySQL_Password.Text = Password
        oMain.btnMySQL_Connect.PerformClick()
        UI.Pump()
    End Sub

    ''' <summary>
    ''' Pairs alternate a text box and its text; an odd count would fail at Pairs(i + 1).
    ''' </summary>
    Private Shared Sub SetTexts(ParamArray Pairs() As Object)
        For i As Integer = 0 To Pairs.Length - 1 Step 2
            CType(Pairs(i), TextBox).Text = CStr(Pairs(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' Runs each statement in order on one connection; any failure throws and fails the test.
    ''' </summary>
    Private Shared Sub Exec(ByVal Database As String, ParamArray Sql() As String)
        Using oConn As New MySqlConnection("Server=127.0.0.1;Database=" & Database & ";User ID=dbexpose;Password=dbexpose")
            oConn.Open()
            For Each sSql As String In Sql
                Call New MySqlCommand(sSql, oConn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Always queries dbexpose_shop and returns the first column of the first row as text, so a
    ''' COUNT comes back as "2".
    ''' </summary>
    Private Shared Function Query(ByVal Sql As String) As String
        Using oConn As New MySqlConnection("Server=127.0.0.1;Database=dbexpose_shop;User ID=dbexpose;Password=dbexpose")
            oConn.Open()
            Return CStr(New MySqlCommand(Sql, oConn).ExecuteScalar())
        End Using
    End Function

End Class
