''' <summary>
''' C_AppCodes' checks of codes, e-mail addresses, passwords and info tags; its licence calls, which
''' the DNA_INT stand-in always refuses; C_Encrypt with C_Decrypt.
''' </summary>
Public Class AppCodesTests

    ''' <summary>
    ''' The character rule is split over two lines, and WITH_EXTRA appends the comma, at-sign and
    ''' period text that the e-mail and password checks allow.
    ''' </summary>
    Private Const ONLY_BASE As String = "may contain" & vbCrLf & "only 0-9, a-z, A-Z plus dash (-)"
    Private Const WITH_EXTRA As String = ONLY_BASE & "," & vbCrLf & "comma (,), at-sign (@) and period (.)"
    Private ReadOnly moCodes As New C_AppCodes
    ''' <summary>
    ''' One message string is shared by the tests; each check writes its refusal into it through the
    ''' argument, which is why the assertions read it after the call.
    ''' </summary>
    Private msMsg As String = ""

    <Fact>
    Public Sub CodeOKTakesSixteenLettersDigitsOrDashes()
        Assert.True(moCodes.CodeOK("ABCD-efgx-1234-Z", msMsg))
        ' Fourteen characters fail on length before any character is looked at; the next case has
        ' the right length but an at-sign.
        Assert.False(moCodes.CodeOK("ABCD-efgx-1234", msMsg))
        Assert.Equal("The code must be 16 characters", msMsg)
        Assert.False(moCodes.CodeOK("ABCD-efgx-1234@Z", msMsg))
        Assert.Equal("The activation code " & ONLY_BASE, msMsg)
        ' The third argument False changes the message from the activation code to the evaluation
        ' code, and a space is refused just as the at-sign was.
        Assert.False(moCodes.CodeOK("ABCD efgx-1234-Z", msMsg, False))
        Assert.Equal("The evaluation code " & ONLY_BASE, msMsg)
    End Sub

    <Fact>
    Public Sub EmailOKTakesOneAtSignAndADottedDomainOfAllowedCharacters()
        Assert.True(moCodes.EmailOK("max.mustermann@mail.example", msMsg))
        ' With the third argument True an empty address is refused as required.
        Assert.False(moCodes.EmailOK("", msMsg, True))
        Assert.Equal("An email address is required", msMsg)
        ' Fifty letters plus "@mail.example" (13 characters) come to 63, which is over the limit
        ' of 60.
        Assert.False(moCodes.EmailOK(New String("a"c, 50) & "@mail.example", msMsg))
        Assert.Equal("The email address cannot exceed 60 characters", msMsg)
        Assert.False(moCodes.EmailOK("max mustermann@mail.example", msMsg))
        Assert.Equal("The email address " & WITH_EXTRA, msMsg)
        ' Two at-signs, a domain with no period, and no at-sign each fail on format; msMsg is
        ' reset first so each message comes from this loop.
        For Each sEmail As String In {"max@mail@example.org", "max@example", "max.example"}
            msMsg = ""
            Assert.False(moCodes.EmailOK(sEmail, msMsg))
            Assert.Equal("The email address is not formatted correctly", msMsg)
        Next
    End Sub

    <Fact>
    Public Sub PasswordOKTakesOneToSixteenAllowedCharacters()
        Assert.True(moCodes.PasswordOK("x,y@z.1-Q", msMsg))
        ' An empty string and 17 characters fall just outside the range of 1 to 16.
        For Each sPassword As String In {"", New String("p"c, 17)}
            Assert.False(moCodes.PasswordOK(sPassword, msMsg))
            Assert.Equal("The password must be 1-16 characters", msMsg)
        Next
        Assert.False(moCodes.PasswordOK("pass word", msMsg))
        Assert.Equal("The password " & WITH_EXTRA, msMsg)
    End Sub

    <Fact>
    Public Sub CleanInfoTagDropsOtherCharactersAndKeepsAtMost500()
        ' Space, "!" and "#" are dropped, while letters, digits, comma, at-sign, period and dash
        ' are kept in their order.
        Assert.Equal("abcx,@.-9", moCodes.CleanInfoTag("a b!c#x,@.-9"))
        ' 600 characters are cut to the first 500.
        Assert.Equal(New String("t"c, 500), moCodes.CleanInfoTag(New String("t"c, 600)))
        Assert.Equal("", moCodes.CleanInfoTag(""))
    End Sub

    <Fact>
    Public Sub LicenceChecksAreRefusedAndActivationKeepsTheOldCdmFile()
        ' The path is fixed outside the test folders, so the file is written here and deleted in
        ' Finally whatever the assertions do.
        Dim sCDM As String = "/usr/share/DBExpose/DBExpose.CDM"
        Directory.CreateDirectory(Path.GetDirectoryName(sCDM))
        File.WriteAllText(sCDM, "old")
        Try
            UI.Run(Sub()
                       Assert.False(moCodes.ActivationOK())
                       Assert.StartsWith("Error: No licence", UI.LastDialog)
                       ' The dialogs are cleared so that the next LastDialog comes from AppCanRun
                       ' and not from ActivationOK.
                       UI.Dialogs.Clear()
                       Assert.False(moCodes.AppCanRun())
                       Assert.StartsWith("Error: No licence", UI.LastDialog)
                       Assert.False(moCodes.DNAFileValid())
                       Assert.Equal("Error: License validation file DNA.DLL not found" & vbCrLf & vbCrLf & "To fix, try reinstalling DBExpose", UI.LastDialog)
                   End Sub)
            ' The refused activation leaves the old file's content as it was and creates no
            ' DBExpose.oldCDM beside it.
            Assert.Equal("old", File.ReadAllText(sCDM))
            Assert.False(File.Exists("/usr/share/DBExpose/DBExpose.oldCDM"))
            Assert.False(moCodes.AppActivated)
        Finally
            File.Delete(sCDM)
        End Try
    End Sub

    <Fact>
    Public Sub EncryptedTextDecryptsToTheSameText()
        Dim sText As String = "Tables and columns of shop, 2026!"
        Dim oEncrypt As New C_Encrypt(sText)
        ' This 33-character input gives 28 * 3 = 84 encrypted characters, and its plain words do
        ' not show in the result.
        Assert.Equal(28 * 3, oEncrypt.EncryptedText.Length)
        Assert.DoesNotContain("Tables", oEncrypt.EncryptedText)
        Assert.Equal(sText, New C_Decrypt(oEncrypt.EncryptedText).PlainText)
        ' Decrypting from the text form and from the array form both return the original text.
        Assert.Equal(sText, New C_Decrypt(oEncrypt.EncryptedArray).PlainText)
    End Sub

End Class
