Imports System.Data.SqlClient
Imports ralritia

''' <summary>
''' The SQL and SQL (Conn Str) tabs, building from them, and C_DBIO_SQL, against the SQL Server
''' stand-in (stubs/sqlserver). Port and login come from the stand-in's environment variables.
''' </summary>
Public Class SqlServerTests

    ''' <summary>
    ''' SqlClient reads "host,port" in a Data Source as a TCP port. The port and login come from
    ''' environment variables with fallbacks.
    ''' </summary>
    Private Shared ReadOnly Server As String = "127.0.0.1," & Env("SQLSTANDIN_PORT", "14330")
    Private Shared ReadOnly User As String = Env("SQLSTANDIN_USER", "sa")
    Private Shared ReadOnly Password As String = Env("SQLSTANDIN_PASSWORD", "StandIn1")
    Private Shared ReadOnly DataFolder As String = Env("SQLSTANDIN_DATA", "/tmp/dbexpose-sqldata")

    <Fact>
    Public Sub SqlTabListsTheTablesSortedAndCheckedAndTheSelectedTablesColumns()
        ' The mixed-case names are chosen so that the expected order customers, Items, orders
        ' shows a sort that ignores case.
        NewDatabase("SqlTab.mdf", "CREATE TABLE orders (Id INTEGER)", "CREATE TABLE Items (Sku TEXT)", "CREATE TABLE customers (Id INTEGER, [First Name] TEXT)")

        UI.Run(Sub()
                   ' The database is given as a full path here, while the other tests pass only
                   ' the file name.
                   Dim oMain As F_MDIMain = SqlTab(Path.Combine(DataFolder, "SqlTab.mdf"), User, Password)
                   oMain.btnSQL_Connect.PerformClick()
                   UI.Pump()
                   Assert.Equal({"customers", "Items", "orders"}, UI.Texts(oMain.lvwTables))
                   Assert.True(oMain.lvwTables.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
                   ' After sorting, index 2 is orders, whose only column is Id.
                   oMain.lvwTables.Items(2).Selected = True
                   UI.Pump()
                   Assert.Equal({"Id"}, UI.Texts(oMain.lvwColumns))
                   ' Index 0 is customers. Its bracketed column keeps its space: "First Name".
                   oMain.lvwTables.Items(0).Selected = True
                   UI.Pump()
                   Assert.Equal({"Id", "First Name"}, UI.Texts(oMain.lvwColumns))
                   ' Only one entry is recorded, so connecting and selecting raised no message.
                   Assert.Equal(1, UI.Dialogs.Count)   ' the splash screen
               End Sub)
    End Sub

    <Fact>
    Public Sub ConnStrTabListsTheTablesAndColumnsAndSavesTheString()
        ' The table has two columns, in the order Sku, Qty, which the column list must keep.
        NewDatabase("SqlConnStr.mdf", "CREATE TABLE Parts (Sku TEXT, Qty INTEGER)")
        Dim sConnStr As String = ConnStr("SqlConnStr.mdf")

        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ConnStrTab(sConnStr)
                   oMain.btnSQLConnStr_Connect.PerformClick()
                   UI.Pump()
                   Assert.Equal({"Parts"}, UI.Texts(oMain.lvwTables))
                   ' The columns show up without a table being selected.
                   Assert.Equal({"Sku", "Qty"}, UI.Texts(oMain.lvwColumns))
               End Sub)
        ' The string is checked only after UI.Run ends, once the settings file has been written.
        Assert.Contains("SQLCS_ConnectionString=" & sConnStr, File.ReadAllLines(gtApp_INI_Path))
    End Sub

    ''' <summary>
    ''' Builds the VB module and VB class from the SQL tab, then the C# class from the
    ''' connection-string tab, all into one folder.
    ''' </summary>
    <Fact>
    Public Sub BuildWritesTheVBModuleVBClassAndCSharpClassFromBothSqlTabs()
        NewDatabase("SqlBuild.mdf", "CREATE TABLE Customers (Id INTEGER, [First Name] TEXT)")
        Dim sFolder As String = Path.Combine(Path.GetTempPath, "dbexpose-sql-build")
        ' Old output is removed so files from an earlier run cannot satisfy the assertions.
        If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
        Directory.CreateDirectory(sFolder)

        UI.Run(Sub()
                   Dim oMain As F_MDIMain = SqlTab("SqlBuild.mdf", User, Password)
                   oMain.btnSQL_Connect.PerformClick()
                   ' Print is turned off so no print prompts come between the three builds.
                   oMain.chkPrint.Checked = False
                   oMain.tabOutput.SelectedIndex = 0
                   oMain.txtVBMFilename.Text = "Names" : oMain.txtVBMModuleName.Text = "SqlNames" : oMain.txtVBMFolder.Text = sFolder
                   ' Module names are built as prefix, then the upper-cased table, then the
                   ' column, with spaces turned into underscores: "C_" + "CUSTOMERS" + "_" +
                   ' "FIRST_NAME".
                   oMain.txtVBMTablePrefix.Text = "T_" : oMain.txtVBMColumnPrefix.Text = "C_" : oMain.rdoVBMPublic.Checked = True
                   oMain.btnBuild.PerformClick()
                   oMain.tabOutput.SelectedIndex = 1
                   oMain.txtVBCFilename.Text = "Classes" : oMain.txtVBCFolder.Text = sFolder : oMain.txtVBCClassesPrefix.Text = "cls"
                   oMain.txtVBCTablePrefix.Text = "TBL_" : oMain.txtVBCColumnPrefix.Text = "COL_" : oMain.chkVBCRegionStatements.Checked = False
                   oMain.btnBuild.PerformClick()

                   ' Tab index 2 connects by connection string to the same database before the C#
                   ' build.
                   oMain.tabDB.SelectedIndex = 2
                   oMain.txtSQLConnStr_ConnectionString.Text = ConnStr("SqlBuild.mdf")
                   oMain.btnSQLConnStr_Connect.PerformClick()
                   oMain.tabOutput.SelectedIndex = 2
                   oMain.txtCSCFilename.Text = "Classes" : oMain.txtCSCFolder.Text = sFolder : oMain.txtCSCNamespace.Text = "Shop"
                   oMain.txtCSCClassesPrefix.Text = "cs" : oMain.txtCSCTablePrefix.Text = "tbl_" : oMain.txtCSCColumnPrefix.Text = "col_"
                   oMain.btnBuild.PerformClick()
                   ' A single entry across three builds means none of them reported an error.
                   Assert.Equal(1, UI.Dialogs.Count)
               End Sub)

        Dim sModule() As String = File.ReadAllLines(Path.Combine(sFolder, "Names.vb"))
        Assert.Equal("Module SqlNames", sModule(0))
        Assert.Contains("    Public Const T_CUSTOMERS As String = ""Customers""", sModule)
        Assert.Contains("    Public Const C_CUSTOMERS_FIRST_NAME As String = ""First Name""", sModule)
        Dim sVBClass() As String = File.ReadAllLines(Path.Combine(sFolder, "Classes.vb"))
        Assert.Contains("Public Class clsCustomers", sVBClass)
        Assert.Contains("    Public Const COL_CUSTOMERS_ID As String = ""Id""", sVBClass)
        ' The class's table-name accessor returns the table constant named with the TBL_ prefix.
        Assert.Contains("            Return TBL_CUSTOMERS", sVBClass)
        Dim sCSClass() As String = File.ReadAllLines(Path.Combine(sFolder, "Classes.cs"))
        Assert.Contains("namespace Shop", sCSClass)
        Assert.Contains("    class csCustomers", sCSClass)
        ' The C# output keeps the column's case and turns its space into an underscore:
        ' col_First_Name.
        Assert.Contains("        private string col_First_Name = ""First Name"";", sCSClass)
    End Sub

    <Fact>
    Public Sub ATableDroppedBeforeTheBuildIsLeftOutAndTheClassesStillCompile()
        ' Gone is dropped after connecting but before building, so it is still in the table list
        ' when the builds run.
        NewDatabase("SqlGone.mdf", "CREATE TABLE Customers (Id INTEGER)", "CREATE TABLE Gone (Id INTEGER)")
        Dim sFolder As String = Out.NewFolder("sql-gone")
        Directory.CreateDirectory(sFolder)

        UI.Run(Sub()
                   Dim oMain As F_MDIMain = SqlTab("SqlGone.mdf", User, Password)
                   oMain.btnSQL_Connect.PerformClick()
                   oMain.chkPrint.Checked = False
                   Using oConn As New SqlConnection(ConnStr("SqlGone.mdf"))
                       oConn.Open()
                       Call New SqlCommand("DROP TABLE Gone", oConn).ExecuteNonQuery()
                   End Using
                   oMain.tabOutput.SelectedIndex = 1
                   oMain.txtVBCFilename.Text = "Classes" : oMain.txtVBCFolder.Text = sFolder : oMain.txtVBCClassesPrefix.Text = "cls"
                   oMain.chkVBCRegionStatements.Checked = True
                   oMain.btnBuild.PerformClick()
                   oMain.tabOutput.SelectedIndex = 2
                   oMain.txtCSCFilename.Text = "Classes" : oMain.txtCSCFolder.Text = sFolder : oMain.txtCSCNamespace.Text = "Shop"
                   oMain.txtCSCClassesPrefix.Text = "cs"
                   oMain.btnBuild.PerformClick()
                   ' One failure is expected per build, VB and C#, each from the dropped table.
                   Assert.Equal(2, UI.Dialogs.Where(Function(d) d.Contains("PopulateDataTable method failed")).Count)
               End Sub)
        ' Compiling both files shows that leaving the failed table out still produces valid code.
        Out.CompileVB(Path.Combine(sFolder, "Classes.vb"))
        Out.CompileCS(Path.Combine(sFolder, "Classes.cs"))
    End Sub

    <Fact>
    Public Sub DbioSqlReadsListsInsertsUpdatesDeletesAndSavesWithTheCommandBuilder()
        ' The table starts with one row, (1, Bolt, 5).
        NewDatabase("SqlDbio.mdf", "CREATE TABLE Stock (Id INTEGER PRIMARY KEY, Name TEXT, Qty INTEGER)", "INSERT INTO Stock VALUES (1, 'Bolt', 5)")

        UI.Run(Sub()
                   ' The constructor takes the server, the database file name, the user and the
                   ' password.
                   Dim oDB As New C_DBIO_SQL(Server, "SqlDbio.mdf", User, Password)
                   Assert.Equal({"Stock"}, oDB.TableNames)
                   ' Setting the table name comes before PopulateDataTable, which reads that table
                   ' into FilledDataTable.
                   oDB.DatabaseTableName(True) = "Stock"
                   Assert.True(oDB.PopulateDataTable())
                   Dim oTable As DataTable = oDB.FilledDataTable
                   ' The apostrophe in "Nut's" must survive InsertRow's SQL.
                   oTable.Rows.Add(2, "Nut's", 7)
                   Assert.True(oDB.InsertRow(oTable))
                   oTable.Rows(0)("Qty") = 9
                   ' Row 0 is updated with the WHERE expression "Id = 1", and Id is given as the
                   ' key column.
                   Assert.True(oDB.UpdateRow(oTable, 0, "Id = 1", {"Id"}))
                   Assert.True(oDB.PopulateDataTable())
                   ' Reading again shows both the update (Qty 9) and the insert.
                   Assert.Equal({"1 Bolt 9", "2 Nut's 7"}, Rows(oDB.FilledDataTable))

                   ' After the delete and the reload, row 0 is the Id 2 row.
                   Assert.True(oDB.DeleteRow(oTable, "Id = 1"))
                   Assert.True(oDB.PopulateDataTable())
                   oDB.FilledDataTable.Rows(0)("Name") = "Screw"
                   oDB.FilledDataTable.Rows.Add(3, "Washer", 1)
                   ' The expected 2 matches the two pending changes, one edited row and one added
                   ' row, which UseCommandBuilder saves.
                   Assert.Equal(2, oDB.UseCommandBuilder())
                   Assert.True(oDB.PopulateDataTable())
                   Assert.Equal({"2 Screw 7", "3 Washer 1"}, Rows(oDB.FilledDataTable))
                   ' None of these successful calls may raise a message.
                   Assert.Empty(UI.Dialogs)
               End Sub)
    End Sub

    <Fact>
    Public Sub DbioSqlRefusesAnUpdateWithoutWhereAndReportsFailedWritesAndReads()
        NewDatabase("SqlDbioFail.mdf", "CREATE TABLE Stock (Id INTEGER PRIMARY KEY, Name TEXT)", "INSERT INTO Stock VALUES (1, 'Bolt'), (2, 'Nut')")

        UI.Run(Sub()
                   Dim oDB As New C_DBIO_SQL(Server, "SqlDbioFail.mdf", User, Password)
                   oDB.DatabaseTableName(True) = "Stock"
                   Assert.True(oDB.PopulateDataTable())
                   Dim oTable As DataTable = oDB.FilledDataTable
                   oTable.Rows(0)("Name") = "Screw"
                   ' With the WHERE expression left out, the update is refused and reported
                   ' instead of run.
                   Assert.False(oDB.UpdateRow(oTable, 0, , {"Id"}))
                   Assert.StartsWith("C_DBIO_SQL: UpdateRow failed. A WHERE expression is required", UI.LastDialog)
                   ' An insert of the table just read is expected to fail and be reported.
                   Assert.False(oDB.InsertRow(oTable))
                   Assert.StartsWith("C_DBIO_SQL: InsertRow method failed", UI.LastDialog)
                   ' Exactly two messages: the refused update and the failed insert.
                   Assert.Equal(2, UI.Dialogs.Count)
                   oDB.SQLString = "SELECT * FROM Nowhere"
                   Assert.False(oDB.PopulateDataTable(False))
                   ' The failed read leaves FilledDataTable as it was, still holding the unsaved
                   ' "Screw" edit.
                   Assert.Equal({"1 Screw", "2 Nut"}, Rows(oDB.FilledDataTable))
                   oDB.DatabaseTableName(True) = "Stock"
                   ' Setting the table name again gives a working read. Bolt is back, showing the
                   ' refused update wrote nothing.
                   Assert.True(oDB.PopulateDataTable())
                   Assert.Equal({"1 Bolt", "2 Nut"}, Rows(oDB.FilledDataTable))
               End Sub)
    End Sub

    ''' <summary>
    ''' Each row leaves one field empty or unpaired, or logs in with a wrong password. The expected
    ''' message must appear and the table list must stay empty.
    ''' </summary>
    <Theory>
    <InlineData(False, "SqlTab.mdf", "sa", "x", "A Server Name or Network Address is required")>
    <InlineData(True, "", "sa", "x", "A Database Name or Full Path is required")>
    <InlineData(True, "\data\SqlTab", "sa", "x", "The Database Name or Full Path does not point to an SQL database")>
    <InlineData(True, "SqlTab.mdf", "sa", "", "A Password is required with a User ID")>
    <InlineData(True, "SqlTab.mdf", "", "x", "A User ID is required with a Password")>
    <InlineData(True, "SqlTab.mdf", "sa", "wrong", "Unable to connect to the SQL database" & vbCrLf & vbCrLf & "Login failed")>
    Public Sub SqlTabRefusesMissingOrUnpairedFieldsAndAFailedLogin(ByVal bServer As Boolean, ByVal sDatabase As String,
                                                                   ByVal sUser As String, ByVal sPassword As String, ByVal sMessage As String)
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = SqlTab(sDatabase, sUser, sPassword)
                   ' bServer = False clears the server box that SqlTab filled in.
                   If Not bServer Then oMain.txtSQL_Server.Text = ""
                   oMain.btnSQL_Connect.PerformClick()
                   Assert.Contains(sMessage, UI.LastDialog)
                   Assert.Empty(oMain.lvwTables.Items)
               End Sub)
    End Sub

    <Theory>
    <InlineData("", "An SQL Database Connection String is required")>
    <InlineData("Password=wrong", "Connection failed" & vbCrLf & vbCrLf & "Error: Login failed")>
    Public Sub ConnStrTabRefusesAnEmptyStringAndAFailedLogin(ByVal sPassword As String, ByVal sMessage As String)
        ' An empty sPassword gives an empty string. Otherwise "Password=wrong" is appended after
        ' the correct one, and SqlClient uses the last value given for a repeated key.
        Dim sConnStr As String = If(sPassword = "", "", ConnStr("SqlConnStr.mdf") & ";" & sPassword)
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ConnStrTab(sConnStr)
                   oMain.btnSQLConnStr_Connect.PerformClick()
                   Assert.Contains(sMessage, UI.LastDialog)
                   Assert.Empty(oMain.lvwTables.Items)
               End Sub)
    End Sub

    ''' <summary>Opens the main window on the SQL tab with the stand-in's server and the given fields.</summary>
    Private Shared Function SqlTab(ByVal Database As String, ByVal UserID As String, ByVal Pwd As String) As F_MDIMain
        Dim oMain As F_MDIMain = UI.ShowMain()
        ' Tab index 1 is the SQL tab. The server always comes from the Server field, and only the
        ' other three fields vary.
        oMain.tabDB.SelectedIndex = 1
        oMain.txtSQL_Server.Text = Server
        oMain.txtSQL_Database.Text = Database
        oMain.txtSQL_UserID.Text = UserID
        oMain.txtSQL_Password.Text = Pwd
        Return oMain
    End Function

    Private Shared Function ConnStrTab(ByVal ConnectionString As String) As F_MDIMain
        Dim oMain As F_MDIMain = UI.ShowMain()
        ' Tab index 2 is the connection-string tab.
        oMain.tabDB.SelectedIndex = 2
        oMain.txtSQLConnStr_ConnectionString.Text = ConnectionString
        Return oMain
    End Function

    ''' <summary>Makes an empty database file in the stand-in's data folder and runs the statements in it.</summary>
    Private Shared Sub NewDatabase(ByVal Name As String, ParamArray Statements() As String)
        ' Writing zero bytes replaces any file left under the same name by an earlier run.
        File.WriteAllBytes(Path.Combine(DataFolder, Name), New Byte() {})
        Using oConn As New SqlConnection(ConnStr(Name))
            oConn.Open()
            ' The statements run in order on one connection. One that fails throws and fails the
            ' test.
            For Each sSql As String In Statements
                Call New SqlCommand(sSql, oConn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Shared Function ConnStr(ByVal Database As String) As String
        ' Built from the same server and login as the SQL tab, so both tabs reach the same
        ' databases.
        Return "Data Source=" & Server & ";Initial Catalog=" & Database & ";User ID=" & User & ";Password=" & Password
    End Function

    Private Shared Function Rows(ByVal Table As DataTable) As String()
        ' Each row's values are joined with spaces, for example "1 Bolt 9".
        Return Table.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)).ToArray
    End Function

    Private Shared Function Env(ByVal Name As String, ByVal DefaultValue As String) As String
        Dim sValue As String = Environment.GetEnvironmentVariable(Name)
        ' An empty variable counts as unset and gets the default value.
        Return If(String.IsNullOrEmpty(sValue), DefaultValue, sValue)
    End Function

End Class
