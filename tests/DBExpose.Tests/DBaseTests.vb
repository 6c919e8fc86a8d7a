Imports System.Data
Imports System.Data.Odbc
Imports System.Text
Imports priveren

''' <summary>
''' The dBase tab, building from dBase tables, and C_DBIO_dBase, through the dBase ODBC stand-in
''' (stubs/dbase_odbc) on small dBase III files written here.
''' </summary>
Public Class DBaseTests

    ''' <summary>
    ''' All cases share one temp folder; NewFolder wipes each subfolder first, so files left by
    ''' earlier runs cannot change what is listed.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath, "dbexpose-dbase")

    <Fact>
    Public Sub DBaseTabListsTheFilesCheckedAndTheFieldsOfTheSelectedOne()
        Dim sTables As String = NewFolder("tables")
        ' Upper- and lower-case .dbf extensions both count as tables, while the text file must not
        ' be listed.
        WriteDbf(Path.Combine(sTables, "ORDERS.DBF"), {"ORDER_NO,N,6", "SHIPPED,D,8"})
        WriteDbf(Path.Combine(sTables, "customer.dbf"), {"CUST_ID,C,8", "NAME,C,30", "ACTIVE,L,1"})
        File.WriteAllText(Path.Combine(sTables, "notes.txt"), "not a table")

        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ShowDBaseTab(sTables)
                   oMain.btndBase_Browse.PerformClick()
                   Assert.StartsWith("Browse For Folder:", UI.LastDialog)
                   ' After Browse the folder box still holds the folder typed before it.
                   Assert.Equal(sTables, oMain.txtdBase_DatabaseFolder.Text)
                   oMain.btndBase_Connect.PerformClick()
                   UI.Pump()
                   ' The list has customer.dbf before ORDERS.DBF, every item is checked, and the
                   ' columns list shows the first table's fields in file order.
                   Assert.Equal({"customer.dbf", "ORDERS.DBF"}, UI.Texts(oMain.lvwTables))
                   Assert.True(oMain.lvwTables.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
                   Assert.Equal({"CUST_ID", "NAME", "ACTIVE"}, UI.Texts(oMain.lvwColumns))
                   ' Selecting the second item reloads the columns from that file.
                   oMain.lvwTables.Items(1).Selected = True
                   UI.Pump()
                   Assert.Equal({"ORDER_NO", "SHIPPED"}, UI.Texts(oMain.lvwColumns))
                   Assert.Equal(2, UI.Dialogs.Count)   ' the splash screen and the folder browser only

                   ' The folder box is changed to a folder that does not exist, so the next
                   ' selection fails to connect: the selection reads the box's current text, and
                   ' on failure the columns list is emptied.
                   oMain.txtdBase_DatabaseFolder.Text = sTables & "-gone"
                   oMain.lvwTables.Items(0).Selected = True
                   UI.Pump()
                   Assert.StartsWith("Error: Connection to dBase file failed", UI.LastDialog)
                   Assert.Equal(0, oMain.lvwColumns.Items.Count)
               End Sub)
        ' The settings file keeps the folder that was connected, not the missing one typed into
        ' the box afterwards.
        Assert.Contains("dBaseFolder=" & sTables, File.ReadAllLines(gtApp_INI_Path))
    End Sub

    <Fact>
    Public Sub DBaseTabRefusesNoFolderAMissingFolderAndAFolderWithoutDBaseFiles()
        Dim sEmpty As String = NewFolder("empty")
        File.WriteAllText(Path.Combine(sEmpty, "orders.txt"), "")

        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ShowDBaseTab("")
                   ' Each case pairs a folder text with its refusal: empty, a folder that does not
                   ' exist, and a folder with no .dbf files; no table is listed for any of them.
                   For Each oCase In {({"", "A Database Folder is required"}),
                                      ({sEmpty & "-missing", "The Database Folder is not valid"}),
                                      ({sEmpty, "Database Folder does not contain any dBase files"})}
                       oMain.txtdBase_DatabaseFolder.Text = oCase(0)
                       oMain.btndBase_Connect.PerformClick()
                       Assert.Equal("Oops!: " & oCase(1), UI.LastDialog)
                       Assert.Equal(0, oMain.lvwTables.Items.Count)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub BuildWritesAVBModuleAVBClassAndACSharpClassFromTheDBaseTables()
        Dim sTables As String = NewFolder("build")
        Dim sOut As String = NewFolder("build-out")
        WriteDbf(Path.Combine(sTables, "orders.dbf"), {"ORDER_NO,N,6", "CUST_ID,C,8"})

        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ShowDBaseTab(sTables)
                   oMain.btndBase_Connect.PerformClick()
                   oMain.chkPrint.Checked = False

                   ' Each build uses the output tab selected at that moment, so the tab is
                   ' switched before its boxes are filled and Build is pressed.
                   oMain.tabOutput.SelectedTab = oMain.tpgVBModule
                   oMain.txtVBMFolder.Text = sOut : oMain.txtVBMFilename.Text = "Names" : oMain.txtVBMModuleName.Text = "DbNames"
                   oMain.txtVBMTablePrefix.Text = "T_" : oMain.txtVBMColumnPrefix.Text = "C_"
                   oMain.rdoVBMPublic.Checked = True
                   oMain.btnBuild.PerformClick()

                   oMain.tabOutput.SelectedTab = oMain.tpgVBClass
                   oMain.txtVBCFolder.Text = sOut : oMain.txtVBCFilename.Text = "Classes"
                   oMain.txtVBCClassesPrefix.Text = "cls" : oMain.txtVBCTablePrefix.Text = "TBL_" : oMain.txtVBCColumnPrefix.Text = "COL_"
                   oMain.btnBuild.PerformClick()

                   oMain.tabOutput.SelectedTab = oMain.tpgCSharpClass
                   oMain.txtCSCFolder.Text = sOut : oMain.txtCSCFilename.Text = "Tables" : oMain.txtCSCNamespace.Text = "Shop"
                   oMain.txtCSCClassesPrefix.Text = "cs" : oMain.txtCSCTablePrefix.Text = "tbl_" : oMain.txtCSCColumnPrefix.Text = "col_"
                   oMain.btnBuild.PerformClick()
                   ' With Print off, the three builds add no dialog of their own.
                   Assert.Equal(1, UI.Dialogs.Count)   ' the splash screen only
               End Sub)

        Dim sModule As String = File.ReadAllText(Path.Combine(sOut, "Names.vb"))
        Assert.StartsWith("Module DbNames", sModule)
        ' The table constant is the prefix plus the file name upper-cased without its extension,
        ' T_ + ORDERS, and its value is the file name as found; the column constant joins the
        ' table and the field, C_ + ORDERS_ + CUST_ID.
        Assert.Contains("Public Const T_ORDERS As String = ""orders.dbf""", sModule)
        Assert.Contains("Public Const C_ORDERS_CUST_ID As String = ""CUST_ID""", sModule)
        Dim sClass As String = File.ReadAllText(Path.Combine(sOut, "Classes.vb"))
        ' The VB class name keeps the file name's case (cls + orders), while the C# class
        ' upper-cases it (cs + ORDERS) and its column fields carry no table name (col_CUST_ID).
        Assert.Contains("Public Class clsorders", sClass)
        Assert.Contains("Const COL_ORDERS_ORDER_NO As String = ""ORDER_NO""", sClass)
        Dim sCSharp As String = File.ReadAllText(Path.Combine(sOut, "Tables.cs"))
        Assert.Contains("class csORDERS", sCSharp)
        Assert.Contains("private string tbl_ORDERS = ""orders.dbf"";", sCSharp)
        Assert.Contains("private string col_CUST_ID = ""CUST_ID"";", sCSharp)
    End Sub

    <Fact>
    Public Sub AFileGoneBeforeTheBuildIsLeftOutAndTheClassesStillCompile()
        Dim sTables As String = NewFolder("gone")
        Dim sOut As String = NewFolder("gone-out")
        ' Both files are listed at Connect, and one is deleted before the builds, so the builders
        ' meet a listed table they cannot open.
        WriteDbf(Path.Combine(sTables, "orders.dbf"), {"ORDER_NO,N,6"})
        WriteDbf(Path.Combine(sTables, "gone.dbf"), {"GONE_NO,N,6"})

        UI.Run(Sub()
                   Dim oMain As F_MDIMain = ShowDBaseTab(sTables)
                   oMain.btndBase_Connect.PerformClick()
                   oMain.chkPrint.Checked = False
                   File.Delete(Path.Combine(sTables, "gone.dbf"))
                   oMain.tabOutput.SelectedTab = oMain.tpgVBClass
                   oMain.txtVBCFolder.Text = sOut : oMain.txtVBCFilename.Text = "Classes" : oMain.txtVBCClassesPrefix.Text = "cls"
                   oMain.chkVBCRegionStatements.Checked = True
                   oMain.btnBuild.PerformClick()
                   oMain.tabOutput.SelectedTab = oMain.tpgCSharpClass
                   oMain.txtCSCFolder.Text = sOut : oMain.txtCSCFilename.Text = "Tables" : oMain.txtCSCNamespace.Text = "Shop"
                   oMain.txtCSCClassesPrefix.Text = "cs"
                   oMain.btnBuild.PerformClick()
                   ' Only the last dialog is checked; the output files are compiled afterwards to
                   ' show that the code written without the missing table is still valid.
                   Assert.StartsWith("Error: Unable to instantiate a dBase reader object", UI.LastDialog)
               End Sub)
        Out.CompileVB(Path.Combine(sOut, "Classes.vb"))
        Out.CompileCS(Path.Combine(sOut, "Tables.cs"))
    End Sub

    <Fact>
    Public Sub DBIOInsertsUpdatesAndDeletesRowsThroughTheDriver()
        Dim sTables As String = NewFolder("dbio")
        WriteDbf(Path.Combine(sTables, "stock.dbf"), {"ITEM,C,10", "QTY,N,5", "BOUGHT,D,8", "OPEN,L,1"}, {"bolt", "3", "20260105", "T"})
        ' The path is joined with a backslash, the separator C_DBIO_dBase splits on by default, as
        ' the last DBIO test shows.
        Dim oDB As New C_DBIO_dBase(sTables & "\stock.dbf")
        oDB.DatabaseTableName(True) = "stock"
        ' TableNames returns the four field names in file order.
        Assert.Equal({"ITEM", "QTY", "BOUGHT", "OPEN"}, oDB.TableNames)

        Dim oTable As DataTable = ReadTable(sTables, "stock")
        ' The apostrophe in the new value is why the update filter below doubles it inside its SQL
        ' literal.
        oTable.Rows.Add("nut's", 12, New Date(2026, 2, 28), False)
        UI.Run(Sub()
                   ' The insert writes the new row, the update writes row 1 chosen by its filter,
                   ' and the delete removes the first row; none of them shows a dialog, while a
                   ' filter on a field that does not exist fails with exactly one.
                   Assert.True(oDB.InsertRow(oTable))
                   oTable.Rows(1)("QTY") = 40
                   Assert.True(oDB.UpdateRow(oTable, 1, "[ITEM] = 'nut''s'"))
                   Assert.True(oDB.DeleteRow(oTable, "[ITEM] = 'bolt'"))
                   Assert.Equal(0, UI.Dialogs.Count)
                   Assert.False(oDB.DeleteRow(oTable, "[SIZE] = 4"))
                   Assert.Equal(1, UI.Dialogs.Count)
                   Assert.StartsWith("C_DBIO_DBASE: DeleteRow method failed", UI.LastDialog)
               End Sub)

        ' Only the updated row is left, with its changed QTY, its date and its logical value read
        ' back through the driver.
        Dim oRow As DataRow = ReadTable(sTables, "stock").Rows.Cast(Of DataRow).Single
        Assert.Equal({"nut's", "40", "2026-02-28", "False"},
                     {oRow(0), oRow(1), CDate(oRow(2)).ToString("yyyy-MM-dd"), oRow(3)}.Select(Function(v) v.ToString))
        ' A missing file gives an empty list rather than an error.
        Assert.Empty(New C_DBIO_dBase(sTables & "\missing.dbf").TableNames)
    End Sub

    <Fact>
    Public Sub DBIOFillsTheTableAndInsertsItsNewRowsThroughTheCommandBuilder()
        Dim sTables As String = NewFolder("fill")
        WriteDbf(Path.Combine(sTables, "stock.dbf"), {"ITEM,C,10", "QTY,N,5", "BOUGHT,D,8", "OPEN,L,1"}, {"bolt", "3", "20260105", "T"})
        Dim oDB As New C_DBIO_dBase(sTables & "\stock.dbf")
        oDB.DatabaseTableName(True) = "stock"
        UI.Run(Sub()
                   ' ErrorMessage is the assertion message, so a failed fill reports the driver's
                   ' own error.
                   Assert.True(oDB.PopulateDataTable(False), oDB.ErrorMessage)
                   Assert.Equal({"ITEM", "QTY", "BOUGHT", "OPEN"}, oDB.TableColumnNames)
                   oDB.FilledDataTable.Rows.Add("nut", 12, New Date(2026, 2, 28), False)
                   ' UseCommandBuilder returns 1, the one row added to the filled table, and the
                   ' row is then found on disk after the first row.
                   Assert.Equal(1, oDB.UseCommandBuilder())
                   Assert.Equal(0, UI.Dialogs.Count)
               End Sub)
        Assert.Equal({"bolt", "nut"}, ReadTable(sTables, "stock").Rows.Cast(Of DataRow).Select(Function(r) r("ITEM").ToString))

        ' A failed fill returns False; so does a folder the connection string cannot hold.
        oDB.SQLString = "SELECT * FROM [missing]"
        ' A fill from a table that does not exist returns False and keeps the driver's message in
        ' ErrorMessage.
        Assert.False(oDB.PopulateDataTable(False))
        Assert.Contains("could not find the object 'missing'", oDB.ErrorMessage)
        Dim sOdd As String = NewFolder("fill;odd")
        WriteDbf(Path.Combine(sOdd, "stock.dbf"), {"ITEM,C,10"})
        Assert.False(New C_DBIO_dBase(sOdd & "\stock.dbf") With {.SQLString = "SELECT * FROM [stock]"}.PopulateDataTable(False))
    End Sub

    <Fact>
    Public Sub DBIOChecksFilenamesAndSplitsBackslashPaths()
        Dim oDB As New C_DBIO_dBase("\nowhere\orders.dbf")
        ' The folder is everything before the last backslash, without a trailing one, and the file
        ' name is what follows it; a different separator can be passed, as the slash case shows.
        Assert.Equal("\data\shop", oDB.FolderFromPath("\data\shop\orders.dbf"))
        Assert.Equal("orders.dbf", oDB.FilenameFromPath("\data\shop\orders.dbf"))
        Assert.Equal("orders.dbf", oDB.FilenameFromPath("/data/shop/orders.dbf", "/"))
        ' A path ending in a backslash comes back whole as its folder, and a name with no
        ' separator gives an empty file name.
        Assert.Equal("\data\shop\", oDB.FolderFromPath("\data\shop\"))
        Assert.Equal("", oDB.FilenameFromPath("orders.dbf"))
        Assert.True(oDB.ValidFilename("orders.dbf", False))
        UI.Run(Sub()
                   ' With True, each refusal is shown in a dialog: a missing name gives the
                   ' caption and the name given here, and a slash gives the list of characters a
                   ' file name cannot hold.
                   Assert.False(oDB.ValidFilename("", True, "Table file", "Name"))
                   Assert.False(oDB.ValidFilename("a/b.dbf", True))
               End Sub)
        Assert.Equal({"Name: Table file is required", "Error: Filename cannot contain \/:*?""<>|"}, UI.Dialogs)
    End Sub

    ''' <summary>Opens the main window on the dBase tab with the given folder typed in.</summary>
    Private Function ShowDBaseTab(ByVal DBaseFolder As String) As F_MDIMain
        Dim oMain As F_MDIMain = UI.ShowMain()
        ' Only the tab and the folder text are set; nothing connects until a test presses Connect.
        oMain.tabDB.SelectedTab = oMain.tpgdBase
        oMain.txtdBase_DatabaseFolder.Text = DBaseFolder
        Return oMain
    End Function

    Private Shared Function NewFolder(ByVal Name As String) As String
        Dim sFolder As String = Path.Combine(Folder, Name)
        ' The subfolder is deleted with all its content, so each test starts from an empty folder.
        If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>A table read through the driver, named as C_DBIO_dBase's callers name it.</summary>
    Private Shared Function ReadTable(ByVal TablesFolder As String, ByVal Name As String) As DataTable
        Dim oTable As New DataTable(Name)
        ' The driver's Dbq is the folder, and the table is named in brackets by its file name
        ' without the extension.
        Using oAdapter As New OdbcDataAdapter("SELECT * FROM [" & Name & "]", "Driver={Microsoft dBASE Driver (*.dbf)};Dbq=" & TablesFolder)
            oAdapter.Fill(oTable)
        End Using
        Return oTable
    End Function

    ''' <summary>
    ''' Writes a dBase III file. Fields are "NAME,TYPE,LENGTH" (types C, N, D, L); row values are
    ''' given in file form (D as YYYYMMDD, L as T or F).
    ''' </summary>
    Private Shared Sub WriteDbf(ByVal FilePath As String, ByVal Fields() As String, ParamArray Rows()() As String)
        ' Each field splits into its name, type letter and length.
        Dim sField()() As String = Fields.Select(Function(f) f.Split(","c)).ToArray
        Dim oBytes As New List(Of Byte) From {3, 126, 1, 1}
        oBytes.AddRange(BitConverter.GetBytes(Rows.Length))
        ' The header is the 32 bytes written here (4 + 4 + 2 + 2 + 20), 32 bytes per field and the
        ' single closing byte after the fields; for the four stock fields that is 33 + 128 = 161.
        oBytes.AddRange(BitConverter.GetBytes(CShort(33 + 32 * Fields.Length)))
        ' The record length is one lead byte plus the field lengths; for the stock table, 1 + 10 +
        ' 5 + 8 + 1 = 25.
        oBytes.AddRange(BitConverter.GetBytes(CShort(1 + sField.Sum(Function(f) CInt(f(2))))))
        oBytes.AddRange(New Byte(19) {})
        For Each f In sField
            ' Each field entry is 32 bytes: the ASCII name from the start, the type letter at
            ' offset 11, the length at offset 16 and zeros elsewhere.
            Dim bField(31) As Byte
            Encoding.ASCII.GetBytes(f(0)).CopyTo(bField, 0)
            bField(11) = CByte(AscW(f(1)))
            bField(16) = CByte(f(2))
            oBytes.AddRange(bField)
        Next
        oBytes.Add(13)
        For Each sRow In Rows
            ' Each row starts with one byte before its values, the extra byte counted in the
            ' record length.
            oBytes.Add(32)
            For i As Integer = 0 To sRow.Length - 1
                Dim iLength As Integer = CInt(sField(i)(2))
                ' N values are padded on the left so they sit at the right of the field, and all
                ' other types are padded on the right.
                oBytes.AddRange(Encoding.ASCII.GetBytes(If(sField(i)(1) = "N", sRow(i).PadLeft(iLength), sRow(i).PadRight(iLength))))
            Next
        Next
        ' One closing byte follows the last record, and the whole list is written to the file at
        ' once.
        oBytes.Add(26)
        File.WriteAllBytes(FilePath, oBytes.ToArray)
    End Sub

End Class
