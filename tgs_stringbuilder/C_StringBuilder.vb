''' <summary>
''' Collects text piece by piece; FullText returns everything appended so far.
''' </summary>
Public Class C_StringBuilder

    Private ReadOnly moText As New System.Text.StringBuilder

    Public Sub New()
    End Sub

    Public Sub New(ByVal Text As String)
        moText.Append(Text)
    End Sub

    Public Sub AppendString(ByVal Text As String)
        moText.Append(Text)
    End Sub

    Public Sub Clear()
        moText.Length = 0
    End Sub

    Public ReadOnly Property FullText() As String
        Get
            Return moText.ToString
        End Get
    End Property

End Class
