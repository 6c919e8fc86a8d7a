''' <summary>
''' Shows a help text in a rich text box, reading the file whose path was given through HelpFile
''' when the form loads.
''' </summary>
Public Class F_Help

    Private tt As New ToolTip
    Private _mtHelpFile As String = "" ' Path and File Name

#Region "Form Events"
    Private Sub F_Help_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    Private Sub F_Help_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' HelpFile must be set before the form loads, since the path is read only here; with
            ' the empty default the load fails.
            Me.rtbText.LoadFile(_mtHelpFile)
        Catch ex As Exception
            ' Any load failure, such as a missing or unreadable file, ends up with this same
            ' message.
            Me.rtbText.Text = "Help file not found"
        End Try
    End Sub
    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picClose.Click
        Me.Close()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>Help File</summary>
    ''' <value>[String]</value>
    Public WriteOnly Property HelpFile() As String
        Set(ByVal value As String)
            _mtHelpFile = value ' Path and File name
        End Set
    End Property
#End Region

End Class
