Imports MySql.Data.MySqlClient

''' <summary>
''' Build on the VB Module, VB Class and C# Class tabs, with the MySQL tab listing the out_ tables of
''' dbexpose_work; the written files are read back and compiled.
''' </summary>
Public Class OutputTests

    <Fact>
    Public Sub VbModuleIsWrittenIntoANewFolderCompilesAndItsSettingsAreSaved()
        ' NewFolder removes the folder but does not make it, so the build finds it missing.
        Dim sFolder As String = Out.NewFolder("vbm")
        ' These lines follow the login lines Start writes; LastOutputTabIndex picks which tab
        ' Build uses.
        Out.Start({"LastOutputTabIndex=0", "VBMFilename=Names", "VBMModuleName=DbNames", "VBMFolder=" & sFolder,
                   "VBMTablePrefix=TBL_", "VBMColumnPrefix=COL_", "VBMRegionStatements=1"},
                  Sub(oMain)
                      ' The Friend button is saved as scope index 2 and writes Friend constants.
                      oMain.rdoVBMFriend.Checked = True
                      ' The answer is queued before the click and is taken by the missing-folder
                      ' prompt; Yes makes the build create the folder and go on.
                      UI.Answers.Enqueue(DialogResult.Yes)              ' add the missing folder
                      oMain.btnBuild.PerformClick()
                      ' The folder prompt is the last dialog, so the write itself raised nothing.
                      Assert.StartsWith("Folder path: The Folder path does not exist", UI.LastDialog)
                  End Sub)

        Dim sCode As String = File.ReadAllText(Path.Combine(sFolder, "Names.vb"))
        ' Lines end with LF, and with regions on each table is wrapped in a region named after it,
        ' out_items first.
        Assert.StartsWith("Module DbNames" & vbLf & "#Region "" out_items """, sCode)
        Assert.Contains("    Friend Const TBL_OUT_ORDERS As String = ""out_orders""", sCode)
        Assert.Contains("    Friend Const COL_OUT_ORDERS_SHIP_DATE As String = ""Ship Date""", sCode)
        ' Compiling proves the written module is valid VB.
        Out.CompileVB(Path.Combine(sFolder, "Names.vb"))
        Assert.Contains("VBMScopeIndex=2", Out.Settings)
        Assert.Contains("VBMModuleName=DbNames", Out.Settings)
    End Sub

    <Fact>
    Public Sub VbClassesAreWrittenCompileAndTheClassPrefixIsRemembered()
        Dim sFolder As String = Out.NewFolder("vbc")
        Directory.CreateDirectory(sFolder)
        ' The file name already carries .vb and the folder a trailing backslash, yet the file
        ' lands at folder plus Tables.vb.
        Out.Start({"LastOutputTabIndex=1", "VBMScopeIndex=1", "VBCFilename=Tables.vb", "VBCFolder=" & sFolder & "\"},
                  Sub(oMain)
                      oMain.txtVBCClassesPrefix.Text = "cls"
                      oMain.txtVBCTablePrefix.Text = "T_"
                      oMain.txtVBCColumnPrefix.Text = "C_"
                      oMain.btnBuild.PerformClick()
                      Assert.Equal(1, UI.Dialogs.Count)                 ' the splash screen only
                  End Sub)

        Dim sCode As String = File.ReadAllText(Path.Combine(sFolder, "Tables.vb"))
        ' Class prefix cls plus the table name gives each class name; the file starts with one
        ' Imports line.
        Assert.StartsWith("Imports Microsoft.VisualBasic" & vbLf & "Public Class clsout_items" & vbLf, sCode)
        Assert.Contains("    Private Const C_OUT_ORDERS_SHIP_DATE As String = ""Ship Date""", sCode)
        ' Properties are named Col plus the column with its space replaced.
        Assert.Contains("    Public ReadOnly Property ColShip_Date As String", sCode)
        ' No regions, since region statements were not turned on for this tab.
        Assert.DoesNotContain("#Region", sCode)
        Out.CompileVB(Path.Combine(sFolder, "Tables.vb"))
        Assert.Contains("VBCClassPrefix=cls", Out.Settings)
        Assert.Contains("VBCColumnPrefix=C_", Out.Settings)
    End Sub

    <Fact>
    Public Sub CSharpClassesAreWrittenInTheirNamespaceCompileAndTheSettingsAreSaved()
        Dim sFolder As String = Out.NewFolder("csc")
        Directory.CreateDirectory(sFolder)
        Out.Start({"LastOutputTabIndex=2", "CSCFilename=Tables", "CSCFolder=" & sFolder, "CSCClassPrefix=cls",
                   "CSCTablePrefix=TBL_", "CSCColumnPrefix=col_"},
                  Sub(oMain)
                      ' A namespace with a space is written with an underscore but saved as typed.
                      oMain.txtCSCNamespace.Text = "Shop Names"
                      oMain.btnBuild.PerformClick()
                  End Sub)

        Dim sCode As String = File.ReadAllText(Path.Combine(sFolder, "Tables.cs"))
        Assert.StartsWith("using System;" & vbLf & "namespace Shop_Names" & vbLf & "{" & vbLf & "    class clsout_items", sCode)
        Assert.Contains("        private string col_Ship_Date = ""Ship Date"";", sCode)
        ' Each property returns its private field.
        Assert.Contains("        { get {return col_Ship_Date; } }", sCode)
        Out.CompileCS(Path.Combine(sFolder, "Tables.cs"))
        Assert.Contains("CSCNamespace=Shop Names", Out.Settings)
    End Sub

    <Fact>
    Public Sub AnUntickedTableIsLeftOutOfEveryBuild()
        Dim sFolder As String = Out.NewFolder("ticked")
        Directory.CreateDirectory(sFolder)
        Out.Start({"LastOutputTabIndex=0", "VBMFilename=Names", "VBMModuleName=Names", "VBMFolder=" & sFolder, "VBCFilename=Classes",
                   "VBCFolder=" & sFolder, "CSCFilename=Classes", "CSCFolder=" & sFolder, "CSCNamespace=Shop"},
                  Sub(oMain)
                      ' Unticking a table must keep it out of all three outputs.
                      oMain.lvwTables.FindItemWithText("out_lines").Checked = False
                      ' Builds each output tab in turn with the same table list.
                      For iTab As Integer = 0 To 2
                          oMain.tabOutput.SelectedIndex = iTab
                          oMain.btnBuild.PerformClick()
                      Next
                  End Sub)
        For Each sFile As String In {"Names.vb", "Classes.vb", "Classes.cs"}
            Dim sCode As String = File.ReadAllText(Path.Combine(sFolder, sFile))
            Assert.Contains("out_orders", sCode)
            Assert.DoesNotContain("out_lines", sCode)
        Next
    End Sub

    <Fact>
    Public Sub ATableThatCannotBeReadIsLeftOutAndTheClassesStillCompile()
        Dim sFolder As String = Out.NewFolder("unread")
        Directory.CreateDirectory(sFolder)
        ' Region statements on the VB class tab check the regions still compile when a table is
        ' missing.
        Out.Start({"LastOutputTabIndex=1", "VBCFilename=Classes", "VBCFolder=" & sFolder, "VBCRegionStatements=1",
                   "CSCFilename=Classes", "CSCFolder=" & sFolder, "CSCNamespace=Shop", "CSCClassPrefix=cls"},
                  Sub(oMain)
                      ' Dropping out_lines after the list was filled leaves it ticked but
                      ' unreadable.
                      Using oConnection As New MySqlConnection("Server=127.0.0.1;Database=dbexpose_work;User ID=dbexpose;Password=dbexpose")
                          oConnection.Open()
                          Call New MySqlCommand("DROP TABLE out_lines", oConnection).ExecuteNonQuery()
                      End Using
                      oMain.btnBuild.PerformClick()
                      oMain.tabOutput.SelectedIndex = 2
                      oMain.btnBuild.PerformClick()
                      ' Each of the two builds reports the failed read once, then goes on without
                      ' that table.
                      Assert.Equal(2, UI.Dialogs.Where(Function(d) d.Contains("PopulateDataTable method failed")).Count)
                  End Sub)
        ' Both files compile, so the unread table left no partial code behind.
        Out.CompileVB(Path.Combine(sFolder, "Classes.vb"))
        Out.CompileCS(Path.Combine(sFolder, "Classes.cs"))
    End Sub

    <Fact>
    Public Sub NamesAreCheckedBeforeAnythingIsWritten()
        Dim sFolder As String = Out.NewFolder("names")
        Directory.CreateDirectory(sFolder)
        ' Only the folders are set; names are typed per check through Build.
        Out.Start({"LastOutputTabIndex=0", "VBMFolder=" & sFolder, "CSCFolder=" & sFolder},
                  Sub(oMain)
                      ' Sets a name, clicks Build and returns the dialog it raised.
                      Dim Build = Function(oName As TextBox, sName As String) As String
                                      oName.Text = sName
                                      oMain.btnBuild.PerformClick()
                                      Return UI.LastDialog
                                  End Function
                      oMain.txtVBMModuleName.Text = "Names"
                      Assert.Equal("Name Error: A name for file name is required", Build(oMain.txtVBMFilename, ""))
                      Assert.Equal("Name Error: A name for file name cannot contain /?:&\*""<>|#%", Build(oMain.txtVBMFilename, "a#b"))
                      ' Reserved device names are refused in any case, so "con" counts.
                      Assert.Equal("Name Error: A name for file name cannot be reserved words CON, AUX, PRN, NUL, COM1 to COM9 or LPT1 to LPT9", Build(oMain.txtVBMFilename, "con"))
                      oMain.txtVBMFilename.Text = "Names"
                      ' The module name is refused as . or .. too.
                      Assert.Equal("Name Error: A name for module name cannot be . or ..", Build(oMain.txtVBMModuleName, ".."))
                      oMain.tabOutput.SelectedIndex = 2
                      oMain.txtCSCFilename.Text = "Tables"
                      ' On the C# tab the namespace is checked for forbidden characters, then for
                      ' being empty.
                      Assert.Equal("Name Error: A namespace name cannot contain /?:&\*""<>|#%", Build(oMain.txtCSCNamespace, "Shop:Names"))
                      Assert.Equal("Name Error: A namespace name is required", Build(oMain.txtCSCNamespace, ""))
                      ' Focus moves to the box whose name was refused.
                      Assert.Same(oMain.txtCSCNamespace, oMain.ActiveControl)
                  End Sub)
        ' No refused build wrote a file.
        Assert.Empty(Directory.GetFiles(sFolder))
    End Sub

    <Fact>
    Public Sub AnEmptyFolderIsRefusedAndADeclinedNewFolderIsNotMade()
        Dim sFolder As String = Out.NewFolder("declined")
        ' No folder setting, so the first click meets an empty folder.
        Out.Start({"LastOutputTabIndex=1", "VBCFilename=Tables"},
                  Sub(oMain)
                      oMain.btnBuild.PerformClick()
                      Assert.Equal("Oops!: A Folder is required", UI.LastDialog)
                      oMain.txtVBCFolder.Text = sFolder
                      ' No to the new-folder prompt stops the build with focus on the folder box.
                      UI.Answers.Enqueue(DialogResult.No)
                      oMain.btnBuild.PerformClick()
                      Assert.StartsWith("Folder path: ", UI.LastDialog)
                      Assert.Same(oMain.txtVBCFolder, oMain.ActiveControl)
                  End Sub)
        Assert.False(Directory.Exists(sFolder))
        ' Assert.Contains matches whole lines, so the declined folder was not saved and the
        ' setting stays empty.
        Assert.Contains("VBCFolder=", Out.Settings)
    End Sub

    <Fact>
    Public Sub AnExistingFileIsOverwrittenOnlyAfterYes()
        Dim sFolder As String = Out.NewFolder("overwrite")
        Dim sFile As String = Path.Combine(sFolder, "Tables.cs")
        Directory.CreateDirectory(sFolder)
        File.WriteAllText(sFile, "kept")
        Out.Start({"LastOutputTabIndex=2", "CSCFilename=Tables.cs", "CSCFolder=" & sFolder, "CSCNamespace=Shop"},
                  Sub(oMain)
                      ' No keeps the old file untouched.
                      UI.Answers.Enqueue(DialogResult.No)
                      oMain.btnBuild.PerformClick()
                      ' The message joins folder and file name with a backslash.
                      Assert.Equal("Name for File: The file " & sFolder & "\Tables.cs already exists" & vbCrLf & vbCrLf & "OK to overwrite?", UI.LastDialog)
                      Assert.Equal("kept", File.ReadAllText(sFile))
                      UI.Answers.Enqueue(DialogResult.Yes)
                      ' Yes replaces the file with the built code.
                      oMain.btnBuild.PerformClick()
                  End Sub)
        Assert.StartsWith("using System;", File.ReadAllText(sFile))
    End Sub

    <Fact>
    Public Sub BrowseButtonsOpenTheFolderDialogAndCheckButtonsSetEveryTable()
        Dim sFolder As String = Out.NewFolder("browse")
        Directory.CreateDirectory(sFolder)
        Out.Start({"LastOutputTabIndex=0", "VBMFolder=" & sFolder, "VBCFolder=" & sFolder, "CSCFolder=" & sFolder},
                  Sub(oMain)
                      ' Returns the folder box's text and the dialog's description.
                      Dim Browse = Function(oButton As Button, oFolder As TextBox, oAnswer As DialogResult) As String
                                       ' The queued answer is what the folder dialog returns;
                                       ' Cancel leaves the folder box unchanged.
                                       UI.Answers.Enqueue(oAnswer)
                                       oButton.PerformClick()
                                       ' The dialog text's part from its last double space onward
                                       ' is its description.
                                       Return oFolder.Text & UI.LastDialog.Substring(UI.LastDialog.LastIndexOf("  "))
                                   End Function
                      Assert.Equal(sFolder & "  VB Module Folder", Browse(oMain.btnVBMBrowse, oMain.txtVBMFolder, DialogResult.Cancel))
                      oMain.tabOutput.SelectedIndex = 1
                      Assert.Equal(sFolder & "  VB Class Folder", Browse(oMain.btnVBCBrowse, oMain.txtVBCFolder, DialogResult.Cancel))
                      oMain.tabOutput.SelectedIndex = 2
                      ' OnDialog runs on the open dialog before the queued answer closes it, so a
                      ' node can be chosen first.
                      UI.OnDialog = Sub(oDialog)
                                        Dim oTree As TreeView = oDialog.Controls.OfType(Of TreeView).Single
                                        oTree.SelectedNode = oTree.Nodes(0).Nodes(0)    ' Desktop > Personal, the home folder
                                    End Sub
                      ' OK copies the selected folder into the box.
                      Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "  C# Class Folder", Browse(oMain.btnCSCBrowse, oMain.txtCSCFolder, DialogResult.OK))
                      Assert.Equal(4, UI.Dialogs.Count)                 ' the splash screen, then 3 folder dialogs

                      oMain.btnUncheck.PerformClick()
                      ' Uncheck clears every table, and check all ticks every table again.
                      Assert.True(oMain.lvwTables.Items.Cast(Of ListViewItem).All(Function(i) Not i.Checked))
                      oMain.btnCheckAll.PerformClick()
                      Assert.True(oMain.lvwTables.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
                  End Sub)
    End Sub

End Class

''' <summary>
''' Starts the main window on the MySQL tab with dbexpose_work's out_ tables listed, and compiles what
''' it writes.
''' </summary>
Friend Module Out

    ''' <summary>A folder of its own under the temp folder, not yet there.</summary>
    Friend Function NewFolder(ByVal Name As String) As String
        ' Each test gets its own folder under dbexpose-out; leftovers from an earlier run are
        ' removed, but the folder is not made.
        Dim sFolder As String = Path.Combine(Path.GetTempPath, "dbexpose-out", Name)
        If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
        Return sFolder
    End Function

    ''' <summary>
    ''' Read after Start returns, once the window has closed.
    ''' </summary>
    Friend Function Settings() As String()
        Return File.ReadAllLines(SETTINGS_FILE)
    End Function

    ''' <summary>
    ''' Makes the out_ tables, writes the settings file, opens the main window, connects on the MySQL
    ''' tab, lists dbexpose_work (only its out_ tables: other tests' tables come and go) and runs Work.
    ''' </summary>
    Friend Sub Start(ByVal SettingLines() As String, ByVal Work As Action(Of F_MDIMain))
        ' CREATE TABLE IF NOT EXISTS keeps the tables between tests and brings back out_lines
        ' after a test that drops it; the three statements go in one command.
        Using oConnection As New MySqlConnection("Server=127.0.0.1;Database=dbexpose_work;User ID=dbexpose;Password=dbexpose")
            oConnection.Open()
            Call New MySqlCommand("CREATE TABLE IF NOT EXISTS out_orders (id INT PRIMARY KEY, `Ship Date` DATE, customer VARCHAR(40));" &
                                  "CREATE TABLE IF NOT EXISTS out_items (id INT PRIMARY KEY, `Unit Price` DECIMAL(8,2));" &
                                  "CREATE TABLE IF NOT EXISTS out_lines (id INT PRIMARY KEY, order_id INT, item_id INT, qty INT, `Line Note` TEXT)",
                                  oConnection).ExecuteNonQuery()
        End Using
        Directory.CreateDirectory(Path.GetDirectoryName(SETTINGS_FILE))
        ' The login lines come first and the test's lines follow; remembering the password lets
        ' the saved login connect without typing.
        File.WriteAllLines(SETTINGS_FILE, {"LastDBTabIndex=3", "MySQLServer=127.0.0.1", "MySQLUserID=dbexpose",
                                           "MySQLPassword=dbexpose", "RememberMySQLPassword=1"}.Concat(SettingLines))
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = UI.ShowMain()
                   ' Connects with the server, user and password read from the settings file.
                   oMain.btnMySQL_Connect.PerformClick()
                   oMain.cmbMySQL_Databases.SelectedItem = "dbexpose_work"
                   ' ToList copies the matches first, since removing items while enumerating the
                   ' live collection would fail.
                   For Each oItem As ListViewItem In oMain.lvwTables.Items.Cast(Of ListViewItem).Where(Function(i) Not i.Text.StartsWith("out_")).ToList
                       oMain.lvwTables.Items.Remove(oItem)
                   Next
                   Assert.Equal({"out_items", "out_lines", "out_orders"}, UI.Texts(oMain.lvwTables))
                   Work(oMain)
                   ' Closing ends the run; callers read the settings file only after Start
                   ' returns.
                   oMain.Close()
               End Sub)
    End Sub

    ''' <summary>Compiles a VB file into a library with the .NET SDK's vbc against Mono's libraries.</summary>
    Friend Sub CompileVB(ByVal FilePath As String)
        ' The last line of dotnet --list-sdks is used: a version, a space, then the SDK folder in
        ' brackets.
        Dim sSdk As String = Run("dotnet", "--list-sdks").Trim.Split(ControlChars.Lf).Last    ' "10.0.401 [/usr/share/dotnet/sdk]"
        ' The folder comes from inside the brackets and the version from before the space, then
        ' Roslyn/bincore/vbc.dll under them.
        Dim sVbc As String = Path.Combine(sSdk.Split("["c)(1).TrimEnd("]"c), sSdk.Split(" "c)(0), "Roslyn", "bincore", "vbc.dll")
        ' -sdkpath points vbc at the folder of the assembly holding Object; the library is written
        ' beside the source with a .dll extension.
        Run("dotnet", sVbc & " -nologo -t:library -sdkpath:" & Path.GetDirectoryName(GetType(Object).Assembly.Location) &
                   " -out:" & Path.ChangeExtension(FilePath, ".dll") & " " & FilePath)
    End Sub

    ''' <summary>Compiles a C# file into a library with Mono's mcs.</summary>
    Friend Sub CompileCS(ByVal FilePath As String)
        ' The library is written beside the source with a .dll extension.
        Run("mcs", "-t:library -out:" & Path.ChangeExtension(FilePath, ".dll") & " " & FilePath)
    End Sub

    ''' <summary>Runs a program and returns its output; the test fails when it ends with other than 0.</summary>
    Friend Function Run(ByVal Program As String, ByVal Arguments As String) As String
        ' UseShellExecute must be False for standard output to be redirected.
        Using oProcess As Process = Process.Start(New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Output is read to its end before waiting, so a full pipe cannot stall the child.
            Dim sOutput As String = oProcess.StandardOutput.ReadToEnd
            oProcess.WaitForExit()
            ' The failure message carries the command and its output.
            Assert.True(oProcess.ExitCode = 0, Program & " " & Arguments & vbLf & sOutput)
            Return sOutput
        End Using
    End Function

End Module
