' Text utilities. They cover path-style suffixing, digit filtering, case-insensitive character
' counting, prefix and suffix stripping, substring replacement and splitting, and swapping quotes,
' commas and line breaks for control-character markers and back. ReplaceString sends
' multi-character targets through SplitMultiple, and SplitMultiple grows its result through
' AddStringToArray. ConvertMarkupChar chains ReplaceString calls. The marker pairs are meant to be
' used together: RemoveQuotes with ReinsertQuotes, and RemoveSpecialChar with ReinsertSpecialChar.
Imports tgs_stringbuilder

Public Class C_Strings
    'Convenient Constants
    Private Const strDOUBLE_QUOTES As String = """"
    Private Const strCOMMA As String = ","

    Public Function AddChar(ByVal InString As String, Optional ByVal AppendChar As String = "\") As String
        ' Makes the suffix idempotent: with the default backslash, "C:\dir" gains one "\" but
        ' "C:\dir\" is returned as it is.
        If InString.EndsWith(AppendChar) Then Return InString

        Dim SB As New C_StringBuilder(InString)
        SB.AppendString(AppendChar)
        Return SB.FullText
    End Function

    Public Function CleanNumber(ByVal NumberString As String) As String
        ' In VB, comparing a String with Nothing is also true for "", so null and empty input both
        ' give "".
        If (NumberString = Nothing) Then Return ""
        If (NumberString.Length <= 0) Then Return ""

        ' Only the last dot survives, so "1.2.3" becomes "12.3". Signs and every other non-digit
        ' are dropped, so "-5" gives "5".
        Dim LastDot As Integer = NumberString.LastIndexOf(".")
        Dim CleanedString$ = ""
        For I = 0 To NumberString.Length - 1
            Select Case NumberString.Substring(I, 1)
                Case "0" To "9"
                    CleanedString &= NumberString.Substring(I, 1)
                Case "."
                    If I = LastDot Then _
                        CleanedString &= NumberString.Substring(I, 1)
            End Select
        Next
        Return CleanedString
    End Function

    Public Function CleanInteger(ByVal IntegerString As String) As String
        If (IntegerString = Nothing) Then Return ""
        If (IntegerString.Length <= 0) Then Return ""

        Dim CleanedString$ = ""
        ' Scans right to left and prepends, which keeps the original digit order. Dots are dropped
        ' too, so "1.5" gives "15".
        For I = IntegerString.Length - 1 To 0 Step -1
            Select Case IntegerString.Substring(I, 1)
                Case "0" To "9" : CleanedString = IntegerString.Substring(I, 1) & CleanedString
            End Select
        Next
        Return CleanedString
    End Function

    Public Function CountChar(ByVal InString As String, ByVal TargetChar As String, Optional ByVal CaseSensitive As Boolean = False) As Integer
        Dim ReturnValue As Integer = 0

        If Not CaseSensitive Then
            ' Counts the upper-case and lower-case forms separately. For "aAa" with "a" this is 1
            ' + 2 = 3.
            ReturnValue = CharCount(InString, TargetChar.ToUpper)
            ' For characters without case, such as "5", both forms share one code, so adding the
            ' second count would double it.
            If Asc(TargetChar.ToLower) <> Asc(TargetChar.ToUpper) Then _
                ReturnValue += CharCount(InString, TargetChar.ToLower)
        ElseIf CaseSensitive Then
            ReturnValue = CharCount(InString, TargetChar)
        End If

        Return ReturnValue
    End Function

    Public Function RemoveLeadingChar(ByVal InString As String, ByVal LeadingChar As String) As String
        'If the specified leading characters are not null...
        If LeadingChar.Length > 0 Then
            'loop through the input string removing the leading characters
            Do While InString.Length >= LeadingChar.Length AndAlso InString.StartsWith(LeadingChar)
                ' Removes whole copies of LeadingChar repeatedly, so "ababc" with "ab" gives "c".
                ' An empty LeadingChar is skipped above because StartsWith("") is always true and
                ' the loop would never end.
                If InString.Length = LeadingChar.Length Then
                    InString = ""
                Else
                    InString = InString.Substring(LeadingChar.Length)
                End If
            Loop
        End If

        'return the trimmed string
        Return InString
    End Function

    Public Function RemoveTrailingChar(ByVal InString As String, ByVal TrailingChar As String) As String
        'If the specified trailing characters are not null...
        If TrailingChar.Length > 0 Then
            'loop through the input string removing the trailing characters
            Do While InString.Length >= TrailingChar.Length AndAlso InString.EndsWith(TrailingChar)
                ' Mirror of RemoveLeadingChar: "xyy" with "y" gives "x", and a string made only of
                ' the suffix becomes "".
                If InString.Length = TrailingChar.Length Then
                    InString = ""
                Else
                    InString = InString.Substring(0, InString.Length - TrailingChar.Length)
                End If
            Loop
        End If

        'return the trimmed string
        Return InString
    End Function

    Public Function RemoveTrailingCrLf(ByVal InString As String) As String
        ' Strips any mix of CR, LF and CRLF endings, so "abc" & vbCrLf & vbLf gives "abc".
        ' Interior line breaks are kept.
        Do While InString.Length > 0
            If InString.EndsWith(vbCrLf) Then
                InString = InString.Substring(0, InString.Length - vbCrLf.Length)
            ElseIf InString.EndsWith(vbCr) Then
                InString = InString.Substring(0, InString.Length - vbCr.ToString.Length)
            ElseIf InString.EndsWith(vbLf) Then
                InString = InString.Substring(0, InString.Length - vbLf.ToString.Length)
            Else
                Exit Do
            End If
        Loop

        Return InString
    End Function

    Public Function ReplaceString(ByVal InString As String, Optional ByVal StringToReplace As String = Nothing, _
                                  Optional ByVal ReplacementString As String = Nothing) As String
        Dim ReplaceTarget As String = ""

        ' An omitted target means CRLF, and an omitted replacement means a single space, so
        ' ReplaceString(text) joins lines with spaces. An empty target returns the input
        ' unchanged.
        Select Case StringToReplace
            Case Nothing : ReplaceTarget = vbCrLf
            Case "" : Return InString
            Case Else : ReplaceTarget = StringToReplace
        End Select

        Dim ReplaceTargetLength As Integer = ReplaceTarget.Length
        Dim Words() As String
        If ReplaceTargetLength = 1 Then
            ' The one-character target is passed where Split expects a character.
            Words = InString.Split(ReplaceTarget)
        Else
            ' With TrimEnds False the empty words at either end stay, as String.Split keeps them, so
            ' the join below puts the replacement there once.
            Words = SplitMultiple(InString, ReplaceTarget, False)
        End If

        Dim ReturnValue$
        Dim ReplacementValue As String = ""
        Dim SB As C_StringBuilder

        ' A single word means the target never occurred, so the input comes back untouched.
        If Words.GetUpperBound(0) = 0 Then Return InString
        If InString.Length < ReplaceTarget.Length Then Return InString

        ReplacementValue = ""
        Select Case ReplacementString
            Case Nothing : ReplacementValue = " "
            Case Else : ReplacementValue = ReplacementString
        End Select

        ReturnValue = ""
        SB = New C_StringBuilder
        With SB
            ' Puts the replacement between words and never after the last one. For example, "a,b"
            ' with "," and "; " gives "a; b".
            For I = 0 To Words.GetUpperBound(0)
                .Clear()
                .AppendString(ReturnValue)
                .AppendString(Words(I))
                If I < Words.GetUpperBound(0) Then .AppendString(ReplacementValue)
                ReturnValue = .FullText
            Next
        End With
        SB = Nothing

        Return ReturnValue
    End Function

    Public Function SplitMultiple(ByVal InString As String, ByVal SplitChars As String, _
                                  Optional ByVal TrimEnds As Boolean = True) As String()
        'input domain checking...
        Dim ReturnValue(-1) As String
        If (InString Is Nothing) OrElse (InString.Length <= 0) Then Return ReturnValue
        If (SplitChars Is Nothing) OrElse (SplitChars.Length <= 0) Then
            AddStringToArray(ReturnValue, InString)
            Return ReturnValue
        ElseIf (InString.Length < SplitChars.Length) Then
            AddStringToArray(ReturnValue, InString)
            Return ReturnValue
        End If

        'find the locations of the split characters.
        Dim Locations(-1) As Integer
        For I As Integer = 0 To InString.Length - SplitChars.Length
            If InString.Substring(I, SplitChars.Length) = SplitChars Then
                ReDim Preserve Locations(Locations.GetUpperBound(0) + 1)
                Locations(Locations.GetUpperBound(0)) = I

                I += (SplitChars.Length - 1)
            End If
        Next

        'if there were no occurences of the target characters in the input
        'string...
        If Locations.GetUpperBound(0) < 0 Then
            AddStringToArray(ReturnValue, InString)
            Return ReturnValue
        End If

        'otherwise, extract the words found in the input string...
        Select Case Locations(0)
            ' A leading separator adds an empty first word only when TrimEnds is False. Separators
            ' next to each other still produce empty words in the loop below.
            Case 0 : If Not TrimEnds Then AddStringToArray(ReturnValue, "")
            Case Else : AddStringToArray(ReturnValue, InString.Substring(0, Locations(0)))
        End Select

        Dim NextStartLocation As Integer = 0
        Dim WordLength As Integer = 0
        ' Each word runs from just after one match to the start of the next. For "a--b--" with
        ' "--", the matches are at 1 and 4, so the word starts at 3 with length 1 and is "b".
        For I As Integer = 1 To Locations.GetUpperBound(0)
            NextStartLocation = Locations(I - 1) + SplitChars.Length
            WordLength = Locations(I) - NextStartLocation
            Select Case WordLength
                Case Is <= 0 : AddStringToArray(ReturnValue, "")
                Case Else : AddStringToArray(ReturnValue, InString.Substring(NextStartLocation, WordLength))
            End Select
        Next

        'finally, pick up any trailing words from the string in case the string
        'did not end with the target characters...
        If InString.EndsWith(SplitChars) Then
            If Not TrimEnds Then AddStringToArray(ReturnValue, "")
        Else
            AddStringToArray(ReturnValue, InString.Substring(Locations(Locations.GetUpperBound(0)) + SplitChars.Length))
        End If

        Return ReturnValue
    End Function

    Public Function ReinsertQuotes(ByVal RawString As String) As String
        Select Case RawString.Length
            Case 0
            Case Else
                ' Reverses RemoveQuotes. Its marker is Chr(14), as in RemoveSpecialChar, so real line
                ' feeds stay line feeds.
                RawString = RawString.Replace(Chr(14), Chr(34))
                RawString = RawString.Replace(Chr(12), Chr(39))
        End Select

        Return RawString
    End Function

    Public Function RemoveQuotes(ByVal RawString As String) As String
        Select Case RawString.Length
            Case 0
            Case Else
                ' Double quotes become Chr(14) and single quotes become Chr(12). ReinsertQuotes
                ' maps them back.
                RawString = RawString.Replace(Chr(34), Chr(14))
                RawString = RawString.Replace(Chr(39), Chr(12))
        End Select

        Return RawString
    End Function

    Public Function ConvertMarkupChar(ByVal InString As Object) As String
        Dim ReturnValue As String = ""

        ' &amp; is decoded first, so "&amp;lt;" ends up as "<".
        ReturnValue = ReplaceString(InString, "&amp;", "&")
        ' Each step runs on the previous step's output through ReplaceString. Any entity that is
        ' absent leaves the text unchanged.
        ReturnValue = ReplaceString(ReturnValue, "&lt;", "<")
        ReturnValue = ReplaceString(ReturnValue, "&gt;", ">")
        ReturnValue = ReplaceString(ReturnValue, "&quot;", "'")
        ReturnValue = ReplaceString(ReturnValue, "â?o", "'")
        ReturnValue = ReplaceString(ReturnValue, "&apos;", "'")
        ReturnValue = ReplaceString(ReturnValue, "â€™", "'")

        ReturnValue = ReplaceString(ReturnValue, "â?¦", ":")


        Return ReturnValue
    End Function

    Public Function ReinsertSpecialChar(ByVal InString As String, _
                                        Optional ByVal IncludeCommas As Boolean = True) As String
        ' Assigning to the function name sets the return value. The markers are mapped back in the
        ' same pairs RemoveSpecialChar used. Commas are restored only when IncludeCommas matches
        ' the earlier call.
        ReinsertSpecialChar = InString.Replace(Chr(14), strDOUBLE_QUOTES)
        If IncludeCommas Then ReinsertSpecialChar = ReinsertSpecialChar.Replace(Chr(12), strCOMMA)
        ReinsertSpecialChar = ReinsertSpecialChar.Replace(Chr(15), vbCr)
        ReinsertSpecialChar = ReinsertSpecialChar.Replace(Chr(16), vbLf)
    End Function

    Public Function RemoveSpecialChar(ByVal InString As String, _
                                      Optional ByVal IncludeCommas As Boolean = True) As String
        RemoveSpecialChar = InString.Replace(strDOUBLE_QUOTES, Chr(14))
        If IncludeCommas Then RemoveSpecialChar = RemoveSpecialChar.Replace(strCOMMA, Chr(12))
        ' CR is replaced before LF, so CRLF becomes Chr(15) followed by Chr(16), and
        ' ReinsertSpecialChar restores the same CRLF.
        RemoveSpecialChar = RemoveSpecialChar.Replace(vbCr, Chr(15))
        RemoveSpecialChar = RemoveSpecialChar.Replace(vbLf, Chr(16))
    End Function

    Public Sub AddStringToArray(ByRef StringArray() As String, ByVal NewElement As String)
        Try
            ' Each call reallocates the array one slot larger. Arrays declared as (-1) start
            ' empty, so the first call gives length 1. A Nothing array throws here, and the catch
            ' rethrows it as an ApplicationException with only the message kept.
            ReDim Preserve StringArray(StringArray.GetUpperBound(0) + 1)
            StringArray(StringArray.GetUpperBound(0)) = NewElement
        Catch ex As Exception
            Throw New ApplicationException(ex.Message)
        End Try
    End Sub

    Private Function CharCount(ByVal InString As String, ByVal TargetChar As String) As Integer
        Dim ReturnValue As Integer = 0
        Dim StartLocation As Integer = -1
        ' Each search resumes one position after the previous hit, so multi-character targets
        ' count overlapping matches: "aaa" holds "aa" twice.
        Dim TargetCharLoc As Integer = InString.IndexOf(TargetChar, StartLocation + 1)
        Do Until TargetCharLoc < 0
            ReturnValue += 1
            TargetCharLoc = InString.IndexOf(TargetChar, TargetCharLoc + 1)
        Loop

        Return ReturnValue
    End Function
End Class
