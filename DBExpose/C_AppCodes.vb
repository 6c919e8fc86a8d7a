' Validates user-entered activation or evaluation codes, e-mail addresses, passwords and info tags
' against fixed lengths and character sets, runs the license check through the DNA_INT routines,
' starts the updater and opens help topics. Every file path is built from mtAppCommonPath, which
' SetCommonPath fills only once, so the constructor sets it before ActivationOK, CDMFilePath or
' DisplayHelp read it. ActivationOK wraps AppCanRun with a backup of the .CDM file so that a
' failed check puts the previous file back. The validators report failure by returning False and
' putting the message in the caller's ErrorMsg.
Imports System.IO

Public Class C_AppCodes
    ''' <summary>
    ''' Every activation or evaluation code must have exactly this many characters, as CodeOK
    ''' checks.
    ''' </summary>
    Private mhCodeLength As Short = 16
    Private mhMaxEmailLength As Short = 60
    Private mhMaxInfoTagLength As Short = 500
    ''' <summary>
    ''' Empty until SetCommonPath fills it; once set it ends with a backslash, so file names are
    ''' appended to it directly.
    ''' </summary>
    Private mtAppCommonPath As String = ""
    Private mtAppName As String = "DBExpose"
    Private mtHelpFileName As String = "DBExpose"

    ''' <summary>
    ''' Codes use only this set. strExtraChar adds comma, at-sign and period for e-mails, passwords and
    ''' tags, and CharactersOK detects the wider set by its greater length.
    ''' </summary>
    Private Const strBaseChar As String = "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ-"
    Private Const strExtraChar As String = "," + "@" + "."
    ''' <summary>
    ''' Shared by both structural e-mail failures in EmailOK, the @ count and the missing period.
    ''' </summary>
    Private Const mtEmailError As String = "The email address is not formatted correctly"

    ''' <summary>
    ''' Fixes the common path to the default folder at once, so a later AppCommonPath call with
    ''' another name cannot change it.
    ''' </summary>
    Public Sub New()
        SetCommonPath("")
    End Sub

    Public Function ActivationOK() As Boolean
        Dim bReturn As Boolean = True
        Dim tBasePath As String = mtAppCommonPath + mtAppName
        Dim tOldBakFilePath As String
        Dim tCDMFilePath As String = tBasePath + ".CDM"
        Dim tOldCDMFilePath As String = tBasePath + ".oldCDM"
        tOldBakFilePath = tBasePath + ".BAK"
        ' Any existing .CDM is moved aside as .oldCDM, replacing an older one, so AppCanRun starts
        ' without it and the saved file can be restored.
        If File.Exists(tOldCDMFilePath) Then File.Delete(tOldCDMFilePath)
        If File.Exists(tCDMFilePath) Then File.Move(tCDMFilePath, tOldCDMFilePath)
        ' A failure to delete .BAK is ignored so that it cannot stop activation.
        Try
            File.Delete(tOldBakFilePath)
        Catch ex As Exception
        End Try
        bReturn = AppCanRun()
        ' On failure, whatever .CDM the check left is discarded and the saved one restored; on
        ' success the .CDM is deleted as well, again ignoring errors.
        If bReturn = False Then
            If File.Exists(tCDMFilePath) Then File.Delete(tCDMFilePath)
            If File.Exists(tOldCDMFilePath) Then File.Move(tOldCDMFilePath, tCDMFilePath)
        ElseIf bReturn = True Then
            Try
                File.Delete(tCDMFilePath)
            Catch ex As Exception
            End Try
        End If
        Return bReturn
    End Function


    Public Function AppCanRun() As Boolean
        Dim bReturn As Boolean = False
        Dim tProductKey As String
        Dim hReturnCode As Short
        ' A nonzero result from setting the CDM path counts as an error, and its text from
        ' DNA_Error is shown; zero goes on to validation.
        hReturnCode = DNA_INT.DNA_SetCDMPathName(CDMFilePath)
        If DNA_INT.DNA_SetCDMPathName(CDMFilePath) Then
            M_Common.DisplayError(DNA_INT.DNA_Error(hReturnCode).Trim, "Error", False)
        Else
            tProductKey = ProductKey
            ' A nonzero validation result shows the activation help topic, hides the splash screen
            ' and calls DNA_ProtectionOK; a result of 0 or below passes, 4 fails without a
            ' message, and any other result shows its error text.
            hReturnCode = DNA_INT.DNA_Validate(tProductKey)
            If hReturnCode Then
                ShowHelpTopic("activation")
                F_SplashScreen.Hide()
                hReturnCode = DNA_INT.DNA_ProtectionOK(tProductKey, 2, 1)
                Select Case hReturnCode
                    Case Is <= 0
                    Case 4
                    Case Else : M_Common.DisplayError(DNA_INT.DNA_Error(hReturnCode).Trim, "Error", False)
                End Select
            End If
            ' Success depends only on the last result code. For example, validation returning 0
            ' skips the protection step and returns True, while protection returning 4 returns
            ' False.
            If hReturnCode <= 0 Then
                Return True
            End If
        End If
        Return bReturn
    End Function

    Public Sub CheckForUpdateNow(ByVal AppPath As String)
        ' The updater receives "/checknow" as its argument.
        CheckForUpdate("checknow", AppPath)
    End Sub

    Public Sub CheckForUpdateSilent(ByVal AppPath As String)
        ' The updater receives "/silent" as its argument.
        CheckForUpdate("silent", AppPath)
    End Sub

    ''' <summary>
    ''' Keeps only characters from the base and extra sets, then cuts the result to
    ''' mhMaxInfoTagLength; for example, "a b!c" becomes "abc".
    ''' </summary>
    Public Function CleanInfoTag(ByVal InfoTag As String) As String
        Dim hLen As Short
        Dim tReturn As String = ""
        Dim tChar As String = ""
        Dim tAllowedChars As String
        If InfoTag.Length <= 0 Then Return ""
        tAllowedChars = strBaseChar + strExtraChar
        For hIndex As Integer = 0 To InfoTag.Length - 1
            tChar = InfoTag.Substring(hIndex, 1)
            If tAllowedChars.Contains(tChar) Then
                tReturn += tChar
            End If
        Next
        ' Truncation comes after filtering, so removed characters do not count toward the
        ' 500-character limit.
        hLen = tReturn.Length
        If hLen > mhMaxInfoTagLength Then hLen = mhMaxInfoTagLength
        Return tReturn.Substring(0, hLen)
    End Function


    ''' <summary>
    ''' Length is checked before characters, so a wrong-length code gets only the length message.
    ''' Only the base set is allowed, so codes cannot contain a comma, @ or period.
    ''' </summary>
    Public Function CodeOK(ByVal TestCode As String, ByRef ErrorMsg As String, Optional ByVal IsActivationCode As Boolean = True) As Boolean
        Dim tCodeText As String
        If TestCode.Length <> mhCodeLength Then
            ErrorMsg = "The code must be " + mhCodeLength.ToString + " characters"
        Else
            tCodeText = ""
            ' The label only changes the wording of the message that CharactersOK builds.
            If IsActivationCode = False Then
                tCodeText = "evaluation"
            ElseIf IsActivationCode = True Then
                tCodeText = "activation"
            End If
            tCodeText += " code"
            If CharactersOK(TestCode, tCodeText, strBaseChar, ErrorMsg) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Looks for dna.dll beside the executable and compares its DNA_INT.MD5File result with
    ''' MD5HashCode; a missing file or a mismatch shows the reinstall message and returns False.
    ''' </summary>
    Public Function DNAFileValid() As Boolean
        Dim bReturn As Boolean = False
        Dim tFilePath As String = Application.StartupPath + "\dna.dll"
        If Not File.Exists(tFilePath) Then
            ReinstallMsg("License validation file DNA.DLL not found")
        Else
            Dim tHashCode As String
            tHashCode = DNA_INT.MD5File(tFilePath)
            If Not tHashCode = MD5HashCode Then
                ReinstallMsg("File DNA.DLL is not valid")
            Else
                Return True
            End If
        End If
        Return bReturn
    End Function


    ''' <summary>
    ''' Checks run in order: required but empty, longer than 60, characters, then structure. An
    ''' empty address that is not required passes the character loop but fails the @ split, because
    ''' splitting "" gives one part.
    ''' </summary>
    Public Function EmailOK(ByVal TestEmail As String, ByRef ErrorMsg As String, Optional ByVal EmailRequired As Boolean = False) As Boolean
        If EmailRequired AndAlso TestEmail.Length <= 0 Then
            ErrorMsg = "An email address is required"
        ElseIf TestEmail.Length > mhMaxEmailLength Then
            ErrorMsg = "The email address cannot exceed " + mhMaxEmailLength.ToString + " characters"
        ElseIf CharactersOK(TestEmail, "email address", strBaseChar + strExtraChar, ErrorMsg) Then
            Dim tParts() As String = TestEmail.Split("@"c)
            Dim hCount As Integer = tParts.GetUpperBound(0)
            If hCount <> 1 Then
                ErrorMsg = mtEmailError
            Else
                tParts = tParts(1).Split("."c)
                hCount = tParts.GetUpperBound(0)
                If hCount <= 0 Then
                    ErrorMsg = mtEmailError
                Else
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    Public Function PasswordOK(ByVal TestPassword As String, ByRef ErrorMsg As String) As Boolean
        ' Allows 1 to 16 characters from the wider set; the 16 here is a literal, not
        ' mhCodeLength.
        If TestPassword.Length < 1 OrElse TestPassword.Length > 16 Then
            ErrorMsg = "The password must be 1-16 characters"
        ElseIf CharactersOK(TestPassword, "password", strBaseChar + strExtraChar, ErrorMsg) Then
            Return True
        End If
        Return False
    End Function

    Public Sub ShowHelpTopic(ByVal TopicName As String)
        DisplayHelp(mtHelpFileName, TopicName)
    End Sub

    Public ReadOnly Property AppActivated() As Boolean
        Get
            ' Only the exact EVAL_CODE value "1" counts as not activated; any other value returns
            ' True.
            Dim tEvalCode As String = DNA_INT.DNA_Param("EVAL_CODE")
            If tEvalCode = "1" Then Return False
            Return True
        End Get
    End Property


    ''' <summary>
    ''' The AppName argument takes effect only while the path is still empty; because the
    ''' constructor already set it, this returns the cached path.
    ''' </summary>
    Public ReadOnly Property AppCommonPath(Optional ByVal AppName As String = "") As String
        Get
            SetCommonPath(AppName)
            Return mtAppCommonPath
        End Get
    End Property

    Public ReadOnly Property AppName() As String
        Get
            Dim tReturn As String = mtAppName
            Return tReturn
        End Get
    End Property

    Public ReadOnly Property CDMFilePath() As String
        Get
            ' This is the same path ActivationOK builds for its .CDM backup, so AppCanRun points
            ' DNA_INT at the file that ActivationOK manages.
            Return mtAppCommonPath + mtAppName + ".CDM"
        End Get
    End Property

    Public ReadOnly Property CodeLength() As Short
        Get
            Dim hReturn As Short = mhCodeLength
            Return hReturn
        End Get
    End Property

    Public ReadOnly Property HelpFile() As String
        Get
            Return mtHelpFileName + ".CHM"
        End Get
    End Property

    Public ReadOnly Property MD5HashCode() As String
        Get
            ' DNAFileValid compares the dll hash against this decrypted value.
            Dim oDecrypt As New C_Decrypt
            oDecrypt.EncryptedString = ""
            Return oDecrypt.PlainText
        End Get
    End Property

    Public ReadOnly Property MaxEmailLength() As Short
        Get
            Dim hReturn As Short = mhMaxEmailLength
            Return hReturn
        End Get
    End Property

    Public ReadOnly Property MaxInfoTagLength() As Short
        Get
            Dim hReturn As Short = mhMaxInfoTagLength
            Return hReturn
        End Get
    End Property


    Public ReadOnly Property ProductKey() As String
        Get
            ' Decrypted the same way as MD5HashCode; AppCanRun passes the result to both
            ' validation and the protection check.
            Dim oDecrypt As New C_Decrypt
            oDecrypt.EncryptedString = ""
            Return oDecrypt.PlainText
        End Get
    End Property

    ''' <summary>
    ''' Stops at the first character that is not in CharString and builds a message naming
    ''' StringName. The comma, at-sign and period line is added only when CharString is longer than
    ''' strBaseChar.
    ''' </summary>
    Private Function CharactersOK(ByVal TestString As String, ByVal StringName As String, ByVal CharString As String, ByRef ErrorMsg As String) As Boolean
        Dim sbDisplay As System.Text.StringBuilder
        ' Cleared first so that a passing check leaves no stale message in the caller's variable.
        ErrorMsg = ""
        For hIndex As Integer = 0 To TestString.Length - 1
            If CharString.Contains(TestString.Substring(hIndex, 1)) = False Then
                sbDisplay = New System.Text.StringBuilder()
                With sbDisplay
                    .Append("The " + StringName + " may contain")
                    .Append(vbCrLf)
                    .Append("only 0-9, a-z, A-Z plus dash (-)")
                    If CharString.Length > strBaseChar.Length Then
                        .Append(",")
                        .Append(vbCrLf)
                        .Append("comma (,), at-sign (@) and period (.)")
                    End If
                End With
                ErrorMsg = sbDisplay.ToString
                sbDisplay = Nothing
                ' Exit Function returns the Boolean default, False, with ErrorMsg already set.
                Exit Function
            End If
        Next
        Return True
    End Function


    Private Sub CheckForUpdate(ByVal CheckType As String, ByVal AppPath As String)
        Dim oStrings As New lorvabex.C_Strings
        Dim oProcessStart As New ProcessStartInfo
        With oProcessStart
            ' The executable path is AppPath passed through C_Strings.AddChar with "\", followed
            ' by "DBExpose Update.exe".
            .FileName = oStrings.AddChar(AppPath, "\") + mtAppName + " Update.exe"
            .Arguments = "/" + CheckType
        End With
        oStrings = Nothing
        If File.Exists(oProcessStart.FileName) Then
            ' The process is started without waiting for it; a missing executable shows the
            ' reinstall message instead.
            Process.Start(oProcessStart)
        Else
            ReinstallMsg("Update application not found")
        End If
    End Sub

    Private Sub DisplayHelp(ByVal HelpFilename As String, ByVal TopicName As String)
        ' The .chm is looked for in the common path, not the startup folder, and nothing happens
        ' when it is missing. The topic is TopicName plus .htm, so "activation" opens
        ' activation.htm.
        Dim tFullPath As String = mtAppCommonPath + HelpFilename + ".chm"
        If Not File.Exists(tFullPath) Then Exit Sub
        ' A new Control serves as the parent argument that Help.ShowHelp requires.
        Dim oControl As New Control
        Help.ShowHelp(oControl, tFullPath, HelpNavigator.Topic, TopicName + ".htm")
    End Sub

    Private Sub ReinstallMsg(ByVal ErrMsg As String)
        ' Shows ErrMsg, a blank line and a reinstall hint naming the application through
        ' M_Common.DisplayError.
        Dim oDisplay As New tgs_stringbuilder.C_StringBuilder
        With oDisplay
            .AppendString(ErrMsg)
            .AppendString(vbCrLf)
            .AppendString(vbCrLf)
            .AppendString("To fix, try reinstalling ")
            .AppendString(mtAppName)
            M_Common.DisplayError(.FullText, "Error", False)
        End With
        oDisplay = Nothing
    End Sub

    Private Sub SetCommonPath(Optional ByVal AppName As String = "")
        ' Runs only once: a path that is already set is kept. Otherwise it builds the common
        ' application data folder plus the application name and a trailing backslash, adding the
        ' middle backslash only where it is missing.
        If mtAppCommonPath.Length > 0 Then Exit Sub
        mtAppCommonPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        If mtAppCommonPath.EndsWith("\") = False Then mtAppCommonPath += "\"
        If AppName.Length <= 0 Then
            mtAppCommonPath += "DBExpose"
        Else
            mtAppCommonPath += AppName
        End If
        mtAppCommonPath += "\"
    End Sub
End Class
