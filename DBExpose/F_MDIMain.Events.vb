' Main window event handlers. When the handle is created, the code builds the shared data folder
' and settings-file paths, loads settings from that file and lets only one instance of the program
' run. Load then applies those settings to tabs, window bounds, panel widths and the print option,
' and FormClosing writes them back through AppINIValues.WriteINI. The remaining handlers pass
' connect, browse and build requests to methods of the same partial class, and dispatch each one
' by the caption of the selected database or output tab.
Imports lorvabex
Imports tgs_stringbuilder
Imports tgs_folders_and_files
Imports belrivio

Partial Public Class F_MDIMain
    Inherits System.Windows.Forms.Form

    Private Sub F_MDIMain_Activated(sender As Object, _
                              e As System.EventArgs) _
                          Handles Me.Activated

        ' Repaints the form at once when it gets focus, without waiting for queued paint messages.
        Me.Refresh()

    End Sub


    ''' <summary>
    ''' Saved bounds only change when the window is closed in the normal state, so a maximized close
    ''' keeps the last normal size for the next start.
    ''' </summary>
    Private Sub F_MDIMain_FormClosing(sender As Object, _
                                e As FormClosingEventArgs) _
                            Handles Me.FormClosing

        'Save current window dimensions and options settings.

        If WindowState = FormWindowState.Maximized Then

            AppINIValues.WindowMaximized = True

        Else
            If WindowState = FormWindowState.Minimized Then

                ' A minimized window reports minimized coordinates, so it is restored first and
                ' its normal bounds are saved.
                WindowState = FormWindowState.Normal
            End If

            AppINIValues.WindowMaximized = False

            AppINIValues.WindowTop = Top
            AppINIValues.WindowLeft = Left
            AppINIValues.WindowHeight = Height
            AppINIValues.WindowWidth = Width

        End If

        AppINIValues.LastDBTabIndex = tabDB.SelectedIndex

        AppINIValues.TablesPanelWidth = pnlTables.Width
        AppINIValues.OutputPanelWidth = pnlOutput.Width

        AppINIValues.Print = chkPrint.CheckState
        AppINIValues.LastOutputTabIndex = tabOutput.SelectedIndex

        ' Every value above is set before this single write, so the settings file is rewritten
        ' once per close.
        AppINIValues.WriteINI()

    End Sub 'Form closing

    Private Sub F_MDIMain_HandleCreated(sender As Object, _
                                  e As System.EventArgs) _
                              Handles Me.HandleCreated

        Dim aoStrBuild As New C_StringBuilder
        Dim aoStr As New C_Strings
        With aoStrBuild
            ' AddChar adds the separator after the common application data folder.
            ' gtApp_Common_Path then ends in "DBExpose\", which later code relies on when it
            ' appends a file name, as the help page does.
            .AppendString(aoStr.AddChar(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "\"))
            .AppendString("DBExpose")
            .AppendString("\")   'Yes, make sure root directory exists
            gtApp_Common_Path = .FullText
            .AppendString("DBExpose.txt")
            gtApp_INI_Path = .FullText
        End With
        aoStrBuild = Nothing
        aoStr = Nothing


        ' Load reads AppINIValues, so the file must be read here. WinForms raises HandleCreated
        ' before Load.
        AppINIValues.ReadINI()

        Dim aoProcess() As Process

        ' The returned list includes this process. An upper bound of 0 means this is the only
        ' instance, so the splash screen is shown. With two instances the bound is 1 and the else
        ' branch runs.
        aoProcess = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName())
        If aoProcess.GetUpperBound(0) <= 0 Then
            Dim aoSplash As F_SplashScreen
            aoSplash = New F_SplashScreen
            With aoSplash
                .ShowDialog(Me)
                .Dispose()
            End With
        Else
            Dim lnUpper As Integer = aoProcess.GetUpperBound(0)
            ' Every instance that has a main window, this one included, is restored from its icon
            ' and brought to the front. End then stops the new instance before Load runs.
            For lnCount As Integer = 0 To lnUpper
                Dim lnWindowHandle As Long

                lnWindowHandle = aoProcess(lnCount).MainWindowHandle().ToInt32()

                If lnWindowHandle <> 0 Then
                    Dim lnLong As Long
                    lnLong = OpenIcon(lnWindowHandle)
                    lnLong = SetForegroundWindow(lnWindowHandle)
                End If
            Next
            End
        End If

    End Sub


    Private Sub F_MDIMain_Load(sender As Object, _
                         e As System.EventArgs) _
                     Handles MyBase.Load

        ' WindowMaximized is compared with a Boolean variable rather than a literal.
        Dim blTrue As Boolean = True    'So compare works!

        ' Each tab index is set before its Configure call, so configuration sees the saved tab.
        tabDB.SelectedIndex = AppINIValues.LastDBTabIndex
        ConfigureDBTab()

        tabOutput.SelectedIndex = AppINIValues.LastOutputTabIndex
        ConfigureOutputTab()

        Dim blTemp As Boolean = AppINIValues.WindowMaximized

        ' Bounds are applied only for a normal window. A maximized window keeps its default bounds
        ' and only changes state.
        If blTemp = False Then

            Top = AppINIValues.WindowTop
            Left = AppINIValues.WindowLeft
            Height = AppINIValues.WindowHeight
            Width = AppINIValues.WindowWidth

        Else
            If blTemp = blTrue Then

                WindowState = FormWindowState.Maximized
            End If

        End If


        ' Setting Height or Width above raises SizeChanged, which resets pnlOutput to
        ' miOutputPanelWidth. The panel widths are assigned after that, so the saved values win.
        ' miOutputPanelWidth is then seeded with the restored width for later SizeChanged events.
        pnlTables.Width = AppINIValues.TablesPanelWidth
        pnlOutput.Width = AppINIValues.OutputPanelWidth
        miOutputPanelWidth = pnlOutput.Width

        chkPrint.CheckState = AppINIValues.Print

    End Sub


    ''' <summary>
    ''' Records the output panel width at the start of a drag and when the splitter moves. Maximizing
    ''' or restoring raises SizeChanged without ResizeBegin, so the last recorded width is reused then.
    ''' </summary>
    Private Sub F_MDIMain_ResizeBegin(sender As Object, _
                                e As System.EventArgs) _
                            Handles Me.ResizeBegin, splRight.SplitterMoved

        'Prevent drawing issue when rows/columns listview is sizeable.

        miOutputPanelWidth = pnlOutput.Width

    End Sub

    ''' <summary>
    ''' Puts back the output panel width recorded by F_MDIMain_ResizeBegin, so resizing the window
    ''' does not change that panel's width.
    ''' </summary>
    Private Sub F_MDIMain_SizeChanged(sender As Object, _
                                e As System.EventArgs) _
                            Handles Me.SizeChanged

        'Prevent drawing issue when rows/columns listview is sizeable.

        pnlOutput.Width = miOutputPanelWidth

    End Sub


    ''' <summary>
    ''' The dialog is modal. Only the database tab is reconfigured on OK, and the dialog is disposed
    ''' whichever way it closes.
    ''' </summary>
    Private Sub mnuFile_Options_Click(sender As Object, _
                                e As System.EventArgs) _
                            Handles mnuFile_Options.Click

        Dim aoOptions As F_Options
        aoOptions = New F_Options

        'Show options, if the user click OK, configure
        'the interface to conform with the user's selection.

        If aoOptions.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ConfigureDBTab()

        End If
        aoOptions.Dispose()

    End Sub

    Private Sub mnuFile_Exit_Click(sender As Object, _
                             e As System.EventArgs) _
                         Handles mnuFile_Exit.Click

        Application.Exit()

    End Sub


    Private Sub mnuHelp_DropDownOpening(sender As Object, _
                                  e As System.EventArgs) _
                              Handles mnuHelp.DropDownOpening

        ' The help page opens modeless, so it stays in OpenForms. With only the main form open the
        ' count is 1 and the item is enabled. A second open form, such as the help page, disables
        ' it, so only one copy can be open from this menu.
        Dim lnCount As Int32

        lnCount = Application.OpenForms().Count()

        If lnCount > 1 Then

            mnuHelp_Page.Enabled = False
        Else

            mnuHelp_Page.Enabled = True
        End If

    End Sub

    Private Sub mnuHelp_Page_Click(sender As Object, _
                             e As System.EventArgs) _
                         Handles mnuHelp_Page.Click

        Dim aoHelpPage As F_Help

        aoHelpPage = New F_Help
        ' The help file name is appended to the common path built in F_MDIMain_HandleCreated.
        aoHelpPage.HelpFile = gtApp_Common_Path & "DBExpose.rtf"
        ' The form is shown modeless with this form as owner and is not disposed here.
        aoHelpPage.Show(Me)

    End Sub

    Private Sub mnuHelp_DBExposeOnline_Click(sender As Object, _
                                       e As System.EventArgs) _
                                   Handles mnuHelp_DBExposeOnline.Click

        ' The form repaints before the external launch so the closed menu does not leave an
        ' unpainted area.
        Me.Refresh()
        OpenWebsite("www.welsatia.example/dbexpose.htm")

    End Sub

    Private Sub mnuHelp_ContactUs_Click(sender As Object, _
                                  e As System.EventArgs) _
                              Handles mnuHelp_ContactUs.Click

        Me.Refresh()
        LaunchSalesEmail()

    End Sub

    Private Sub mnuHelp_CheckForUpdate_Click(sender As Object, _
                                       e As System.EventArgs) _
                                   Handles mnuHelp_CheckForUpdate.Click
        Me.Refresh()
        Dim aoAppCodes As C_AppCodes = New C_AppCodes
        ' The startup folder of the program is passed to the update check.
        aoAppCodes.CheckForUpdateNow(Application.StartupPath)

    End Sub

    Private Sub mnuHelp_About_Click(sender As Object, _
                              e As System.EventArgs) _
                          Handles mnuHelp_About.Click

        Dim aoAbout As F_About

        aoAbout = New F_About
        aoAbout.ShowDialog()
        aoAbout.Dispose()

    End Sub


    Private Sub btnAccess_Browse_Click(sender As Object, _
                                 e As System.EventArgs) _
                             Handles btnAccess_Browse.Click

        AccessBrowse()

    End Sub

    Private Sub btnAccess_Connect_Click(sender As Object, _
                                  e As System.EventArgs) _
                              Handles btnAccess_Connect.Click

        AccessConnect()

    End Sub

    Private Sub btnSQL_Browse_Click(sender As Object, _
                              e As System.EventArgs) _
                          Handles btnSQL_Browse.Click

        SQLBrowse()

    End Sub

    Private Sub btnSQL_Connect_Click(sender As Object, _
                               e As System.EventArgs) _
                           Handles btnSQL_Connect.Click

        SQLConnect()

    End Sub

    Private Sub btnSQLConnStr_Connect_Click(sender As Object, _
                              e As System.EventArgs) _
                          Handles btnSQLConnStr_Connect.Click

        SQLConnStrConnect()

    End Sub

    Private Sub btnMySQL_Connect_Click(sender As Object, _
                                 e As System.EventArgs) _
                             Handles btnMySQL_Connect.Click

        MySQLConnect()

    End Sub

    Private Sub btndBase_Browse_Click(sender As Object, _
                                e As System.EventArgs) _
                            Handles btndBase_Browse.Click

        dBaseBrowse()

    End Sub

    Private Sub btndBase_Connect_Click(sender As Object, _
                                 e As System.EventArgs) _
                             Handles btndBase_Connect.Click

        dBaseConnect()

    End Sub

    Private Sub btnCheckAll_Click(sender As Object, _
                         e As System.EventArgs) _
                     Handles btnCheckAll.Click

        CheckAllTables()

    End Sub

    Private Sub btnUncheck_Click(sender As Object, _
                           e As System.EventArgs) _
                       Handles btnUncheck.Click

        UncheckAllTables()

    End Sub

    Private Sub btnBuild_Click(sender As Object, _
                         e As System.EventArgs) _
                     Handles btnBuild.Click

        Dim lsText As String

        ' The check counts the tables listed, not the tables checked.
        If lvwTables.Items.Count <= 0 Then
            lsText = "At least one table must be listed"
            DisplayOops(lsText, False, "")
            lvwTables.Focus()
            Exit Sub
        End If

        ' The output type is chosen by comparing captions. If the selected page matches none of
        ' the three pages, nothing is built.
        lsText = tabOutput.SelectedTab.Text

        If lsText = tpgVBModule.Text Then
            BuildVBModule()
        ElseIf lsText = tpgVBClass.Text Then
            BuildVBClass()
        ElseIf lsText = tpgCSharpClass.Text Then
            BuildCSharpClass()
        End If


    End Sub

    Private Sub btnCSCBrowse_Click(sender As Object, _
                             e As System.EventArgs) _
                         Handles btnCSCBrowse.Click

        Dim lsClassFolder As String = ""
        Dim aoFFNames As C_Folders_And_Files = New C_Folders_And_Files

        ' The dialog opens at the folder already in the text box. The box is changed only when
        ' BrowseForFolder returns True.
        If aoFFNames.BrowseForFolder(txtCSCFolder.Text, _
                                    "C# Class Folder", _
                                    lsClassFolder, _
                                    True, _
                                    False) Then

            txtCSCFolder.Text = lsClassFolder
        End If

        txtCSCFolder.Focus()

    End Sub

    Private Sub btnVBCBrowse_Click(sender As Object, _
                    e As System.EventArgs) _
                Handles btnVBCBrowse.Click

        Dim lsClassFolder As String = ""
        Dim aoFFNames As C_Folders_And_Files = New C_Folders_And_Files

        ' Same pattern as the C# folder browse, with the result going to the VB class folder box.
        If aoFFNames.BrowseForFolder(txtVBCFolder.Text, _
                                    "VB Class Folder", _
                                    lsClassFolder, _
                                    True, _
                                    False) Then

            txtVBCFolder.Text = lsClassFolder
        End If

        txtVBCFolder.Focus()

    End Sub


    Private Sub btnVBMBrowse_Click(sender As Object, _
              e As System.EventArgs) _
          Handles btnVBMBrowse.Click

        Dim lsClassFolder As String = ""
        Dim aoFFNames As C_Folders_And_Files = New C_Folders_And_Files

        ' Same pattern again, with the result going to the VB module folder box.
        If aoFFNames.BrowseForFolder(txtVBMFolder.Text, _
                                    "VB Module Folder", _
                                    lsClassFolder, _
                                    True, _
                                    False) Then

            txtVBMFolder.Text = lsClassFolder
        End If

        txtVBMFolder.Focus()

    End Sub

    Private Sub cmbMySQL_Databases_SelectedIndexChanged(sender As Object, _
                                                        e As System.EventArgs) _
                                                Handles cmbMySQL_Databases.SelectedIndexChanged

        ' Tables and columns from the previous database are cleared first. If the switch fails,
        ' the controls stay empty and no tables are listed.
        ClearTableControls()

        Try
            ' This throws when there is no selected item or the connection cannot switch, and
            ' either case leaves the handler.
            moMySQL_DBConn.ChangeDatabase(cmbMySQL_Databases.SelectedItem.ToString())
        Catch ex As Exception
            Exit Sub
        End Try

        MySQLListTables()

    End Sub


    Private Sub lvwColumns_SizeChanged(sender As Object, _
                                       e As System.EventArgs) _
                              Handles lvwColumns.SizeChanged
        Dim aoLV As C_Listview = New C_Listview

        ' Column 0 is resized each time the list changes size, so it tracks the list width.
        aoLV.ResizeColumn(lvwColumns, 0)

    End Sub

    Private Sub lvwTables_SelectedIndexChanged(sender As Object, _
                                       e As System.EventArgs) _
                              Handles lvwTables.SelectedIndexChanged

        Dim lsTableName As String

        Try
            ' SelectedIndexChanged is raised when the selection is cleared as well.
            ' SelectedItems(0) then throws, and the handler leaves without touching the columns
            ' list.
            lsTableName = lvwTables.SelectedItems(0).Text
        Catch ex As Exception
            Exit Sub
        End Try

        lvwColumns.Items.Clear()
        ' The hourglass covers the column query. TurnOnArrow restores the cursor afterwards.
        TurnOnHourglass()

        ' The column lister is chosen by the caption of the selected database tab, which must
        ' match the tab that listed the tables. An unmatched caption just leaves the columns list
        ' empty.
        Select Case tabDB.SelectedTab.Text

            Case tpgAccess.Text

                AccessListColumns(lsTableName)

            Case tpgSQL.Text

                SQLListColumns(lsTableName)

            Case tpgSQLConnStr.Text

                SQLConnStrListColumns(lsTableName)

            Case tpgMySQL.Text

                MySQLListColumns(lsTableName)

            Case tpgdBase.Text

                dBaseListColumns(lsTableName)

        End Select

        TurnOnArrow()

    End Sub

    Private Sub picLogo_Click(sender As Object, _
                        e As System.EventArgs) _
                    Handles picLogo.Click

        ' Opens the program's web site when the logo is clicked.
        OpenWebsite("www.welsatia.example")

    End Sub

End Class
