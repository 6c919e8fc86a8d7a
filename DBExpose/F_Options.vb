Public Class F_Options

#Region "form event procedures"

    ''' <summary>
    ''' KeyPreview is set on the form, so Escape reaches here from any control and closes without
    ''' saving.
    ''' </summary>
    Private Sub F_Options_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then

            'close this form
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Shows the current AppINIValues settings; nothing is written until OK.
    ''' </summary>
    Private Sub F_Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'set the hide passwords checkbox
        chkHidePasswords.Checked = AppINIValues.HidePasswords

        'set the remember watered down access passwords
        chkAccess.CheckState = AppINIValues.RememberAccessPassword

        'set the remember SQL passwords
        chkSQL.CheckState = AppINIValues.RememberSQLPassword

        'set the remember MySQL passwords
        chkMySQL.CheckState = AppINIValues.RememberMySQLPassword

        'set the column property name prefix values
        txtCSColumnPropertyPrefix.Text = AppINIValues.CSColumnPropertyPrefix
        txtVBColumnPropertyPrefix.Text = AppINIValues.VBColumnPropertyPrefix

    End Sub

    ''' <summary>
    ''' Both prefixes are checked before any setting is assigned, so a rejected OK changes nothing
    ''' and leaves the dialog open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim msg As String

        'make sure that we've got a column property prefix for C Sharp classes
        If txtCSColumnPropertyPrefix.TextLength <= 0 Then

            ' Only an empty box is rejected; a prefix made of spaces passes.
            msg = "A column property name prefix for C Sharp classes is required"
            DisplayOops(msg, False, "")
            txtCSColumnPropertyPrefix.Focus()

            Exit Sub

        End If

        'make sure that we've got a column property prefix for Visual Basic classes
        If txtVBColumnPropertyPrefix.TextLength <= 0 Then

            msg = "A column property name prefix for Visual Basic classes is required"
            DisplayOops(msg, False, "")
            txtVBColumnPropertyPrefix.Focus()

            Exit Sub

        End If

        'set the hide passwords flag
        AppINIValues.HidePasswords = Me.chkHidePasswords.CheckState

        'set the remember watered down access passwords flag
        AppINIValues.RememberAccessPassword = Me.chkAccess.CheckState

        'set the remember SQL passwords flag
        AppINIValues.RememberSQLPassword = Me.chkSQL.CheckState

        'set the remember MySQL passwords flag
        AppINIValues.RememberMySQLPassword = Me.chkMySQL.CheckState

        'set the column property name prefixes
        AppINIValues.CSColumnPropertyPrefix = Me.txtCSColumnPropertyPrefix.Text
        AppINIValues.VBColumnPropertyPrefix = Me.txtVBColumnPropertyPrefix.Text

        'erase the password if we're not going to be remembering it
        If chkAccess.Checked = False Then AppINIValues.AccessPassword = ""
        ' Runs after the flags are copied so WriteINI saves the blanked password; a checked box
        ' keeps the stored one.
        If chkSQL.Checked = False Then AppINIValues.SQLPassword = ""
        If chkMySQL.Checked = False Then AppINIValues.MySQLPassword = ""

        'write the ini
        AppINIValues.WriteINI()

        'set the dialog result
        Me.DialogResult = DialogResult.OK

        'close this form
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without calling WriteINI, so edits made in the dialog are not saved.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'close this form
        Me.Close()

    End Sub

#End Region

End Class
