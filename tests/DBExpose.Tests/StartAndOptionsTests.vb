''' <summary>
''' The program's start (settings in, settings out) and the Options dialog.
''' </summary>
Public Class StartAndOptionsTests

    <Fact>
    Public Sub MainWindowOpensWithTheSettingsFileAndWritesChangesWhenItCloses()
        ' The folder is created first so the write below does not fail on a machine where the
        ' program has never run.
        Directory.CreateDirectory(Path.GetDirectoryName(SETTINGS_FILE))
        File.WriteAllLines(SETTINGS_FILE, {"WindowTop=20", "WindowLeft=30", "WindowHeight=520", "WindowWidth=800",
                                           "LastDBTabIndex=4", "LastOutputTabIndex=2", "dBaseFolder=/tmp/dbf",
                                           "CSCClassPrefix=cls", "CSCNamespace=Shop", "CSCColumnPrefix=COL_"})

        ' UI.Run runs the form code on its own STA thread and rethrows any assertion failure from
        ' it, so the checks inside count as this test's checks.
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = UI.ShowMain()
                   ' The splash dialog was answered by UI's timer during ShowMain and recorded as
                   ' the only dialog.
                   Assert.Equal(1, UI.Dialogs.Count)   ' the splash screen
                   Assert.Equal(800, oMain.Width)
                   Assert.Equal(520, oMain.Height)
                   Assert.Equal(4, oMain.tabDB.SelectedIndex)
                   Assert.Equal("/tmp/dbf", oMain.txtdBase_DatabaseFolder.Text)
                   Assert.Equal(2, oMain.tabOutput.SelectedIndex)
                   Assert.Equal("cls", oMain.txtCSCClassesPrefix.Text)
                   Assert.Equal("Shop", oMain.txtCSCNamespace.Text)
                   Assert.Equal("COL_", oMain.txtCSCColumnPrefix.Text)

                   ' Changing the tab and width before closing shows that closing writes the
                   ' current state, not the values read at start.
                   oMain.tabDB.SelectedIndex = 3
                   oMain.Width = 760
                   oMain.Close()
               End Sub)

        ' Run has joined its thread by now, so the file already holds what the close wrote.
        Dim sSettings() As String = File.ReadAllLines(SETTINGS_FILE)
        Assert.Contains("LastDBTabIndex=3", sSettings)
        Assert.Contains("WindowWidth=760", sSettings)
        ' A value that was not changed must survive the rewrite.
        Assert.Contains("CSCNamespace=Shop", sSettings)
    End Sub

    <Fact>
    Public Sub OptionsOkSavesTheChangedOptions()
        UseSettingsFile("options-ok.txt")

        UI.Run(Sub()
                   Dim oOptions As New F_Options
                   oOptions.Show()
                   ' Pumping lets the form's load code fill the controls before they are read.
                   UI.Pump()
                   Assert.Equal("Col", oOptions.txtCSColumnPropertyPrefix.Text)
                   oOptions.txtCSColumnPropertyPrefix.Text = "Prop"
                   oOptions.chkMySQL.Checked = True
                   oOptions.chkHidePasswords.Checked = False
                   oOptions.btnOK.PerformClick()
                   Assert.Equal(DialogResult.OK, oOptions.DialogResult)
               End Sub)

        Dim sSettings() As String = File.ReadAllLines(gtApp_INI_Path)
        Assert.Contains("CSColumnPropertyPrefix=Prop", sSettings)
        ' The checked MySQL box is written as 1 and the cleared hide box as 0.
        Assert.Contains("RememberMySQLPassword=1", sSettings)
        Assert.Contains("HidePasswords=0", sSettings)
    End Sub

    <Fact>
    Public Sub OptionsRefuseAnEmptyColumnPropertyPrefixAndSaveNothing()
        UseSettingsFile("options-refused.txt")

        UI.Run(Sub()
                   Dim oOptions As New F_Options
                   oOptions.Show()
                   UI.Pump()
                   oOptions.chkSQL.Checked = True
                   oOptions.txtVBColumnPropertyPrefix.Text = ""
                   oOptions.btnOK.PerformClick()
                   ' UI's watcher records the refusal message and answers it with OK.
                   Assert.Contains("A column property name prefix for Visual Basic classes is required", UI.LastDialog)
                   Assert.True(oOptions.Visible)
               End Sub)

        ' The deleted file stays absent, so a refused OK writes nothing.
        Assert.False(File.Exists(gtApp_INI_Path))
        ' The checked SQL box did not reach the in-memory values either.
        Assert.Equal(CheckState.Unchecked, AppINIValues.RememberSQLPassword)
    End Sub

    ''' <summary>Points the settings at a new file in the temp folder and loads the start values.</summary>
    Private Sub UseSettingsFile(ByVal Name As String)
        gtApp_INI_Path = Path.Combine(Path.GetTempPath, "dbexpose-tests", Name)
        ' Deleting first makes the settings start from the values read when no file exists.
        File.Delete(gtApp_INI_Path)
        AppINIValues.ReadINI()
    End Sub

End Class
