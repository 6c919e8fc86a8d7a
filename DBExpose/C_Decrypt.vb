''' <summary>
''' Turns encoded text, given either as one string or as an array of chunks, back into plain text
''' through PlainText. Setting either input records its form in m_eInputType, and an empty string or
''' a Nothing array resets it to None, which makes PlainText return "". A string input is cut into
''' 28-character chunks, and each array element is treated as one chunk. DecryptChunk reads the
''' first character as a count, then takes that many characters from fixed positions and maps each
''' one through 159 minus its character code.
''' </summary>
Public Class C_Decrypt
    Private Enum InputType
        None
        AsArray
        AsString
    End Enum


    Private m_tEncryptedArray() As String
    Public Property EncryptedArray() As String()
        Get
            Return m_tEncryptedArray
        End Get
        Set(ByVal Value() As String)
            If Value Is Nothing Then
                ' Nothing becomes an empty array, whose upper bound of -1 makes DecryptedString's
                ' loop run zero times.
                m_tEncryptedArray = New String(-1) {}
                m_eInputType = InputType.None
            Else
                m_tEncryptedArray = Value
                m_eInputType = InputType.AsArray
            End If
        End Set
    End Property

    Private m_tEncryptedString As String
    Public Property EncryptedString() As String
        Get
            Return m_tEncryptedString
        End Get
        Set(ByVal Value As String)
            If Value = Nothing OrElse Value.Length <= 0 Then
                m_tEncryptedString = ""
                m_eInputType = InputType.None
            Else
                m_tEncryptedString = Value
                m_eInputType = InputType.AsString
            End If
        End Set
    End Property

    Public ReadOnly Property PlainText() As String
        Get
            Dim tReturn As String = ""
            Select Case m_eInputType
                Case InputType.AsArray
                    tReturn = DecryptedString(m_tEncryptedArray)
                Case InputType.AsString
                    tReturn = DecryptedString(m_tEncryptedString)
            End Select
            Return tReturn
        End Get
    End Property

    Private m_eInputType As InputType
    Public Sub New()
        EncryptedArray = Nothing
        EncryptedString = ""
        m_eInputType = InputType.None
    End Sub

    Public Sub New(ByVal EncryptedString As String)
        EncryptedArray = Nothing
        Me.EncryptedString = EncryptedString
        ' Set explicitly because the setter leaves None for an empty string; with AsString, an
        ' empty string still decrypts to "".
        m_eInputType = InputType.AsString
    End Sub

    Public Sub New(ByVal EncryptedArray() As String)
        Me.EncryptedArray = EncryptedArray
        EncryptedString = ""
        ' Clearing EncryptedString just above resets the type to None, so AsArray has to be set
        ' again afterwards.
        m_eInputType = InputType.AsArray
    End Sub

    Private Function DecryptedString(ByVal OldString() As String) As String
        Dim tReturn As String = ""
        Dim h As Integer
        For h = 0 To OldString.GetUpperBound(0)
            tReturn += DecryptChunk(OldString(h))
        Next
        Return tReturn
    End Function

    Private Function DecryptedString(ByVal OldString As String) As String
        Dim tReturn As String = ""
        Dim h As Integer
        If OldString.Length > 0 Then
            ' The length must be a multiple of 28, because a shorter final piece makes Substring
            ' throw.
            For h = 0 To OldString.Length - 1 Step 28
                tReturn += DecryptChunk(OldString.Substring(h, 28))
            Next
        End If
        Return tReturn
    End Function

    Private Function DecryptChunk(ByVal OldString As String) As String
        Dim tReturn As String = ""
        Dim h As Integer
        ' The first character's code minus 33 gives the number of plain characters in the chunk.
        ' For example, "#" (35) gives 2, which are read from positions 25 and 24; counts above 12
        ' keep reusing position 4.
        Dim lTrueChar As Integer = Asc(OldString.Substring(0, 1)) - 33
        Dim hPos As Integer
        For h = 1 To lTrueChar
            Select Case h
                Case 1 : hPos = 25
                Case 2 : hPos = 24
                Case 3 : hPos = 22
                Case 4 : hPos = 19
                Case 5 : hPos = 18
                Case 6 : hPos = 16
                Case 7 : hPos = 13
                Case 8 : hPos = 12
                Case 9 : hPos = 10
                Case 10 : hPos = 7
                Case 11 : hPos = 6
                Case 12 : hPos = 4
            End Select
            ' Each picked character maps to Chr(159 minus its code); for example, a code of 62
            ' yields character 97.
            tReturn += Chr(159 - Asc(OldString.Substring(hPos - 1, 1)))
        Next
        Return tReturn
    End Function
End Class
