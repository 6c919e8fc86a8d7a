''' <summary>
''' Turns plain text into a scrambled string that differs on every read. The text is cut into chunks
''' of up to twelve characters. Each chunk becomes a fixed 28-character block: a length marker
''' first, each character mirrored around code 159 and placed at a fixed scattered position, and
''' every other position filled with a random printable character. EncryptedArray returns one block
''' per chunk and EncryptedText joins them, both rebuilt from PlainText on each access.
''' </summary>
Public Class C_Encrypt

    ' Encrypt TEXT
    ' 12 Character chunks with check character added at beginning

#Region "Constants"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Holds an empty string rather than Nothing once constructed, because the PlainText setter
    ''' converts Nothing to an empty string.
    ''' </summary>
    Private _mtPlainText As String
#End Region
#Region "Constructors"
    Public Sub New()
        PlainText = ""
    End Sub

    Public Sub New(PlainText As String)
        Me.PlainText = PlainText
    End Sub
#End Region
#Region "Properties"

    ''' <summary>
    ''' The filler characters come from Rnd, so two reads of the same text give different blocks.
    ''' </summary>
    Public ReadOnly Property EncryptedArray() As String()
        Get
            Dim XArray() As String
            XArray = EncryptedString(_mtPlainText)
            Return XArray
        End Get
    End Property

    Public ReadOnly Property EncryptedText() As String
        Get
            Dim SRet As String = ""
            ' Empty text returns an empty string without building any blocks.
            If _mtPlainText.Length > 0 Then
                Dim XString() As String = EncryptedArray
                Dim X As Integer = 0
                For X = 0 To XString.GetUpperBound(0)
                    SRet += XString(X)
                Next X
            End If
            Return SRet
        End Get
    End Property

    Public Property PlainText() As String
        Get
            Return _mtPlainText
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _mtPlainText = ""
            Else
                _mtPlainText = value
            End If
        End Set
    End Property
#End Region
#Region "Sub"
#End Region
#Region "Functions"
    
    ''' <summary>
    ''' Slices off twelve characters at a time, so 30 characters give chunks of 12, 12 and 6, which
    ''' makes three blocks.
    ''' </summary>
    Private Function EncryptedString(OldString As String) As String()
        Dim XRet() As String
        ' Starts as an empty array, so empty input returns zero blocks rather than Nothing.
        ReDim XRet(-1)

        Dim XUpper As Integer = -1
        Do While OldString.Length > 0
            Dim XString As String
            If OldString.Length > 12 Then
                XString = OldString.Substring(0, 12)
                OldString = OldString.Substring(12)
            Else
                XString = OldString
                OldString = ""
            End If
            XUpper += 1
            ReDim Preserve XRet(XUpper)
            XRet(XUpper) = EncryptChunk(XString)
        Loop
        Return XRet
    End Function

    Private Function EncryptChunk(XString As String) As String

        Dim SRet As String
        Dim lp As Integer
        Dim XLngth As Integer

        XLngth = XString.Length
        ' The first character is the chunk length plus 33, so a length of 12 gives '-' and a
        ' length of 5 gives '&'. All 27 spaces are overwritten below.
        SRet = Chr(XLngth + 33) & New String(" "c, 27)
        Dim LRnd As Integer
        ' Each chunk position lp maps to a fixed block position, and later characters land nearer
        ' the start.
        For lp = 1 To 12
            Select Case lp
                Case Is = 1
                    LRnd = 25
                Case Is = 2
                    LRnd = 24
                Case Is = 3
                    LRnd = 22
                Case Is = 4
                    LRnd = 19
                Case Is = 5
                    LRnd = 18
                Case Is = 6
                    LRnd = 16
                Case Is = 7
                    LRnd = 13
                Case Is = 8
                    LRnd = 12
                Case Is = 9
                    LRnd = 10
                Case Is = 10
                    LRnd = 7
                Case Is = 11
                    LRnd = 6
                Case Is = 12
                    LRnd = 4
            End Select
            If lp <= XLngth Then
                ' Mirrors the character code around 159, so 'A' (65) becomes '^' (94). Printable
                ' ASCII codes 33 to 126 map onto 126 down to 33.
                Mid(SRet, LRnd, 1) = Chr(159 - Asc(XString.Substring(lp - 1, 1)))
            Else
                ' A short final chunk leaves some data slots unused, and these get random
                ' characters, so only the length marker tells how many slots are real. 94 * Rnd()
                ' runs from 0 up to just below 94, giving codes 33 to 126.
                Randomize(Now.Second / Now.Millisecond)
                'convert to printable characters
                Mid(SRet, LRnd, 1) = Chr(CInt(Int((94 * Rnd()) + 33)))
            End If
        Next lp
        ' Fills the fifteen positions left by the marker and the data slots, so together they
        ' cover all 28 characters of the block.
        For lp = 1 To 15
            Select Case lp
                Case Is = 1
                    LRnd = 2
                Case Is = 2
                    LRnd = 3
                Case Is = 3
                    LRnd = 5
                Case Is = 4
                    LRnd = 8
                Case Is = 5
                    LRnd = 9
                Case Is = 6
                    LRnd = 11
                Case Is = 7
                    LRnd = 14
                Case Is = 8
                    LRnd = 15
                Case Is = 9
                    LRnd = 17
                Case Is = 10
                    LRnd = 20
                Case Is = 11
                    LRnd = 21
                Case Is = 12
                    LRnd = 23
                Case Is = 13
                    LRnd = 26
                Case Is = 14
                    LRnd = 27
                Case Is = 15
                    LRnd = 28
            End Select
            Randomize(Now.Second / Now.Millisecond)
            'convert to printable characters
            Mid(SRet, LRnd, 1) = Chr(CInt(Int((94 * Rnd()) + 33)))
        Next lp

        Return SRet
    End Function
#End Region
End Class
