Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The Help menu (page, online, contact, update, about), the logo, About's links and
''' C_StartProcess. A fake xdg-open first on PATH writes what the desktop is handed to msArgsFile.
''' </summary>
Public Class HelpAndLinksTests
    Implements IDisposable

    Private Const NO_RESPONSE As String = "No Response: No response from website "
    Private ReadOnly msPath As String = Environment.GetEnvironmentVariable("PATH")
    ''' <summary>
    ''' A fresh GUID keeps each instance's fake folder apart, and xUnit builds a new instance of the
    ''' class for every test.
    ''' </summary>
    Private ReadOnly msFakeFolder As String = Path.Combine(Path.GetTempPath, "dbexpose-xdg-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The fake xdg-open appends one line to this file per call; HandedToDesktop waits on and
    ''' returns those lines.
    ''' </summary>
    Private ReadOnly msArgsFile As String = Path.Combine(msFakeFolder, "args")
    Private ReadOnly moInfo As New ApplicationServices.AssemblyInfo(GetType(F_MDIMain).Assembly)

    ''' <summary>
    ''' Runs before each test: writes a shell script named xdg-open, makes it executable, then puts
    ''' its folder first on PATH so a launch of xdg-open by name finds the script before any real
    ''' one.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(msFakeFolder)
        Dim sScript As String = Path.Combine(msFakeFolder, "xdg-open")
        ' The script echoes all its arguments, joined by spaces, as one line and appends with >>
        ' so several calls pile up; the args path is quoted in case the temp folder holds spaces.
        File.WriteAllText(sScript, "#!/bin/sh" & vbLf & "echo ""$*"" >> """ & msArgsFile & """" & vbLf)
        ' Waiting for chmod matters: without it a test could try to run the script before it is
        ' executable.
        Process.Start("chmod", "+x """ & sScript & """").WaitForExit()
        ' Only this process's environment changes, and children started later inherit it, which is
        ' how the program's launch of xdg-open reaches the script.
        Environment.SetEnvironmentVariable("PATH", msFakeFolder & ":" & msPath)
    End Sub

    ''' <summary>
    ''' Puts PATH back to the value read before the constructor ran, then removes the fake folder
    ''' together with its args file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", msPath)
        Directory.Delete(msFakeFolder, True)
    End Sub

    <Fact>
    Public Sub HelpPageShowsTheHelpFileOrSaysItIsMissingAndEscapeOrTheClosePictureClosesIt()
        ' Covers both branches of the help page: the real file shown, then the not-found text once
        ' the common path points at a folder that is never created.
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = UI.ShowMain()
                   oMain.mnuHelp_Page.PerformClick()
                   ' Single also fails if more than one help form is open.
                   Dim oHelp As F_Help = Application.OpenForms.OfType(Of F_Help).Single
                   Assert.StartsWith("DBExpose Help", oHelp.rtbText.Text)
                   Assert.Contains("Click Build.", oHelp.rtbText.Text)
                   ' Raise calls the protected OnKeyDown directly, since there is no PerformClick
                   ' for keys; Escape must dispose the form.
                   Raise(oHelp, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                   Assert.True(oHelp.IsDisposed)

                   gtApp_Common_Path = Path.GetTempPath & "dbexpose-no-help/"
                   oMain.mnuHelp_Page.PerformClick()
                   ' Single here also proves the first help form left OpenForms when it was
                   ' disposed.
                   oHelp = Application.OpenForms.OfType(Of F_Help).Single
                   Assert.Equal("Help file not found", oHelp.rtbText.Text)
                   ' The close picture is the second way out, raised through its OnClick.
                   Raise(oHelp.picClose, "OnClick", EventArgs.Empty)
                   Assert.True(oHelp.IsDisposed)
                   oMain.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckForUpdateStartsTheUpdaterBesideTheProgramWithCheckNowOrSaysItIsMissing()
        ' The menu looks beside the running program, here the test runner, where there is none.
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = UI.ShowMain()
                   ' No updater sits beside the test runner, so the menu shows the missing-updater
                   ' error and starts nothing.
                   oMain.mnuHelp_CheckForUpdate.PerformClick()
                   Assert.Equal("Error: Update application not found" & vbCrLf & vbCrLf & "To fix, try reinstalling DBExpose", UI.LastDialog)
                   oMain.Close()
               End Sub)

        ' Called directly with the program assembly's folder so this half checks that the updater
        ' is started with /checknow.
        Call New C_AppCodes().CheckForUpdateNow(Path.GetDirectoryName(GetType(F_MDIMain).Assembly.Location))
        Dim iPid As Integer = 0
        ' Polls up to 200 rounds of 50 ms, about 10 s, since the updater is a separate process
        ' that may appear only after the call returns.
        For i As Integer = 1 To 200
            For Each sProc As String In Directory.GetDirectories("/proc")
                Dim sCommand As String = ""
                ' A process can end between listing /proc and reading its cmdline, so read errors
                ' are swallowed and leave the command empty.
                Try : sCommand = File.ReadAllText(sProc & "/cmdline") : Catch ex As Exception : End Try
                ' /proc cmdline holds the arguments separated by NUL characters, so the program
                ' name, a NUL and /checknow together match however the updater was started.
                If sCommand.Contains("DBExpose Update.exe" & vbNullChar & "/checknow") Then iPid = CInt(Path.GetFileName(sProc))
            Next
            If iPid > 0 Then Exit For
            Thread.Sleep(50)
        Next
        Assert.NotEqual(0, iPid)
        ' The updater is killed so it does not outlive the test.
        Process.GetProcessById(iPid).Kill()
    End Sub

    <Fact>
    Public Sub OnlineAndTheLogoWarnWithoutTheSiteAndContactUsHandsTheMailtoToTheDesktop()
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = UI.ShowMain()
                   oMain.mnuHelp_DBExposeOnline.PerformClick()
                   ' Nothing answers at the program's site here, so the menu shows the no-response
                   ' dialog with its connection hint.
                   Assert.Equal(NO_RESPONSE & "http://www.welsatia.example/dbexpose.htm" & vbCrLf & vbCrLf & "(Are you connected to the Internet?!?)", UI.LastDialog)
                   Raise(oMain.picLogo, "OnClick", EventArgs.Empty)
                   ' The logo probes a site too; StartsWith pins only the message and URL line.
                   Assert.StartsWith(NO_RESPONSE & "http://www.welsatia.example" & vbCrLf, UI.LastDialog)
                   ' Contact us probes nothing: its mailto goes straight to the desktop, as the
                   ' single line read below shows.
                   oMain.mnuHelp_ContactUs.PerformClick()
                   oMain.Close()
               End Sub)
        ' Read after UI.Run, once the window has closed; HandedToDesktop(1) waits for one xdg-open
        ' call.
        Assert.Equal({"mailto:sales@vendor.example?Subject=" & moInfo.Title & " (" & moInfo.Version.ToString & ")"}, HandedToDesktop(1))
    End Sub

    <Fact>
    Public Sub AboutShowsProductVersionAndCopyrightAndItsLinksGoToTheDesktop()
        ' A local site is started so the web-site link has something that answers, unlike the site
        ' behind the picture.
        Dim oSite As TcpListener = StartSite()
        ' IPEndPoint.ToString gives address:port, which becomes the link text and so the URL's
        ' host.
        Dim sSite As String = CType(oSite.LocalEndpoint, IPEndPoint).ToString
        UI.Run(Sub()
                   Dim oMain As F_MDIMain = UI.ShowMain()
                   oMain.mnuHelp_About.PerformClick()
                   ' About from the menu is a message dialog; the F_About form below is a separate
                   ' window tested on its own.
                   Assert.Contains(moInfo.Title & " (" & moInfo.Version.ToString & ")", UI.LastDialog)
                   Assert.Contains(moInfo.Copyright & " All rights reserved.", UI.LastDialog)
                   oMain.Close()

                   Dim oAbout As New F_About
                   oAbout.Show()
                   ' The picture's site does not answer, so only the warning appears and nothing
                   ' reaches the desktop.
                   Raise(oAbout.pic2GS, "OnClick", EventArgs.Empty)
                   Assert.StartsWith(NO_RESPONSE & "http://www.vendor.example" & vbCrLf, UI.LastDialog)
                   ' Setting the link text points the web-site link at the local server; the
                   ' expected URL below shows /dbexpose.htm is added to it.
                   oAbout.lnkWebSite.Text = sSite
                   Raise(oAbout.lnkWebSite, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(oAbout.lnkWebSite.Links(0)))
                   Raise(oAbout.lnkTechSupport, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(oAbout.lnkTechSupport.Links(0)))
                   Raise(oAbout, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                   Assert.True(oAbout.IsDisposed)
               End Sub)
        ' Stopping the listener makes its blocked AcceptTcpClient throw, and the thread's catch
        ' lets it end.
        oSite.Stop()
        Assert.Equal({"http://" & sSite & "/dbexpose.htm",
                      "mailto:techsupport@vendor.example?Subject=" & moInfo.Title & " (" & moInfo.Version.ToString & ")"}, HandedToDesktop(2).OrderBy(Function(s) s))    ' two processes: either may write first
    End Sub

    <Fact>
    Public Sub StartProcessStartsAProgramAndReportsAMissingOne()
        UI.Run(Sub()
                   Dim oLaunch As New tgs_launch.C_StartProcess
                   ' /bin/true exists and exits at once, so StartProcess returns True and shows no
                   ' dialog.
                   Assert.True(oLaunch.StartProcess("/bin/true"))
                   Assert.Empty(UI.Dialogs)
                   ' A missing program makes it return False and report both the path and the
                   ' system's file-not-found message.
                   Assert.False(oLaunch.StartProcess("/no/such/program"))
                   Assert.Equal("Error: Unable to start process /no/such/program" & vbCrLf & vbCrLf & "Error: Cannot find the specified file", UI.LastDialog)
               End Sub)
    End Sub

    <Fact>
    Public Sub WebSiteIsAvailableAnswersForAListeningSiteAndWarnsWhereNothingListens()
        Dim oSite As TcpListener = StartSite()
        Dim sSite As String = "http://" & CType(oSite.LocalEndpoint, IPEndPoint).ToString & "/"
        ' Started only to get a port the system had free, then stopped, so nothing listens at that
        ' address.
        Dim oFree As TcpListener = StartSite()
        Dim sNobody As String = "http://" & CType(oFree.LocalEndpoint, IPEndPoint).ToString & "/"
        oFree.Stop()
        UI.Run(Sub()
                   Dim oLaunch As New tgs_launch.C_StartProcess
                   ' A response left open holds one of the two connections to a host: the third check would hang.
                   For i As Integer = 1 To 3
                       Assert.True(oLaunch.WebSiteIsAvailable(sSite))
                   Next
                   ' Passing False still returns False but shows no dialog.
                   Assert.False(oLaunch.WebSiteIsAvailable(sNobody, False))
                   Assert.Empty(UI.Dialogs)
                   ' With the default argument the same failure also shows the no-response dialog.
                   Assert.False(oLaunch.WebSiteIsAvailable(sNobody))
                   Assert.Equal(NO_RESPONSE & sNobody & vbCrLf & vbCrLf & "(Are you connected to the Internet?!?)", UI.LastDialog)
               End Sub)
        oSite.Stop()
    End Sub

    ''' <summary>Calls a control's protected On... method, as a click, key or link click would.</summary>
    Private Sub Raise(ByVal oControl As Control, ByVal sMethod As String, ByVal oArgs As EventArgs)
        ' Finds the overload by name and the argument's runtime type, so the args must be exactly
        ' the type the On... method takes, such as KeyEventArgs for OnKeyDown.
        oControl.GetType.GetMethod(sMethod, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {oArgs.GetType}, Nothing).Invoke(oControl, {oArgs})
    End Sub

    ''' <summary>What the fake xdg-open was handed, once it has been called Count times (5 s at most).</summary>
    Private Function HandedToDesktop(ByVal Count As Integer) As String()
        ' Polls up to 100 times at 50 ms, 5 s, because xdg-open runs as its own process and may
        ' write after the program's call has returned.
        For i As Integer = 1 To 100
            If File.Exists(msArgsFile) AndAlso File.ReadAllLines(msArgsFile).Length >= Count Then Exit For
            Thread.Sleep(50)
        Next
        ' Returns whatever is there after the wait, possibly fewer lines than asked, so the
        ' caller's Assert.Equal shows the shortfall; with no file it returns an empty array.
        Return If(File.Exists(msArgsFile), File.ReadAllLines(msArgsFile), {})
    End Function

    ''' <summary>A web site on 127.0.0.1 that answers every request with 200 OK until stopped.</summary>
    Private Function StartSite() As TcpListener
        ' Port 0 lets the system pick a free port, read back through LocalEndpoint.
        Dim oSite As New TcpListener(IPAddress.Loopback, 0)
        oSite.Start()
        Dim oThread As New Thread(
            Sub()
                ' Content-Length 2 matches the "ok" body, and Connection: close tells the client
                ' the socket closes after this one reply.
                Dim bReply() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 2" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & "ok")
                Try
                    Do
                        Using oClient As TcpClient = oSite.AcceptTcpClient()
                            ' One read of up to 4096 bytes takes the request, which is ignored:
                            ' the same reply goes out for any method or path.
                            oClient.GetStream().Read(New Byte(4095) {}, 0, 4096)
                            oClient.GetStream().Write(bReply, 0, bReply.Length)
                        End Using
                    Loop
                Catch ex As Exception
                End Try
            End Sub) With {.IsBackground = True}
        oThread.Start()
        Return oSite
    End Function

End Class
