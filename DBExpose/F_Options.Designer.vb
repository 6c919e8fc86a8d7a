<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Options))
        Me.chkSQL = New System.Windows.Forms.CheckBox()
        Me.chkAccess = New System.Windows.Forms.CheckBox()
        Me.lblRememberPasswordsFor = New System.Windows.Forms.Label()
        Me.chkMySQL = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkHidePasswords = New System.Windows.Forms.CheckBox()
        Me.lblColumnPropertyNamePrefix = New System.Windows.Forms.Label()
        Me.lblCSharp = New System.Windows.Forms.Label()
        Me.lblVisualBasic = New System.Windows.Forms.Label()
        Me.txtCSColumnPropertyPrefix = New System.Windows.Forms.TextBox()
        Me.txtVBColumnPropertyPrefix = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'chkSQL
        '
        Me.chkSQL.AutoSize = True
        Me.chkSQL.BackgroundImage = CType(resources.GetObject("chkSQL.BackgroundImage"), System.Drawing.Image)
        Me.chkSQL.Location = New System.Drawing.Point(27, 96)
        Me.chkSQL.Name = "chkSQL"
        Me.chkSQL.Size = New System.Drawing.Size(47, 17)
        Me.chkSQL.TabIndex = 2
        Me.chkSQL.Text = "SQL"
        Me.chkSQL.UseVisualStyleBackColor = True
        '
        'chkAccess
        '
        Me.chkAccess.AutoSize = True
        Me.chkAccess.BackgroundImage = CType(resources.GetObject("chkAccess.BackgroundImage"), System.Drawing.Image)
        Me.chkAccess.Location = New System.Drawing.Point(27, 73)
        Me.chkAccess.Name = "chkAccess"
        Me.chkAccess.Size = New System.Drawing.Size(61, 17)
        Me.chkAccess.TabIndex = 1
        Me.chkAccess.Text = "Access"
        Me.chkAccess.UseVisualStyleBackColor = True
        '
        'lblRememberPasswordsFor
        '
        Me.lblRememberPasswordsFor.AutoSize = True
        Me.lblRememberPasswordsFor.Image = CType(resources.GetObject("lblRememberPasswordsFor.Image"), System.Drawing.Image)
        Me.lblRememberPasswordsFor.Location = New System.Drawing.Point(9, 51)
        Me.lblRememberPasswordsFor.Name = "lblRememberPasswordsFor"
        Me.lblRememberPasswordsFor.Size = New System.Drawing.Size(129, 13)
        Me.lblRememberPasswordsFor.TabIndex = 3
        Me.lblRememberPasswordsFor.Text = "Remember passwords for:"
        '
        'chkMySQL
        '
        Me.chkMySQL.AutoSize = True
        Me.chkMySQL.BackgroundImage = CType(resources.GetObject("chkMySQL.BackgroundImage"), System.Drawing.Image)
        Me.chkMySQL.Location = New System.Drawing.Point(27, 119)
        Me.chkMySQL.Name = "chkMySQL"
        Me.chkMySQL.Size = New System.Drawing.Size(61, 17)
        Me.chkMySQL.TabIndex = 3
        Me.chkMySQL.Text = "MySQL"
        Me.chkMySQL.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(158, 241)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(80, 241)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'chkHidePasswords
        '
        Me.chkHidePasswords.AutoSize = True
        Me.chkHidePasswords.BackgroundImage = CType(resources.GetObject("chkHidePasswords.BackgroundImage"), System.Drawing.Image)
        Me.chkHidePasswords.Location = New System.Drawing.Point(12, 21)
        Me.chkHidePasswords.Name = "chkHidePasswords"
        Me.chkHidePasswords.Size = New System.Drawing.Size(101, 17)
        Me.chkHidePasswords.TabIndex = 0
        Me.chkHidePasswords.Text = "Hide passwords"
        Me.chkHidePasswords.UseVisualStyleBackColor = True
        '
        'lblColumnPropertyNamePrefix
        '
        Me.lblColumnPropertyNamePrefix.AutoSize = True
        Me.lblColumnPropertyNamePrefix.Image = CType(resources.GetObject("lblColumnPropertyNamePrefix.Image"), System.Drawing.Image)
        Me.lblColumnPropertyNamePrefix.Location = New System.Drawing.Point(9, 148)
        Me.lblColumnPropertyNamePrefix.Name = "lblColumnPropertyNamePrefix"
        Me.lblColumnPropertyNamePrefix.Size = New System.Drawing.Size(170, 13)
        Me.lblColumnPropertyNamePrefix.TabIndex = 6
        Me.lblColumnPropertyNamePrefix.Text = "Class column property name prefix:"
        '
        'lblCSharp
        '
        Me.lblCSharp.AutoSize = True
        Me.lblCSharp.Image = CType(resources.GetObject("lblCSharp.Image"), System.Drawing.Image)
        Me.lblCSharp.Location = New System.Drawing.Point(24, 171)
        Me.lblCSharp.Name = "lblCSharp"
        Me.lblCSharp.Size = New System.Drawing.Size(45, 13)
        Me.lblCSharp.TabIndex = 7
        Me.lblCSharp.Text = "C Sharp"
        '
        'lblVisualBasic
        '
        Me.lblVisualBasic.AutoSize = True
        Me.lblVisualBasic.Image = CType(resources.GetObject("lblVisualBasic.Image"), System.Drawing.Image)
        Me.lblVisualBasic.Location = New System.Drawing.Point(24, 197)
        Me.lblVisualBasic.Name = "lblVisualBasic"
        Me.lblVisualBasic.Size = New System.Drawing.Size(64, 13)
        Me.lblVisualBasic.TabIndex = 8
        Me.lblVisualBasic.Text = "Visual Basic"
        '
        'txtCSColumnPropertyPrefix
        '
        Me.txtCSColumnPropertyPrefix.Location = New System.Drawing.Point(99, 168)
        Me.txtCSColumnPropertyPrefix.Name = "txtCSColumnPropertyPrefix"
        Me.txtCSColumnPropertyPrefix.Size = New System.Drawing.Size(100, 20)
        Me.txtCSColumnPropertyPrefix.TabIndex = 4
        '
        'txtVBColumnPropertyPrefix
        '
        Me.txtVBColumnPropertyPrefix.Location = New System.Drawing.Point(99, 194)
        Me.txtVBColumnPropertyPrefix.Name = "txtVBColumnPropertyPrefix"
        Me.txtVBColumnPropertyPrefix.Size = New System.Drawing.Size(100, 20)
        Me.txtVBColumnPropertyPrefix.TabIndex = 5
        '
        'F_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(242, 276)
        Me.Controls.Add(Me.txtVBColumnPropertyPrefix)
        Me.Controls.Add(Me.txtCSColumnPropertyPrefix)
        Me.Controls.Add(Me.lblVisualBasic)
        Me.Controls.Add(Me.lblCSharp)
        Me.Controls.Add(Me.lblColumnPropertyNamePrefix)
        Me.Controls.Add(Me.chkHidePasswords)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkMySQL)
        Me.Controls.Add(Me.lblRememberPasswordsFor)
        Me.Controls.Add(Me.chkAccess)
        Me.Controls.Add(Me.chkSQL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_Options"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkSQL As System.Windows.Forms.CheckBox
    Friend WithEvents chkAccess As System.Windows.Forms.CheckBox
    Friend WithEvents lblRememberPasswordsFor As System.Windows.Forms.Label
    Friend WithEvents chkMySQL As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkHidePasswords As System.Windows.Forms.CheckBox
    Friend WithEvents lblColumnPropertyNamePrefix As System.Windows.Forms.Label
    Friend WithEvents lblCSharp As System.Windows.Forms.Label
    Friend WithEvents lblVisualBasic As System.Windows.Forms.Label
    Friend WithEvents txtCSColumnPropertyPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtVBColumnPropertyPrefix As System.Windows.Forms.TextBox

End Class
