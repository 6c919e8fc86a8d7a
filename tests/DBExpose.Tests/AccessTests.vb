Imports torvirix

''' <summary>
''' The Access tab's own code. Mono has no OleDb, so no Access database is opened here.
''' </summary>
Public Class AccessTests

    <Fact>
    Public Sub ConnectChecksThePathFirstAndBrowseCancelKeepsIt()
        ' The settings file is written before the main window opens, so the window comes up on the
        ' Access tab with the saved path already in the box, as the first assertion checks.
        File.WriteAllLines(UI.SETTINGS_FILE, {"LastDBTabIndex=0", "AccessDatabasePath=/tmp/shop.mdb"})
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = UI.ShowMain()
                   ' Each call types a path, presses Connect and returns the text of the last
                   ' dialog, so every refusal below is read from the message it shows.
                   Dim Connect = Function(sPath As String) As String
                                     oMain.txtAccess_DatabasePath.Text = sPath
                                     oMain.btnAccess_Connect.PerformClick()
                                     Return UI.LastDialog
                                 End Function
                   Assert.Equal("/tmp/shop.mdb", oMain.txtAccess_DatabasePath.Text)
                   Assert.Equal("Oops!: A Database Path is required", Connect(""))
                   Assert.Equal("Oops!: The Database Path does not point to an Access database", Connect("/tmp/shop.dbf"))
                   ' The upper-case .MDB extension passes the kind check, so this path is refused
                   ' only for its folder that does not exist; after the three refusals the focus
                   ' is left in the path box.
                   Assert.Equal("Oops!: The Database Path is not a valid path", Connect("/tmp/no-such-folder/Shop.MDB"))
                   Assert.Same(oMain.txtAccess_DatabasePath, oMain.ActiveControl)

                   ' The queued Cancel answers the browse dialog, so the path box must still hold
                   ' the last path typed.
                   UI.Answers.Enqueue(DialogResult.Cancel)
                   oMain.btnAccess_Browse.PerformClick()
                   Assert.StartsWith("Access Database: ", UI.LastDialog)
                   Assert.Equal("/tmp/no-such-folder/Shop.MDB", oMain.txtAccess_DatabasePath.Text)
                   Assert.Equal(5, UI.Dialogs.Count)
                   oMain.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ConnectionStringNamesJetForMdbAndAceForAccdbWithThePassword()
        ' The two files are empty; they only need to exist, since the loop at the end shows that a
        ' missing file gets no connection string.
        Dim sFolder As String = Out.NewFolder("access")
        Directory.CreateDirectory(sFolder)
        Dim sMdb As String = Path.Combine(sFolder, "Shop.MDB")
        Dim sAccdb As String = Path.Combine(sFolder, "shop.accdb")
        File.WriteAllText(sMdb, "")
        File.WriteAllText(sAccdb, "")

        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sMdb & ";", New C_DBIO_Access(sMdb).ConnectionString)
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sMdb & ";Jet OLEDB:Database Password=pw;",
                     New C_DBIO_Access(sMdb, "pw").ConnectionString)
        ' An .accdb without a password gets Persist Security Info=False, while with a password
        ' both providers end in the same Jet password clause.
        Assert.Equal("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sAccdb & ";Persist Security Info=False;",
                     New C_DBIO_Access(sAccdb, "").ConnectionString)
        Assert.Equal("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sAccdb & ";Jet OLEDB:Database Password=pw;",
                     New C_DBIO_Access(sAccdb, "pw").ConnectionString)
        ' Setting DatabasePath on an object that already exists rebuilds the string for the new
        ' extension, so this .accdb object read back after the switch has the Jet form with no ACE
        ' extra.
        Dim oBoth As New C_DBIO_Access(sAccdb, "")
        oBoth.DatabasePath = sMdb
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sMdb & ";", oBoth.ConnectionString)

        ' Neither a missing file nor another kind of file gets a connection string.
        For Each sPath As String In {Path.Combine(sFolder, "none.mdb"), Path.Combine(sFolder, "shop.dbf")}
            Dim oAccess As New C_DBIO_Access(sPath, "pw")
            Assert.False(oAccess.ConnectionReady)
            Assert.Null(oAccess.ConnectionString)
        Next
    End Sub

End Class
