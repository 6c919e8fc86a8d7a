''' <summary>
''' What Print_Window shows and prints: the header text followed by a control's text.
''' </summary>
Public Class C_Print_Source

    Public Enum SrcType
        None
        Richtextbox
        Textbox
        Listbox
        ExtendedListbox
        Treeview
    End Enum

    Private ReadOnly moTextBox As TextBox
    Private msHeaderText As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal SourceTextBox As TextBox)
        moTextBox = SourceTextBox
    End Sub

    Public ReadOnly Property SourceType() As SrcType
        Get
            If moTextBox Is Nothing Then Return SrcType.None
            Return SrcType.Textbox
        End Get
    End Property

    Public Property HeaderText() As String
        Get
            Return msHeaderText
        End Get
        Set(ByVal Value As String)
            msHeaderText = Value
        End Set
    End Property

    Public ReadOnly Property ControlFont() As Font
        Get
            If moTextBox Is Nothing Then Return Control.DefaultFont
            Return moTextBox.Font
        End Get
    End Property

    ''' <summary>
    ''' A new rich text box holding HeaderText, then the source's text, in the source's font.
    ''' </summary>
    Public ReadOnly Property Text() As RichTextBox
        Get
            Dim rtbText As New RichTextBox
            rtbText.Font = ControlFont
            rtbText.Text = msHeaderText
            If moTextBox IsNot Nothing Then rtbText.AppendText(moTextBox.Text)
            Return rtbText
        End Get
    End Property

End Class
