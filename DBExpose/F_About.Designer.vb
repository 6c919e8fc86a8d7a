Partial Class F_About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblTechSupport As System.Windows.Forms.Label
    Friend WithEvents lnkTechSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pic2GS As System.Windows.Forms.PictureBox
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents picTitle As System.Windows.Forms.PictureBox
    Friend WithEvents lblWebSite As System.Windows.Forms.Label
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_About))
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblTechSupport = New System.Windows.Forms.Label()
        Me.lnkTechSupport = New System.Windows.Forms.LinkLabel()
        Me.lnkWebSite = New System.Windows.Forms.LinkLabel()
        Me.lblWebSite = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.pic2GS = New System.Windows.Forms.PictureBox()
        Me.picClose = New System.Windows.Forms.PictureBox()
        Me.picTitle = New System.Windows.Forms.PictureBox()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic2GS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProduct
        '
        Me.lblProduct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblProduct.Location = New System.Drawing.Point(12, 281)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(301, 20)
        Me.lblProduct.TabIndex = 3
        Me.lblProduct.Text = "Product from assembly info"
        Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCopyright
        '
        Me.lblCopyright.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCopyright.BackColor = System.Drawing.SystemColors.Window
        Me.lblCopyright.Location = New System.Drawing.Point(12, 301)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(301, 20)
        Me.lblCopyright.TabIndex = 4
        Me.lblCopyright.Text = "Copyright from assembly info"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWarning.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWarning.Location = New System.Drawing.Point(12, 382)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(328, 74)
        Me.lblWarning.TabIndex = 5
        Me.lblWarning.Text = resources.GetString("lblWarning.Text")
        '
        'lblTechSupport
        '
        Me.lblTechSupport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTechSupport.Location = New System.Drawing.Point(12, 349)
        Me.lblTechSupport.Name = "lblTechSupport"
        Me.lblTechSupport.Size = New System.Drawing.Size(117, 20)
        Me.lblTechSupport.TabIndex = 6
        Me.lblTechSupport.Text = "Technical Support:"
        Me.lblTechSupport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkTechSupport
        '
        Me.lnkTechSupport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkTechSupport.Location = New System.Drawing.Point(130, 349)
        Me.lnkTechSupport.Name = "lnkTechSupport"
        Me.lnkTechSupport.Size = New System.Drawing.Size(194, 18)
        Me.lnkTechSupport.TabIndex = 2
        Me.lnkTechSupport.TabStop = True
        Me.lnkTechSupport.Text = "techsupport@vendor.example"
        Me.lnkTechSupport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkWebSite
        '
        Me.lnkWebSite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkWebSite.Location = New System.Drawing.Point(130, 331)
        Me.lnkWebSite.Name = "lnkWebSite"
        Me.lnkWebSite.Size = New System.Drawing.Size(194, 18)
        Me.lnkWebSite.TabIndex = 1
        Me.lnkWebSite.TabStop = True
        Me.lnkWebSite.Text = "www.vendor.example"
        Me.lnkWebSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWebSite
        '
        Me.lblWebSite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWebSite.Location = New System.Drawing.Point(13, 329)
        Me.lblWebSite.Name = "lblWebSite"
        Me.lblWebSite.Size = New System.Drawing.Size(116, 20)
        Me.lblWebSite.TabIndex = 8
        Me.lblWebSite.Text = "Web Site:"
        Me.lblWebSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(72, 29)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(252, 249)
        Me.picLogo.TabIndex = 20
        Me.picLogo.TabStop = False
        '
        'pic2GS
        '
        Me.pic2GS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pic2GS.Image = CType(resources.GetObject("pic2GS.Image"), System.Drawing.Image)
        Me.pic2GS.Location = New System.Drawing.Point(12, 12)
        Me.pic2GS.Name = "pic2GS"
        Me.pic2GS.Size = New System.Drawing.Size(142, 29)
        Me.pic2GS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic2GS.TabIndex = 21
        Me.pic2GS.TabStop = False
        '
        'picClose
        '
        Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picClose.Image = CType(resources.GetObject("picClose.Image"), System.Drawing.Image)
        Me.picClose.Location = New System.Drawing.Point(314, 452)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(26, 24)
        Me.picClose.TabIndex = 22
        Me.picClose.TabStop = False
        '
        'picTitle
        '
        Me.picTitle.Image = CType(resources.GetObject("picTitle.Image"), System.Drawing.Image)
        Me.picTitle.Location = New System.Drawing.Point(58, 55)
        Me.picTitle.Name = "picTitle"
        Me.picTitle.Size = New System.Drawing.Size(39, 206)
        Me.picTitle.TabIndex = 23
        Me.picTitle.TabStop = False
        '
        'F_About
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(352, 488)
        Me.ControlBox = False
        Me.Controls.Add(Me.picTitle)
        Me.Controls.Add(Me.picClose)
        Me.Controls.Add(Me.pic2GS)
        Me.Controls.Add(Me.lnkWebSite)
        Me.Controls.Add(Me.lblWebSite)
        Me.Controls.Add(Me.lnkTechSupport)
        Me.Controls.Add(Me.lblTechSupport)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.picLogo)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_About"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic2GS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
