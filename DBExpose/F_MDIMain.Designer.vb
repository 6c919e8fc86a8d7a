Partial Class F_MDIMain
	Inherits System.Windows.Forms.Form

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_MDIMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Options = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_DBExposeOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelp_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.tabDB = New System.Windows.Forms.TabControl()
        Me.tpgAccess = New System.Windows.Forms.TabPage()
        Me.btnAccess_Connect = New System.Windows.Forms.Button()
        Me.lblAccess_Password = New System.Windows.Forms.Label()
        Me.txtAccess_Password = New System.Windows.Forms.TextBox()
        Me.btnAccess_Browse = New System.Windows.Forms.Button()
        Me.txtAccess_DatabasePath = New System.Windows.Forms.TextBox()
        Me.lblAccess_DatabasePath = New System.Windows.Forms.Label()
        Me.tpgSQL = New System.Windows.Forms.TabPage()
        Me.btnSQL_Connect = New System.Windows.Forms.Button()
        Me.txtSQL_Server = New System.Windows.Forms.TextBox()
        Me.lblSQL_Password = New System.Windows.Forms.Label()
        Me.txtSQL_Password = New System.Windows.Forms.TextBox()
        Me.txtSQL_UserID = New System.Windows.Forms.TextBox()
        Me.lblSQL_UserID = New System.Windows.Forms.Label()
        Me.btnSQL_Browse = New System.Windows.Forms.Button()
        Me.txtSQL_Database = New System.Windows.Forms.TextBox()
        Me.lblSQL_Database = New System.Windows.Forms.Label()
        Me.lblSQL_Server = New System.Windows.Forms.Label()
        Me.tpgSQLConnStr = New System.Windows.Forms.TabPage()
        Me.btnSQLConnStr_Connect = New System.Windows.Forms.Button()
        Me.txtSQLConnStr_ConnectionString = New System.Windows.Forms.TextBox()
        Me.lblSQLDatabaseConnectionString = New System.Windows.Forms.Label()
        Me.tpgMySQL = New System.Windows.Forms.TabPage()
        Me.btnMySQL_Connect = New System.Windows.Forms.Button()
        Me.cmbMySQL_Databases = New System.Windows.Forms.ComboBox()
        Me.txtMySQL_Server = New System.Windows.Forms.TextBox()
        Me.lblMySQL_Password = New System.Windows.Forms.Label()
        Me.txtMySQL_Password = New System.Windows.Forms.TextBox()
        Me.txtMySQL_UserID = New System.Windows.Forms.TextBox()
        Me.lblMySQL_UserID = New System.Windows.Forms.Label()
        Me.lblMySQL_Database = New System.Windows.Forms.Label()
        Me.lblMySQL_Server = New System.Windows.Forms.Label()
        Me.tpgdBase = New System.Windows.Forms.TabPage()
        Me.btndBase_Connect = New System.Windows.Forms.Button()
        Me.btndBase_Browse = New System.Windows.Forms.Button()
        Me.txtdBase_DatabaseFolder = New System.Windows.Forms.TextBox()
        Me.lbldBase_DatabaseFolder = New System.Windows.Forms.Label()
        Me.pnlTables = New System.Windows.Forms.Panel()
        Me.btnUncheck = New System.Windows.Forms.Button()
        Me.btnCheckAll = New System.Windows.Forms.Button()
        Me.lvwTables = New System.Windows.Forms.ListView()
        Me.chdrTables = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.splLeft = New System.Windows.Forms.Splitter()
        Me.pnlOutput = New System.Windows.Forms.Panel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.chkPrint = New System.Windows.Forms.CheckBox()
        Me.btnBuild = New System.Windows.Forms.Button()
        Me.tabOutput = New System.Windows.Forms.TabControl()
        Me.tpgVBModule = New System.Windows.Forms.TabPage()
        Me.chkVBMRegionStatements = New System.Windows.Forms.CheckBox()
        Me.rdoVBMFriend = New System.Windows.Forms.RadioButton()
        Me.rdoVBMPrivate = New System.Windows.Forms.RadioButton()
        Me.rdoVBMPublic = New System.Windows.Forms.RadioButton()
        Me.lblVBMScopeOfConstants = New System.Windows.Forms.Label()
        Me.txtVBMModuleName = New System.Windows.Forms.TextBox()
        Me.lblVBMModule = New System.Windows.Forms.Label()
        Me.txtVBMFilename = New System.Windows.Forms.TextBox()
        Me.lblVBMNameForFile = New System.Windows.Forms.Label()
        Me.txtVBMColumnPrefix = New System.Windows.Forms.TextBox()
        Me.lblVBMColumns = New System.Windows.Forms.Label()
        Me.txtVBMTablePrefix = New System.Windows.Forms.TextBox()
        Me.lblVBMPrefixFor = New System.Windows.Forms.Label()
        Me.btnVBMBrowse = New System.Windows.Forms.Button()
        Me.txtVBMFolder = New System.Windows.Forms.TextBox()
        Me.lblVBMFolder = New System.Windows.Forms.Label()
        Me.tpgVBClass = New System.Windows.Forms.TabPage()
        Me.lblVBCTables = New System.Windows.Forms.Label()
        Me.lblVBCClasses = New System.Windows.Forms.Label()
        Me.txtVBCClassesPrefix = New System.Windows.Forms.TextBox()
        Me.chkVBCRegionStatements = New System.Windows.Forms.CheckBox()
        Me.txtVBCFilename = New System.Windows.Forms.TextBox()
        Me.lblVBCNameForFile = New System.Windows.Forms.Label()
        Me.txtVBCColumnPrefix = New System.Windows.Forms.TextBox()
        Me.lblVBCColumns = New System.Windows.Forms.Label()
        Me.txtVBCTablePrefix = New System.Windows.Forms.TextBox()
        Me.lblVBCPrefixFor = New System.Windows.Forms.Label()
        Me.btnVBCBrowse = New System.Windows.Forms.Button()
        Me.txtVBCFolder = New System.Windows.Forms.TextBox()
        Me.lblVBCFolder = New System.Windows.Forms.Label()
        Me.tpgCSharpClass = New System.Windows.Forms.TabPage()
        Me.lblCSCClasses = New System.Windows.Forms.Label()
        Me.txtCSCClassesPrefix = New System.Windows.Forms.TextBox()
        Me.lblCSCPrefixFor = New System.Windows.Forms.Label()
        Me.txtCSCNamespace = New System.Windows.Forms.TextBox()
        Me.lblCSCNamespace = New System.Windows.Forms.Label()
        Me.txtCSCFilename = New System.Windows.Forms.TextBox()
        Me.lblCSCNameForFile = New System.Windows.Forms.Label()
        Me.txtCSCColumnPrefix = New System.Windows.Forms.TextBox()
        Me.lblCSCColumns = New System.Windows.Forms.Label()
        Me.txtCSCTablePrefix = New System.Windows.Forms.TextBox()
        Me.lblCSCTables = New System.Windows.Forms.Label()
        Me.btnCSCBrowse = New System.Windows.Forms.Button()
        Me.txtCSCFolder = New System.Windows.Forms.TextBox()
        Me.lblCSCFolder = New System.Windows.Forms.Label()
        Me.splRight = New System.Windows.Forms.Splitter()
        Me.pnlColumns = New System.Windows.Forms.Panel()
        Me.lvwColumns = New System.Windows.Forms.ListView()
        Me.chdrColumns = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuHelp_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelp_ContactUs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_CheckForUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMain.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.tabDB.SuspendLayout()
        Me.tpgAccess.SuspendLayout()
        Me.tpgSQL.SuspendLayout()
        Me.tpgSQLConnStr.SuspendLayout()
        Me.tpgMySQL.SuspendLayout()
        Me.tpgdBase.SuspendLayout()
        Me.pnlTables.SuspendLayout()
        Me.pnlOutput.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOutput.SuspendLayout()
        Me.tpgVBModule.SuspendLayout()
        Me.tpgVBClass.SuspendLayout()
        Me.tpgCSharpClass.SuspendLayout()
        Me.pnlColumns.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(740, 24)
        Me.mnuMain.TabIndex = 1
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_Options, Me.mnuFile_Sep1, Me.mnuFile_Exit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFile_Options
        '
        Me.mnuFile_Options.Image = CType(resources.GetObject("mnuFile_Options.Image"), System.Drawing.Image)
        Me.mnuFile_Options.Name = "mnuFile_Options"
        Me.mnuFile_Options.Size = New System.Drawing.Size(143, 22)
        Me.mnuFile_Options.Text = "&Options"
        '
        'mnuFile_Sep1
        '
        Me.mnuFile_Sep1.Name = "mnuFile_Sep1"
        Me.mnuFile_Sep1.Size = New System.Drawing.Size(140, 6)
        '
        'mnuFile_Exit
        '
        Me.mnuFile_Exit.Image = CType(resources.GetObject("mnuFile_Exit.Image"), System.Drawing.Image)
        Me.mnuFile_Exit.Name = "mnuFile_Exit"
        Me.mnuFile_Exit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuFile_Exit.Size = New System.Drawing.Size(143, 22)
        Me.mnuFile_Exit.Text = "&Exit"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_Page, Me.mnuHelp_Sep1, Me.mnuHelp_DBExposeOnline, Me.mnuHelp_ContactUs, Me.mnuHelp_CheckForUpdate, Me.mnuHelp_Sep2, Me.mnuHelp_About})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelp_Page
        '
        Me.mnuHelp_Page.Image = CType(resources.GetObject("mnuHelp_Page.Image"), System.Drawing.Image)
        Me.mnuHelp_Page.Name = "mnuHelp_Page"
        Me.mnuHelp_Page.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelp_Page.Size = New System.Drawing.Size(171, 22)
        Me.mnuHelp_Page.Text = "&Page"
        '
        'mnuHelp_DBExposeOnline
        '
        Me.mnuHelp_DBExposeOnline.Name = "mnuHelp_DBExposeOnline"
        Me.mnuHelp_DBExposeOnline.Size = New System.Drawing.Size(171, 22)
        Me.mnuHelp_DBExposeOnline.Text = "&DBExpose Online"
        '
        'mnuHelp_Sep1
        '
        Me.mnuHelp_Sep1.Name = "mnuHelp_Sep1"
        Me.mnuHelp_Sep1.Size = New System.Drawing.Size(168, 6)
        '
        'mnuHelp_About
        '
        Me.mnuHelp_About.Name = "mnuHelp_About"
        Me.mnuHelp_About.Size = New System.Drawing.Size(171, 22)
        Me.mnuHelp_About.Text = "&About"
        '
        'pnlTop
        '
        Me.pnlTop.BackgroundImage = CType(resources.GetObject("pnlTop.BackgroundImage"), System.Drawing.Image)
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTop.Controls.Add(Me.tabDB)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 24)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(740, 168)
        Me.pnlTop.TabIndex = 0
        '
        'tabDB
        '
        Me.tabDB.Controls.Add(Me.tpgAccess)
        Me.tabDB.Controls.Add(Me.tpgSQL)
        Me.tabDB.Controls.Add(Me.tpgSQLConnStr)
        Me.tabDB.Controls.Add(Me.tpgMySQL)
        Me.tabDB.Controls.Add(Me.tpgdBase)
        Me.tabDB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tabDB.Location = New System.Drawing.Point(0, 7)
        Me.tabDB.Name = "tabDB"
        Me.tabDB.SelectedIndex = 0
        Me.tabDB.Size = New System.Drawing.Size(736, 157)
        Me.tabDB.TabIndex = 0
        Me.tabDB.TabStop = False
        '
        'tpgAccess
        '
        Me.tpgAccess.BackgroundImage = CType(resources.GetObject("tpgAccess.BackgroundImage"), System.Drawing.Image)
        Me.tpgAccess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgAccess.Controls.Add(Me.btnAccess_Connect)
        Me.tpgAccess.Controls.Add(Me.lblAccess_Password)
        Me.tpgAccess.Controls.Add(Me.txtAccess_Password)
        Me.tpgAccess.Controls.Add(Me.btnAccess_Browse)
        Me.tpgAccess.Controls.Add(Me.txtAccess_DatabasePath)
        Me.tpgAccess.Controls.Add(Me.lblAccess_DatabasePath)
        Me.tpgAccess.Location = New System.Drawing.Point(4, 22)
        Me.tpgAccess.Name = "tpgAccess"
        Me.tpgAccess.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgAccess.Size = New System.Drawing.Size(728, 131)
        Me.tpgAccess.TabIndex = 0
        Me.tpgAccess.Text = "  Access  "
        Me.tpgAccess.UseVisualStyleBackColor = True
        '
        'btnAccess_Connect
        '
        Me.btnAccess_Connect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAccess_Connect.Image = CType(resources.GetObject("btnAccess_Connect.Image"), System.Drawing.Image)
        Me.btnAccess_Connect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAccess_Connect.Location = New System.Drawing.Point(646, 93)
        Me.btnAccess_Connect.Name = "btnAccess_Connect"
        Me.btnAccess_Connect.Size = New System.Drawing.Size(72, 23)
        Me.btnAccess_Connect.TabIndex = 3
        Me.btnAccess_Connect.Text = "Connect"
        Me.btnAccess_Connect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAccess_Connect.UseVisualStyleBackColor = True
        '
        'lblAccess_Password
        '
        Me.lblAccess_Password.AutoSize = True
        Me.lblAccess_Password.Location = New System.Drawing.Point(6, 46)
        Me.lblAccess_Password.Name = "lblAccess_Password"
        Me.lblAccess_Password.Size = New System.Drawing.Size(53, 13)
        Me.lblAccess_Password.TabIndex = 33
        Me.lblAccess_Password.Text = "Password"
        '
        'txtAccess_Password
        '
        Me.txtAccess_Password.BackColor = System.Drawing.SystemColors.Window
        Me.txtAccess_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccess_Password.Location = New System.Drawing.Point(90, 43)
        Me.txtAccess_Password.Name = "txtAccess_Password"
        Me.txtAccess_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAccess_Password.Size = New System.Drawing.Size(168, 20)
        Me.txtAccess_Password.TabIndex = 1
        '
        'btnAccess_Browse
        '
        Me.btnAccess_Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAccess_Browse.Image = CType(resources.GetObject("btnAccess_Browse.Image"), System.Drawing.Image)
        Me.btnAccess_Browse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAccess_Browse.Location = New System.Drawing.Point(646, 15)
        Me.btnAccess_Browse.Name = "btnAccess_Browse"
        Me.btnAccess_Browse.Size = New System.Drawing.Size(72, 23)
        Me.btnAccess_Browse.TabIndex = 2
        Me.btnAccess_Browse.Text = "Browse"
        Me.btnAccess_Browse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAccess_Browse.UseVisualStyleBackColor = True
        '
        'txtAccess_DatabasePath
        '
        Me.txtAccess_DatabasePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccess_DatabasePath.BackColor = System.Drawing.SystemColors.Window
        Me.txtAccess_DatabasePath.Location = New System.Drawing.Point(90, 17)
        Me.txtAccess_DatabasePath.Name = "txtAccess_DatabasePath"
        Me.txtAccess_DatabasePath.Size = New System.Drawing.Size(550, 20)
        Me.txtAccess_DatabasePath.TabIndex = 0
        '
        'lblAccess_DatabasePath
        '
        Me.lblAccess_DatabasePath.AutoSize = True
        Me.lblAccess_DatabasePath.Location = New System.Drawing.Point(6, 20)
        Me.lblAccess_DatabasePath.Name = "lblAccess_DatabasePath"
        Me.lblAccess_DatabasePath.Size = New System.Drawing.Size(78, 13)
        Me.lblAccess_DatabasePath.TabIndex = 31
        Me.lblAccess_DatabasePath.Text = "Database Path"
        '
        'tpgSQL
        '
        Me.tpgSQL.BackgroundImage = CType(resources.GetObject("tpgSQL.BackgroundImage"), System.Drawing.Image)
        Me.tpgSQL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgSQL.Controls.Add(Me.btnSQL_Connect)
        Me.tpgSQL.Controls.Add(Me.txtSQL_Server)
        Me.tpgSQL.Controls.Add(Me.lblSQL_Password)
        Me.tpgSQL.Controls.Add(Me.txtSQL_Password)
        Me.tpgSQL.Controls.Add(Me.txtSQL_UserID)
        Me.tpgSQL.Controls.Add(Me.lblSQL_UserID)
        Me.tpgSQL.Controls.Add(Me.btnSQL_Browse)
        Me.tpgSQL.Controls.Add(Me.txtSQL_Database)
        Me.tpgSQL.Controls.Add(Me.lblSQL_Database)
        Me.tpgSQL.Controls.Add(Me.lblSQL_Server)
        Me.tpgSQL.Location = New System.Drawing.Point(4, 22)
        Me.tpgSQL.Name = "tpgSQL"
        Me.tpgSQL.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgSQL.Size = New System.Drawing.Size(728, 131)
        Me.tpgSQL.TabIndex = 1
        Me.tpgSQL.Text = "  SQL  "
        Me.tpgSQL.UseVisualStyleBackColor = True
        '
        'btnSQL_Connect
        '
        Me.btnSQL_Connect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSQL_Connect.Image = CType(resources.GetObject("btnSQL_Connect.Image"), System.Drawing.Image)
        Me.btnSQL_Connect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSQL_Connect.Location = New System.Drawing.Point(646, 93)
        Me.btnSQL_Connect.Name = "btnSQL_Connect"
        Me.btnSQL_Connect.Size = New System.Drawing.Size(72, 23)
        Me.btnSQL_Connect.TabIndex = 5
        Me.btnSQL_Connect.Text = "Connect"
        Me.btnSQL_Connect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSQL_Connect.UseVisualStyleBackColor = True
        '
        'txtSQL_Server
        '
        Me.txtSQL_Server.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQL_Server.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQL_Server.Location = New System.Drawing.Point(201, 17)
        Me.txtSQL_Server.Name = "txtSQL_Server"
        Me.txtSQL_Server.Size = New System.Drawing.Size(439, 20)
        Me.txtSQL_Server.TabIndex = 0
        '
        'lblSQL_Password
        '
        Me.lblSQL_Password.AutoSize = True
        Me.lblSQL_Password.Image = CType(resources.GetObject("lblSQL_Password.Image"), System.Drawing.Image)
        Me.lblSQL_Password.Location = New System.Drawing.Point(6, 98)
        Me.lblSQL_Password.Name = "lblSQL_Password"
        Me.lblSQL_Password.Size = New System.Drawing.Size(53, 13)
        Me.lblSQL_Password.TabIndex = 37
        Me.lblSQL_Password.Text = "Password"
        '
        'txtSQL_Password
        '
        Me.txtSQL_Password.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQL_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQL_Password.Location = New System.Drawing.Point(201, 95)
        Me.txtSQL_Password.Name = "txtSQL_Password"
        Me.txtSQL_Password.Size = New System.Drawing.Size(168, 20)
        Me.txtSQL_Password.TabIndex = 3
        '
        'txtSQL_UserID
        '
        Me.txtSQL_UserID.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQL_UserID.Location = New System.Drawing.Point(201, 69)
        Me.txtSQL_UserID.Name = "txtSQL_UserID"
        Me.txtSQL_UserID.Size = New System.Drawing.Size(168, 20)
        Me.txtSQL_UserID.TabIndex = 2
        '
        'lblSQL_UserID
        '
        Me.lblSQL_UserID.AutoSize = True
        Me.lblSQL_UserID.Image = CType(resources.GetObject("lblSQL_UserID.Image"), System.Drawing.Image)
        Me.lblSQL_UserID.Location = New System.Drawing.Point(6, 72)
        Me.lblSQL_UserID.Name = "lblSQL_UserID"
        Me.lblSQL_UserID.Size = New System.Drawing.Size(43, 13)
        Me.lblSQL_UserID.TabIndex = 36
        Me.lblSQL_UserID.Text = "User ID"
        '
        'btnSQL_Browse
        '
        Me.btnSQL_Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSQL_Browse.Image = CType(resources.GetObject("btnSQL_Browse.Image"), System.Drawing.Image)
        Me.btnSQL_Browse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSQL_Browse.Location = New System.Drawing.Point(646, 41)
        Me.btnSQL_Browse.Name = "btnSQL_Browse"
        Me.btnSQL_Browse.Size = New System.Drawing.Size(72, 23)
        Me.btnSQL_Browse.TabIndex = 4
        Me.btnSQL_Browse.Text = "Browse"
        Me.btnSQL_Browse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSQL_Browse.UseVisualStyleBackColor = True
        '
        'txtSQL_Database
        '
        Me.txtSQL_Database.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQL_Database.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQL_Database.Location = New System.Drawing.Point(201, 43)
        Me.txtSQL_Database.Name = "txtSQL_Database"
        Me.txtSQL_Database.Size = New System.Drawing.Size(439, 20)
        Me.txtSQL_Database.TabIndex = 1
        '
        'lblSQL_Database
        '
        Me.lblSQL_Database.AutoSize = True
        Me.lblSQL_Database.Image = CType(resources.GetObject("lblSQL_Database.Image"), System.Drawing.Image)
        Me.lblSQL_Database.Location = New System.Drawing.Point(6, 46)
        Me.lblSQL_Database.Name = "lblSQL_Database"
        Me.lblSQL_Database.Size = New System.Drawing.Size(140, 13)
        Me.lblSQL_Database.TabIndex = 34
        Me.lblSQL_Database.Text = "Database Name or Full Path"
        '
        'lblSQL_Server
        '
        Me.lblSQL_Server.AutoSize = True
        Me.lblSQL_Server.Image = CType(resources.GetObject("lblSQL_Server.Image"), System.Drawing.Image)
        Me.lblSQL_Server.Location = New System.Drawing.Point(6, 20)
        Me.lblSQL_Server.Name = "lblSQL_Server"
        Me.lblSQL_Server.Size = New System.Drawing.Size(189, 13)
        Me.lblSQL_Server.TabIndex = 29
        Me.lblSQL_Server.Text = "SQL Server Name or Network Address"
        '
        'tpgSQLConnStr
        '
        Me.tpgSQLConnStr.BackgroundImage = CType(resources.GetObject("tpgSQLConnStr.BackgroundImage"), System.Drawing.Image)
        Me.tpgSQLConnStr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgSQLConnStr.Controls.Add(Me.btnSQLConnStr_Connect)
        Me.tpgSQLConnStr.Controls.Add(Me.txtSQLConnStr_ConnectionString)
        Me.tpgSQLConnStr.Controls.Add(Me.lblSQLDatabaseConnectionString)
        Me.tpgSQLConnStr.Location = New System.Drawing.Point(4, 22)
        Me.tpgSQLConnStr.Name = "tpgSQLConnStr"
        Me.tpgSQLConnStr.Size = New System.Drawing.Size(728, 131)
        Me.tpgSQLConnStr.TabIndex = 2
        Me.tpgSQLConnStr.Text = "  SQL (Conn Str)  "
        Me.tpgSQLConnStr.UseVisualStyleBackColor = True
        '
        'btnSQLConnStr_Connect
        '
        Me.btnSQLConnStr_Connect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSQLConnStr_Connect.Image = CType(resources.GetObject("btnSQLConnStr_Connect.Image"), System.Drawing.Image)
        Me.btnSQLConnStr_Connect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSQLConnStr_Connect.Location = New System.Drawing.Point(646, 93)
        Me.btnSQLConnStr_Connect.Name = "btnSQLConnStr_Connect"
        Me.btnSQLConnStr_Connect.Size = New System.Drawing.Size(72, 23)
        Me.btnSQLConnStr_Connect.TabIndex = 1
        Me.btnSQLConnStr_Connect.Text = "Connect"
        Me.btnSQLConnStr_Connect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSQLConnStr_Connect.UseVisualStyleBackColor = True
        '
        'txtSQLConnStr_ConnectionString
        '
        Me.txtSQLConnStr_ConnectionString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLConnStr_ConnectionString.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQLConnStr_ConnectionString.Location = New System.Drawing.Point(9, 36)
        Me.txtSQLConnStr_ConnectionString.Multiline = True
        Me.txtSQLConnStr_ConnectionString.Name = "txtSQLConnStr_ConnectionString"
        Me.txtSQLConnStr_ConnectionString.Size = New System.Drawing.Size(631, 80)
        Me.txtSQLConnStr_ConnectionString.TabIndex = 0
        '
        'lblSQLDatabaseConnectionString
        '
        Me.lblSQLDatabaseConnectionString.AutoSize = True
        Me.lblSQLDatabaseConnectionString.Image = CType(resources.GetObject("lblSQLDatabaseConnectionString.Image"), System.Drawing.Image)
        Me.lblSQLDatabaseConnectionString.Location = New System.Drawing.Point(6, 20)
        Me.lblSQLDatabaseConnectionString.Name = "lblSQLDatabaseConnectionString"
        Me.lblSQLDatabaseConnectionString.Size = New System.Drawing.Size(164, 13)
        Me.lblSQLDatabaseConnectionString.TabIndex = 31
        Me.lblSQLDatabaseConnectionString.Text = "SQL Database Connection String"
        '
        'tpgMySQL
        '
        Me.tpgMySQL.BackgroundImage = CType(resources.GetObject("tpgMySQL.BackgroundImage"), System.Drawing.Image)
        Me.tpgMySQL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgMySQL.Controls.Add(Me.btnMySQL_Connect)
        Me.tpgMySQL.Controls.Add(Me.cmbMySQL_Databases)
        Me.tpgMySQL.Controls.Add(Me.txtMySQL_Server)
        Me.tpgMySQL.Controls.Add(Me.lblMySQL_Password)
        Me.tpgMySQL.Controls.Add(Me.txtMySQL_Password)
        Me.tpgMySQL.Controls.Add(Me.txtMySQL_UserID)
        Me.tpgMySQL.Controls.Add(Me.lblMySQL_UserID)
        Me.tpgMySQL.Controls.Add(Me.lblMySQL_Database)
        Me.tpgMySQL.Controls.Add(Me.lblMySQL_Server)
        Me.tpgMySQL.Location = New System.Drawing.Point(4, 22)
        Me.tpgMySQL.Name = "tpgMySQL"
        Me.tpgMySQL.Size = New System.Drawing.Size(728, 131)
        Me.tpgMySQL.TabIndex = 4
        Me.tpgMySQL.Text = "  MySQL  "
        Me.tpgMySQL.UseVisualStyleBackColor = True
        '
        'btnMySQL_Connect
        '
        Me.btnMySQL_Connect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMySQL_Connect.Image = CType(resources.GetObject("btnMySQL_Connect.Image"), System.Drawing.Image)
        Me.btnMySQL_Connect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMySQL_Connect.Location = New System.Drawing.Point(646, 93)
        Me.btnMySQL_Connect.Name = "btnMySQL_Connect"
        Me.btnMySQL_Connect.Size = New System.Drawing.Size(72, 23)
        Me.btnMySQL_Connect.TabIndex = 4
        Me.btnMySQL_Connect.Text = "Connect"
        Me.btnMySQL_Connect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMySQL_Connect.UseVisualStyleBackColor = True
        '
        'cmbMySQL_Databases
        '
        Me.cmbMySQL_Databases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMySQL_Databases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMySQL_Databases.FormattingEnabled = True
        Me.cmbMySQL_Databases.Location = New System.Drawing.Point(65, 95)
        Me.cmbMySQL_Databases.Name = "cmbMySQL_Databases"
        Me.cmbMySQL_Databases.Size = New System.Drawing.Size(575, 21)
        Me.cmbMySQL_Databases.Sorted = True
        Me.cmbMySQL_Databases.TabIndex = 3
        '
        'txtMySQL_Server
        '
        Me.txtMySQL_Server.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMySQL_Server.BackColor = System.Drawing.SystemColors.Window
        Me.txtMySQL_Server.Location = New System.Drawing.Point(65, 17)
        Me.txtMySQL_Server.Name = "txtMySQL_Server"
        Me.txtMySQL_Server.Size = New System.Drawing.Size(575, 20)
        Me.txtMySQL_Server.TabIndex = 0
        '
        'lblMySQL_Password
        '
        Me.lblMySQL_Password.AutoSize = True
        Me.lblMySQL_Password.Image = CType(resources.GetObject("lblMySQL_Password.Image"), System.Drawing.Image)
        Me.lblMySQL_Password.Location = New System.Drawing.Point(6, 72)
        Me.lblMySQL_Password.Name = "lblMySQL_Password"
        Me.lblMySQL_Password.Size = New System.Drawing.Size(53, 13)
        Me.lblMySQL_Password.TabIndex = 36
        Me.lblMySQL_Password.Text = "Password"
        '
        'txtMySQL_Password
        '
        Me.txtMySQL_Password.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMySQL_Password.BackColor = System.Drawing.SystemColors.Window
        Me.txtMySQL_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMySQL_Password.Location = New System.Drawing.Point(65, 69)
        Me.txtMySQL_Password.Name = "txtMySQL_Password"
        Me.txtMySQL_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtMySQL_Password.Size = New System.Drawing.Size(575, 20)
        Me.txtMySQL_Password.TabIndex = 2
        '
        'txtMySQL_UserID
        '
        Me.txtMySQL_UserID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMySQL_UserID.BackColor = System.Drawing.SystemColors.Window
        Me.txtMySQL_UserID.Location = New System.Drawing.Point(65, 43)
        Me.txtMySQL_UserID.Name = "txtMySQL_UserID"
        Me.txtMySQL_UserID.Size = New System.Drawing.Size(575, 20)
        Me.txtMySQL_UserID.TabIndex = 1
        '
        'lblMySQL_UserID
        '
        Me.lblMySQL_UserID.AutoSize = True
        Me.lblMySQL_UserID.Image = CType(resources.GetObject("lblMySQL_UserID.Image"), System.Drawing.Image)
        Me.lblMySQL_UserID.Location = New System.Drawing.Point(6, 46)
        Me.lblMySQL_UserID.Name = "lblMySQL_UserID"
        Me.lblMySQL_UserID.Size = New System.Drawing.Size(43, 13)
        Me.lblMySQL_UserID.TabIndex = 35
        Me.lblMySQL_UserID.Text = "User ID"
        '
        'lblMySQL_Database
        '
        Me.lblMySQL_Database.AutoSize = True
        Me.lblMySQL_Database.Image = CType(resources.GetObject("lblMySQL_Database.Image"), System.Drawing.Image)
        Me.lblMySQL_Database.Location = New System.Drawing.Point(6, 98)
        Me.lblMySQL_Database.Name = "lblMySQL_Database"
        Me.lblMySQL_Database.Size = New System.Drawing.Size(53, 13)
        Me.lblMySQL_Database.TabIndex = 33
        Me.lblMySQL_Database.Text = "Database"
        '
        'lblMySQL_Server
        '
        Me.lblMySQL_Server.AutoSize = True
        Me.lblMySQL_Server.Image = CType(resources.GetObject("lblMySQL_Server.Image"), System.Drawing.Image)
        Me.lblMySQL_Server.Location = New System.Drawing.Point(6, 20)
        Me.lblMySQL_Server.Name = "lblMySQL_Server"
        Me.lblMySQL_Server.Size = New System.Drawing.Size(38, 13)
        Me.lblMySQL_Server.TabIndex = 30
        Me.lblMySQL_Server.Text = "Server"
        '
        'tpgdBase
        '
        Me.tpgdBase.BackgroundImage = CType(resources.GetObject("tpgdBase.BackgroundImage"), System.Drawing.Image)
        Me.tpgdBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgdBase.Controls.Add(Me.btndBase_Connect)
        Me.tpgdBase.Controls.Add(Me.btndBase_Browse)
        Me.tpgdBase.Controls.Add(Me.txtdBase_DatabaseFolder)
        Me.tpgdBase.Controls.Add(Me.lbldBase_DatabaseFolder)
        Me.tpgdBase.Location = New System.Drawing.Point(4, 22)
        Me.tpgdBase.Name = "tpgdBase"
        Me.tpgdBase.Size = New System.Drawing.Size(728, 131)
        Me.tpgdBase.TabIndex = 5
        Me.tpgdBase.Text = "  dBase  "
        Me.tpgdBase.UseVisualStyleBackColor = True
        '
        'btndBase_Connect
        '
        Me.btndBase_Connect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btndBase_Connect.Image = CType(resources.GetObject("btndBase_Connect.Image"), System.Drawing.Image)
        Me.btndBase_Connect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btndBase_Connect.Location = New System.Drawing.Point(646, 93)
        Me.btndBase_Connect.Name = "btndBase_Connect"
        Me.btndBase_Connect.Size = New System.Drawing.Size(72, 23)
        Me.btndBase_Connect.TabIndex = 2
        Me.btndBase_Connect.Text = "Connect"
        Me.btndBase_Connect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btndBase_Connect.UseVisualStyleBackColor = True
        '
        'btndBase_Browse
        '
        Me.btndBase_Browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btndBase_Browse.Image = CType(resources.GetObject("btndBase_Browse.Image"), System.Drawing.Image)
        Me.btndBase_Browse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btndBase_Browse.Location = New System.Drawing.Point(646, 15)
        Me.btndBase_Browse.Name = "btndBase_Browse"
        Me.btndBase_Browse.Size = New System.Drawing.Size(72, 23)
        Me.btndBase_Browse.TabIndex = 1
        Me.btndBase_Browse.Text = "Browse"
        Me.btndBase_Browse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btndBase_Browse.UseVisualStyleBackColor = True
        '
        'txtdBase_DatabaseFolder
        '
        Me.txtdBase_DatabaseFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtdBase_DatabaseFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtdBase_DatabaseFolder.Location = New System.Drawing.Point(97, 17)
        Me.txtdBase_DatabaseFolder.Name = "txtdBase_DatabaseFolder"
        Me.txtdBase_DatabaseFolder.Size = New System.Drawing.Size(543, 20)
        Me.txtdBase_DatabaseFolder.TabIndex = 0
        '
        'lbldBase_DatabaseFolder
        '
        Me.lbldBase_DatabaseFolder.AutoSize = True
        Me.lbldBase_DatabaseFolder.Image = CType(resources.GetObject("lbldBase_DatabaseFolder.Image"), System.Drawing.Image)
        Me.lbldBase_DatabaseFolder.Location = New System.Drawing.Point(6, 20)
        Me.lbldBase_DatabaseFolder.Name = "lbldBase_DatabaseFolder"
        Me.lbldBase_DatabaseFolder.Size = New System.Drawing.Size(85, 13)
        Me.lbldBase_DatabaseFolder.TabIndex = 6
        Me.lbldBase_DatabaseFolder.Text = "Database Folder"
        '
        'pnlTables
        '
        Me.pnlTables.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTables.Controls.Add(Me.btnUncheck)
        Me.pnlTables.Controls.Add(Me.btnCheckAll)
        Me.pnlTables.Controls.Add(Me.lvwTables)
        Me.pnlTables.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTables.Location = New System.Drawing.Point(0, 192)
        Me.pnlTables.MinimumSize = New System.Drawing.Size(180, 4)
        Me.pnlTables.Name = "pnlTables"
        Me.pnlTables.Size = New System.Drawing.Size(180, 261)
        Me.pnlTables.TabIndex = 1
        '
        'btnUncheck
        '
        Me.btnUncheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUncheck.Image = CType(resources.GetObject("btnUncheck.Image"), System.Drawing.Image)
        Me.btnUncheck.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUncheck.Location = New System.Drawing.Point(91, 231)
        Me.btnUncheck.Name = "btnUncheck"
        Me.btnUncheck.Size = New System.Drawing.Size(75, 23)
        Me.btnUncheck.TabIndex = 2
        Me.btnUncheck.Text = "Uncheck"
        Me.btnUncheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUncheck.UseVisualStyleBackColor = True
        '
        'btnCheckAll
        '
        Me.btnCheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCheckAll.Image = CType(resources.GetObject("btnCheckAll.Image"), System.Drawing.Image)
        Me.btnCheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckAll.Location = New System.Drawing.Point(10, 231)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Size = New System.Drawing.Size(75, 23)
        Me.btnCheckAll.TabIndex = 1
        Me.btnCheckAll.Text = "Check All"
        Me.btnCheckAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCheckAll.UseVisualStyleBackColor = True
        '
        'lvwTables
        '
        Me.lvwTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwTables.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwTables.CheckBoxes = True
        Me.lvwTables.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdrTables})
        Me.lvwTables.FullRowSelect = True
        Me.lvwTables.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwTables.HideSelection = False
        Me.lvwTables.Location = New System.Drawing.Point(0, 0)
        Me.lvwTables.MultiSelect = False
        Me.lvwTables.Name = "lvwTables"
        Me.lvwTables.Size = New System.Drawing.Size(176, 225)
        Me.lvwTables.TabIndex = 0
        Me.lvwTables.UseCompatibleStateImageBehavior = False
        Me.lvwTables.View = System.Windows.Forms.View.Details
        '
        'chdrTables
        '
        Me.chdrTables.Text = "Tables"
        Me.chdrTables.Width = 155
        '
        'splLeft
        '
        Me.splLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splLeft.Location = New System.Drawing.Point(180, 192)
        Me.splLeft.Name = "splLeft"
        Me.splLeft.Size = New System.Drawing.Size(6, 261)
        Me.splLeft.TabIndex = 4
        Me.splLeft.TabStop = False
        '
        'pnlOutput
        '
        Me.pnlOutput.BackgroundImage = CType(resources.GetObject("pnlOutput.BackgroundImage"), System.Drawing.Image)
        Me.pnlOutput.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOutput.Controls.Add(Me.picLogo)
        Me.pnlOutput.Controls.Add(Me.chkPrint)
        Me.pnlOutput.Controls.Add(Me.btnBuild)
        Me.pnlOutput.Controls.Add(Me.tabOutput)
        Me.pnlOutput.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlOutput.Location = New System.Drawing.Point(321, 192)
        Me.pnlOutput.MinimumSize = New System.Drawing.Size(419, 219)
        Me.pnlOutput.Name = "pnlOutput"
        Me.pnlOutput.Size = New System.Drawing.Size(419, 261)
        Me.pnlOutput.TabIndex = 3
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(263, 231)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(146, 23)
        Me.picLogo.TabIndex = 53
        Me.picLogo.TabStop = False
        '
        'chkPrint
        '
        Me.chkPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPrint.AutoSize = True
        Me.chkPrint.BackgroundImage = CType(resources.GetObject("chkPrint.BackgroundImage"), System.Drawing.Image)
        Me.chkPrint.Location = New System.Drawing.Point(278, 9)
        Me.chkPrint.Name = "chkPrint"
        Me.chkPrint.Size = New System.Drawing.Size(47, 17)
        Me.chkPrint.TabIndex = 1
        Me.chkPrint.Text = "Print"
        Me.chkPrint.UseVisualStyleBackColor = True
        '
        'btnBuild
        '
        Me.btnBuild.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuild.Image = CType(resources.GetObject("btnBuild.Image"), System.Drawing.Image)
        Me.btnBuild.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuild.Location = New System.Drawing.Point(331, 5)
        Me.btnBuild.Name = "btnBuild"
        Me.btnBuild.Size = New System.Drawing.Size(72, 23)
        Me.btnBuild.TabIndex = 2
        Me.btnBuild.Text = "Build"
        Me.btnBuild.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuild.UseVisualStyleBackColor = True
        '
        'tabOutput
        '
        Me.tabOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabOutput.Controls.Add(Me.tpgVBModule)
        Me.tabOutput.Controls.Add(Me.tpgVBClass)
        Me.tabOutput.Controls.Add(Me.tpgCSharpClass)
        Me.tabOutput.Location = New System.Drawing.Point(-2, 15)
        Me.tabOutput.Name = "tabOutput"
        Me.tabOutput.SelectedIndex = 0
        Me.tabOutput.Size = New System.Drawing.Size(419, 210)
        Me.tabOutput.TabIndex = 0
        '
        'tpgVBModule
        '
        Me.tpgVBModule.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgVBModule.Controls.Add(Me.chkVBMRegionStatements)
        Me.tpgVBModule.Controls.Add(Me.rdoVBMFriend)
        Me.tpgVBModule.Controls.Add(Me.rdoVBMPrivate)
        Me.tpgVBModule.Controls.Add(Me.rdoVBMPublic)
        Me.tpgVBModule.Controls.Add(Me.lblVBMScopeOfConstants)
        Me.tpgVBModule.Controls.Add(Me.txtVBMModuleName)
        Me.tpgVBModule.Controls.Add(Me.lblVBMModule)
        Me.tpgVBModule.Controls.Add(Me.txtVBMFilename)
        Me.tpgVBModule.Controls.Add(Me.lblVBMNameForFile)
        Me.tpgVBModule.Controls.Add(Me.txtVBMColumnPrefix)
        Me.tpgVBModule.Controls.Add(Me.lblVBMColumns)
        Me.tpgVBModule.Controls.Add(Me.txtVBMTablePrefix)
        Me.tpgVBModule.Controls.Add(Me.lblVBMPrefixFor)
        Me.tpgVBModule.Controls.Add(Me.btnVBMBrowse)
        Me.tpgVBModule.Controls.Add(Me.txtVBMFolder)
        Me.tpgVBModule.Controls.Add(Me.lblVBMFolder)
        Me.tpgVBModule.Location = New System.Drawing.Point(4, 22)
        Me.tpgVBModule.Name = "tpgVBModule"
        Me.tpgVBModule.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgVBModule.Size = New System.Drawing.Size(411, 184)
        Me.tpgVBModule.TabIndex = 0
        Me.tpgVBModule.Text = "  VB Module  "
        Me.tpgVBModule.UseVisualStyleBackColor = True
        '
        'chkVBMRegionStatements
        '
        Me.chkVBMRegionStatements.AutoSize = True
        Me.chkVBMRegionStatements.Location = New System.Drawing.Point(5, 162)
        Me.chkVBMRegionStatements.Name = "chkVBMRegionStatements"
        Me.chkVBMRegionStatements.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkVBMRegionStatements.Size = New System.Drawing.Size(120, 17)
        Me.chkVBMRegionStatements.TabIndex = 9
        Me.chkVBMRegionStatements.Text = "Region statements  "
        Me.chkVBMRegionStatements.UseVisualStyleBackColor = True
        '
        'rdoVBMFriend
        '
        Me.rdoVBMFriend.AutoSize = True
        Me.rdoVBMFriend.Location = New System.Drawing.Point(235, 139)
        Me.rdoVBMFriend.Name = "rdoVBMFriend"
        Me.rdoVBMFriend.Size = New System.Drawing.Size(54, 17)
        Me.rdoVBMFriend.TabIndex = 8
        Me.rdoVBMFriend.Text = "Friend"
        Me.rdoVBMFriend.UseVisualStyleBackColor = True
        '
        'rdoVBMPrivate
        '
        Me.rdoVBMPrivate.AutoSize = True
        Me.rdoVBMPrivate.Location = New System.Drawing.Point(171, 139)
        Me.rdoVBMPrivate.Name = "rdoVBMPrivate"
        Me.rdoVBMPrivate.Size = New System.Drawing.Size(58, 17)
        Me.rdoVBMPrivate.TabIndex = 7
        Me.rdoVBMPrivate.Text = "Private"
        Me.rdoVBMPrivate.UseVisualStyleBackColor = True
        '
        'rdoVBMPublic
        '
        Me.rdoVBMPublic.AutoSize = True
        Me.rdoVBMPublic.Checked = True
        Me.rdoVBMPublic.Location = New System.Drawing.Point(111, 139)
        Me.rdoVBMPublic.Name = "rdoVBMPublic"
        Me.rdoVBMPublic.Size = New System.Drawing.Size(54, 17)
        Me.rdoVBMPublic.TabIndex = 6
        Me.rdoVBMPublic.TabStop = True
        Me.rdoVBMPublic.Text = "Public"
        Me.rdoVBMPublic.UseVisualStyleBackColor = True
        '
        'lblVBMScopeOfConstants
        '
        Me.lblVBMScopeOfConstants.AutoSize = True
        Me.lblVBMScopeOfConstants.Location = New System.Drawing.Point(6, 141)
        Me.lblVBMScopeOfConstants.Name = "lblVBMScopeOfConstants"
        Me.lblVBMScopeOfConstants.Size = New System.Drawing.Size(99, 13)
        Me.lblVBMScopeOfConstants.TabIndex = 51
        Me.lblVBMScopeOfConstants.Text = "Scope of constants"
        '
        'txtVBMModuleName
        '
        Me.txtVBMModuleName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVBMModuleName.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBMModuleName.Location = New System.Drawing.Point(111, 35)
        Me.txtVBMModuleName.Name = "txtVBMModuleName"
        Me.txtVBMModuleName.Size = New System.Drawing.Size(210, 20)
        Me.txtVBMModuleName.TabIndex = 1
        '
        'lblVBMModule
        '
        Me.lblVBMModule.AutoSize = True
        Me.lblVBMModule.Location = New System.Drawing.Point(66, 38)
        Me.lblVBMModule.Name = "lblVBMModule"
        Me.lblVBMModule.Size = New System.Drawing.Size(42, 13)
        Me.lblVBMModule.TabIndex = 49
        Me.lblVBMModule.Text = "Module"
        '
        'txtVBMFilename
        '
        Me.txtVBMFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVBMFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBMFilename.Location = New System.Drawing.Point(111, 9)
        Me.txtVBMFilename.Name = "txtVBMFilename"
        Me.txtVBMFilename.Size = New System.Drawing.Size(210, 20)
        Me.txtVBMFilename.TabIndex = 0
        '
        'lblVBMNameForFile
        '
        Me.lblVBMNameForFile.AutoSize = True
        Me.lblVBMNameForFile.Location = New System.Drawing.Point(6, 12)
        Me.lblVBMNameForFile.Name = "lblVBMNameForFile"
        Me.lblVBMNameForFile.Size = New System.Drawing.Size(102, 13)
        Me.lblVBMNameForFile.TabIndex = 47
        Me.lblVBMNameForFile.Text = "Name for            File"
        '
        'txtVBMColumnPrefix
        '
        Me.txtVBMColumnPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBMColumnPrefix.Location = New System.Drawing.Point(111, 113)
        Me.txtVBMColumnPrefix.Name = "txtVBMColumnPrefix"
        Me.txtVBMColumnPrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtVBMColumnPrefix.TabIndex = 5
        '
        'lblVBMColumns
        '
        Me.lblVBMColumns.AutoSize = True
        Me.lblVBMColumns.Location = New System.Drawing.Point(60, 116)
        Me.lblVBMColumns.Name = "lblVBMColumns"
        Me.lblVBMColumns.Size = New System.Drawing.Size(47, 13)
        Me.lblVBMColumns.TabIndex = 45
        Me.lblVBMColumns.Text = "Columns"
        '
        'txtVBMTablePrefix
        '
        Me.txtVBMTablePrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBMTablePrefix.Location = New System.Drawing.Point(111, 87)
        Me.txtVBMTablePrefix.Name = "txtVBMTablePrefix"
        Me.txtVBMTablePrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtVBMTablePrefix.TabIndex = 4
        '
        'lblVBMPrefixFor
        '
        Me.lblVBMPrefixFor.AutoSize = True
        Me.lblVBMPrefixFor.Location = New System.Drawing.Point(6, 90)
        Me.lblVBMPrefixFor.Name = "lblVBMPrefixFor"
        Me.lblVBMPrefixFor.Size = New System.Drawing.Size(101, 13)
        Me.lblVBMPrefixFor.TabIndex = 43
        Me.lblVBMPrefixFor.Text = "Prefix for       Tables"
        '
        'btnVBMBrowse
        '
        Me.btnVBMBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVBMBrowse.Image = CType(resources.GetObject("btnVBMBrowse.Image"), System.Drawing.Image)
        Me.btnVBMBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVBMBrowse.Location = New System.Drawing.Point(327, 59)
        Me.btnVBMBrowse.Name = "btnVBMBrowse"
        Me.btnVBMBrowse.Size = New System.Drawing.Size(72, 23)
        Me.btnVBMBrowse.TabIndex = 3
        Me.btnVBMBrowse.Text = "Browse"
        Me.btnVBMBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVBMBrowse.UseVisualStyleBackColor = True
        '
        'txtVBMFolder
        '
        Me.txtVBMFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVBMFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBMFolder.Location = New System.Drawing.Point(111, 61)
        Me.txtVBMFolder.Name = "txtVBMFolder"
        Me.txtVBMFolder.Size = New System.Drawing.Size(210, 20)
        Me.txtVBMFolder.TabIndex = 2
        '
        'lblVBMFolder
        '
        Me.lblVBMFolder.AutoSize = True
        Me.lblVBMFolder.Location = New System.Drawing.Point(6, 64)
        Me.lblVBMFolder.Name = "lblVBMFolder"
        Me.lblVBMFolder.Size = New System.Drawing.Size(68, 13)
        Me.lblVBMFolder.TabIndex = 41
        Me.lblVBMFolder.Text = "Output folder"
        '
        'tpgVBClass
        '
        Me.tpgVBClass.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgVBClass.Controls.Add(Me.lblVBCTables)
        Me.tpgVBClass.Controls.Add(Me.lblVBCClasses)
        Me.tpgVBClass.Controls.Add(Me.txtVBCClassesPrefix)
        Me.tpgVBClass.Controls.Add(Me.chkVBCRegionStatements)
        Me.tpgVBClass.Controls.Add(Me.txtVBCFilename)
        Me.tpgVBClass.Controls.Add(Me.lblVBCNameForFile)
        Me.tpgVBClass.Controls.Add(Me.txtVBCColumnPrefix)
        Me.tpgVBClass.Controls.Add(Me.lblVBCColumns)
        Me.tpgVBClass.Controls.Add(Me.txtVBCTablePrefix)
        Me.tpgVBClass.Controls.Add(Me.lblVBCPrefixFor)
        Me.tpgVBClass.Controls.Add(Me.btnVBCBrowse)
        Me.tpgVBClass.Controls.Add(Me.txtVBCFolder)
        Me.tpgVBClass.Controls.Add(Me.lblVBCFolder)
        Me.tpgVBClass.Location = New System.Drawing.Point(4, 22)
        Me.tpgVBClass.Name = "tpgVBClass"
        Me.tpgVBClass.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgVBClass.Size = New System.Drawing.Size(411, 184)
        Me.tpgVBClass.TabIndex = 1
        Me.tpgVBClass.Text = "  VB Class  "
        Me.tpgVBClass.UseVisualStyleBackColor = True
        '
        'lblVBCTables
        '
        Me.lblVBCTables.AutoSize = True
        Me.lblVBCTables.Location = New System.Drawing.Point(69, 90)
        Me.lblVBCTables.Name = "lblVBCTables"
        Me.lblVBCTables.Size = New System.Drawing.Size(39, 13)
        Me.lblVBCTables.TabIndex = 72
        Me.lblVBCTables.Text = "Tables"
        '
        'lblVBCClasses
        '
        Me.lblVBCClasses.AutoSize = True
        Me.lblVBCClasses.Location = New System.Drawing.Point(65, 64)
        Me.lblVBCClasses.Name = "lblVBCClasses"
        Me.lblVBCClasses.Size = New System.Drawing.Size(43, 13)
        Me.lblVBCClasses.TabIndex = 71
        Me.lblVBCClasses.Text = "Classes"
        '
        'txtVBCClassesPrefix
        '
        Me.txtVBCClassesPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBCClassesPrefix.Location = New System.Drawing.Point(111, 61)
        Me.txtVBCClassesPrefix.Name = "txtVBCClassesPrefix"
        Me.txtVBCClassesPrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtVBCClassesPrefix.TabIndex = 3
        '
        'chkVBCRegionStatements
        '
        Me.chkVBCRegionStatements.AutoSize = True
        Me.chkVBCRegionStatements.Location = New System.Drawing.Point(5, 139)
        Me.chkVBCRegionStatements.Name = "chkVBCRegionStatements"
        Me.chkVBCRegionStatements.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkVBCRegionStatements.Size = New System.Drawing.Size(120, 17)
        Me.chkVBCRegionStatements.TabIndex = 6
        Me.chkVBCRegionStatements.Text = "Region statements  "
        Me.chkVBCRegionStatements.UseVisualStyleBackColor = True
        '
        'txtVBCFilename
        '
        Me.txtVBCFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVBCFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBCFilename.Location = New System.Drawing.Point(111, 9)
        Me.txtVBCFilename.Name = "txtVBCFilename"
        Me.txtVBCFilename.Size = New System.Drawing.Size(210, 20)
        Me.txtVBCFilename.TabIndex = 0
        '
        'lblVBCNameForFile
        '
        Me.lblVBCNameForFile.AutoSize = True
        Me.lblVBCNameForFile.Location = New System.Drawing.Point(6, 12)
        Me.lblVBCNameForFile.Name = "lblVBCNameForFile"
        Me.lblVBCNameForFile.Size = New System.Drawing.Size(102, 13)
        Me.lblVBCNameForFile.TabIndex = 63
        Me.lblVBCNameForFile.Text = "Name for            File"
        '
        'txtVBCColumnPrefix
        '
        Me.txtVBCColumnPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBCColumnPrefix.Location = New System.Drawing.Point(111, 113)
        Me.txtVBCColumnPrefix.Name = "txtVBCColumnPrefix"
        Me.txtVBCColumnPrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtVBCColumnPrefix.TabIndex = 5
        '
        'lblVBCColumns
        '
        Me.lblVBCColumns.AutoSize = True
        Me.lblVBCColumns.Location = New System.Drawing.Point(61, 116)
        Me.lblVBCColumns.Name = "lblVBCColumns"
        Me.lblVBCColumns.Size = New System.Drawing.Size(47, 13)
        Me.lblVBCColumns.TabIndex = 61
        Me.lblVBCColumns.Text = "Columns"
        '
        'txtVBCTablePrefix
        '
        Me.txtVBCTablePrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBCTablePrefix.Location = New System.Drawing.Point(111, 87)
        Me.txtVBCTablePrefix.Name = "txtVBCTablePrefix"
        Me.txtVBCTablePrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtVBCTablePrefix.TabIndex = 4
        '
        'lblVBCPrefixFor
        '
        Me.lblVBCPrefixFor.AutoSize = True
        Me.lblVBCPrefixFor.Location = New System.Drawing.Point(6, 64)
        Me.lblVBCPrefixFor.Name = "lblVBCPrefixFor"
        Me.lblVBCPrefixFor.Size = New System.Drawing.Size(48, 13)
        Me.lblVBCPrefixFor.TabIndex = 59
        Me.lblVBCPrefixFor.Text = "Prefix for"
        '
        'btnVBCBrowse
        '
        Me.btnVBCBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVBCBrowse.Image = CType(resources.GetObject("btnVBCBrowse.Image"), System.Drawing.Image)
        Me.btnVBCBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVBCBrowse.Location = New System.Drawing.Point(327, 33)
        Me.btnVBCBrowse.Name = "btnVBCBrowse"
        Me.btnVBCBrowse.Size = New System.Drawing.Size(72, 23)
        Me.btnVBCBrowse.TabIndex = 2
        Me.btnVBCBrowse.Text = "Browse"
        Me.btnVBCBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVBCBrowse.UseVisualStyleBackColor = True
        '
        'txtVBCFolder
        '
        Me.txtVBCFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVBCFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtVBCFolder.Location = New System.Drawing.Point(111, 35)
        Me.txtVBCFolder.Name = "txtVBCFolder"
        Me.txtVBCFolder.Size = New System.Drawing.Size(210, 20)
        Me.txtVBCFolder.TabIndex = 1
        '
        'lblVBCFolder
        '
        Me.lblVBCFolder.AutoSize = True
        Me.lblVBCFolder.Location = New System.Drawing.Point(6, 38)
        Me.lblVBCFolder.Name = "lblVBCFolder"
        Me.lblVBCFolder.Size = New System.Drawing.Size(68, 13)
        Me.lblVBCFolder.TabIndex = 57
        Me.lblVBCFolder.Text = "Output folder"
        '
        'tpgCSharpClass
        '
        Me.tpgCSharpClass.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpgCSharpClass.Controls.Add(Me.lblCSCClasses)
        Me.tpgCSharpClass.Controls.Add(Me.txtCSCClassesPrefix)
        Me.tpgCSharpClass.Controls.Add(Me.lblCSCPrefixFor)
        Me.tpgCSharpClass.Controls.Add(Me.txtCSCNamespace)
        Me.tpgCSharpClass.Controls.Add(Me.lblCSCNamespace)
        Me.tpgCSharpClass.Controls.Add(Me.txtCSCFilename)
        Me.tpgCSharpClass.Controls.Add(Me.lblCSCNameForFile)
        Me.tpgCSharpClass.Controls.Add(Me.txtCSCColumnPrefix)
        Me.tpgCSharpClass.Controls.Add(Me.lblCSCColumns)
        Me.tpgCSharpClass.Controls.Add(Me.txtCSCTablePrefix)
        Me.tpgCSharpClass.Controls.Add(Me.lblCSCTables)
        Me.tpgCSharpClass.Controls.Add(Me.btnCSCBrowse)
        Me.tpgCSharpClass.Controls.Add(Me.txtCSCFolder)
        Me.tpgCSharpClass.Controls.Add(Me.lblCSCFolder)
        Me.tpgCSharpClass.Location = New System.Drawing.Point(4, 22)
        Me.tpgCSharpClass.Name = "tpgCSharpClass"
        Me.tpgCSharpClass.Size = New System.Drawing.Size(411, 184)
        Me.tpgCSharpClass.TabIndex = 2
        Me.tpgCSharpClass.Text = "  C# Class  "
        Me.tpgCSharpClass.UseVisualStyleBackColor = True
        '
        'lblCSCClasses
        '
        Me.lblCSCClasses.AutoSize = True
        Me.lblCSCClasses.Location = New System.Drawing.Point(65, 64)
        Me.lblCSCClasses.Name = "lblCSCClasses"
        Me.lblCSCClasses.Size = New System.Drawing.Size(43, 13)
        Me.lblCSCClasses.TabIndex = 69
        Me.lblCSCClasses.Text = "Classes"
        '
        'txtCSCClassesPrefix
        '
        Me.txtCSCClassesPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSCClassesPrefix.Location = New System.Drawing.Point(111, 61)
        Me.txtCSCClassesPrefix.Name = "txtCSCClassesPrefix"
        Me.txtCSCClassesPrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtCSCClassesPrefix.TabIndex = 3
        '
        'lblCSCPrefixFor
        '
        Me.lblCSCPrefixFor.AutoSize = True
        Me.lblCSCPrefixFor.Location = New System.Drawing.Point(6, 64)
        Me.lblCSCPrefixFor.Name = "lblCSCPrefixFor"
        Me.lblCSCPrefixFor.Size = New System.Drawing.Size(48, 13)
        Me.lblCSCPrefixFor.TabIndex = 68
        Me.lblCSCPrefixFor.Text = "Prefix for"
        '
        'txtCSCNamespace
        '
        Me.txtCSCNamespace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCSCNamespace.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSCNamespace.Location = New System.Drawing.Point(111, 139)
        Me.txtCSCNamespace.Name = "txtCSCNamespace"
        Me.txtCSCNamespace.Size = New System.Drawing.Size(210, 20)
        Me.txtCSCNamespace.TabIndex = 6
        '
        'lblCSCNamespace
        '
        Me.lblCSCNamespace.AutoSize = True
        Me.lblCSCNamespace.Location = New System.Drawing.Point(6, 142)
        Me.lblCSCNamespace.Name = "lblCSCNamespace"
        Me.lblCSCNamespace.Size = New System.Drawing.Size(64, 13)
        Me.lblCSCNamespace.TabIndex = 66
        Me.lblCSCNamespace.Text = "Namespace"
        '
        'txtCSCFilename
        '
        Me.txtCSCFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCSCFilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSCFilename.Location = New System.Drawing.Point(111, 9)
        Me.txtCSCFilename.Name = "txtCSCFilename"
        Me.txtCSCFilename.Size = New System.Drawing.Size(210, 20)
        Me.txtCSCFilename.TabIndex = 0
        '
        'lblCSCNameForFile
        '
        Me.lblCSCNameForFile.AutoSize = True
        Me.lblCSCNameForFile.Location = New System.Drawing.Point(6, 12)
        Me.lblCSCNameForFile.Name = "lblCSCNameForFile"
        Me.lblCSCNameForFile.Size = New System.Drawing.Size(102, 13)
        Me.lblCSCNameForFile.TabIndex = 65
        Me.lblCSCNameForFile.Text = "Name for            File"
        '
        'txtCSCColumnPrefix
        '
        Me.txtCSCColumnPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSCColumnPrefix.Location = New System.Drawing.Point(111, 113)
        Me.txtCSCColumnPrefix.Name = "txtCSCColumnPrefix"
        Me.txtCSCColumnPrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtCSCColumnPrefix.TabIndex = 5
        '
        'lblCSCColumns
        '
        Me.lblCSCColumns.AutoSize = True
        Me.lblCSCColumns.Location = New System.Drawing.Point(61, 116)
        Me.lblCSCColumns.Name = "lblCSCColumns"
        Me.lblCSCColumns.Size = New System.Drawing.Size(47, 13)
        Me.lblCSCColumns.TabIndex = 61
        Me.lblCSCColumns.Text = "Columns"
        '
        'txtCSCTablePrefix
        '
        Me.txtCSCTablePrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSCTablePrefix.Location = New System.Drawing.Point(111, 87)
        Me.txtCSCTablePrefix.Name = "txtCSCTablePrefix"
        Me.txtCSCTablePrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtCSCTablePrefix.TabIndex = 4
        '
        'lblCSCTables
        '
        Me.lblCSCTables.AutoSize = True
        Me.lblCSCTables.Location = New System.Drawing.Point(69, 90)
        Me.lblCSCTables.Name = "lblCSCTables"
        Me.lblCSCTables.Size = New System.Drawing.Size(39, 13)
        Me.lblCSCTables.TabIndex = 59
        Me.lblCSCTables.Text = "Tables"
        '
        'btnCSCBrowse
        '
        Me.btnCSCBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCSCBrowse.Image = CType(resources.GetObject("btnCSCBrowse.Image"), System.Drawing.Image)
        Me.btnCSCBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCSCBrowse.Location = New System.Drawing.Point(327, 33)
        Me.btnCSCBrowse.Name = "btnCSCBrowse"
        Me.btnCSCBrowse.Size = New System.Drawing.Size(72, 23)
        Me.btnCSCBrowse.TabIndex = 2
        Me.btnCSCBrowse.Text = "Browse"
        Me.btnCSCBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCSCBrowse.UseVisualStyleBackColor = True
        '
        'txtCSCFolder
        '
        Me.txtCSCFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCSCFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSCFolder.Location = New System.Drawing.Point(111, 35)
        Me.txtCSCFolder.Name = "txtCSCFolder"
        Me.txtCSCFolder.Size = New System.Drawing.Size(210, 20)
        Me.txtCSCFolder.TabIndex = 1
        '
        'lblCSCFolder
        '
        Me.lblCSCFolder.AutoSize = True
        Me.lblCSCFolder.Location = New System.Drawing.Point(6, 38)
        Me.lblCSCFolder.Name = "lblCSCFolder"
        Me.lblCSCFolder.Size = New System.Drawing.Size(68, 13)
        Me.lblCSCFolder.TabIndex = 57
        Me.lblCSCFolder.Text = "Output folder"
        '
        'splRight
        '
        Me.splRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.splRight.Location = New System.Drawing.Point(315, 192)
        Me.splRight.Name = "splRight"
        Me.splRight.Size = New System.Drawing.Size(6, 261)
        Me.splRight.TabIndex = 6
        Me.splRight.TabStop = False
        '
        'pnlColumns
        '
        Me.pnlColumns.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlColumns.Controls.Add(Me.lvwColumns)
        Me.pnlColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlColumns.Location = New System.Drawing.Point(186, 192)
        Me.pnlColumns.Name = "pnlColumns"
        Me.pnlColumns.Size = New System.Drawing.Size(129, 261)
        Me.pnlColumns.TabIndex = 2
        '
        'lvwColumns
        '
        Me.lvwColumns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdrColumns})
        Me.lvwColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwColumns.FullRowSelect = True
        Me.lvwColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwColumns.HideSelection = False
        Me.lvwColumns.Location = New System.Drawing.Point(0, 0)
        Me.lvwColumns.Name = "lvwColumns"
        Me.lvwColumns.Size = New System.Drawing.Size(125, 257)
        Me.lvwColumns.TabIndex = 0
        Me.lvwColumns.UseCompatibleStateImageBehavior = False
        Me.lvwColumns.View = System.Windows.Forms.View.Details
        '
        'chdrColumns
        '
        Me.chdrColumns.Text = "Columns"
        Me.chdrColumns.Width = 185
        '
        'mnuHelp_Sep2
        '
        Me.mnuHelp_Sep2.Name = "mnuHelp_Sep2"
        Me.mnuHelp_Sep2.Size = New System.Drawing.Size(168, 6)
        '
        'mnuHelp_ContactUs
        '
        Me.mnuHelp_ContactUs.Name = "mnuHelp_ContactUs"
        Me.mnuHelp_ContactUs.Size = New System.Drawing.Size(171, 22)
        Me.mnuHelp_ContactUs.Text = "&Contact Us"
        '
        'mnuHelp_CheckForUpdate
        '
        Me.mnuHelp_CheckForUpdate.Name = "mnuHelp_CheckForUpdate"
        Me.mnuHelp_CheckForUpdate.Size = New System.Drawing.Size(171, 22)
        Me.mnuHelp_CheckForUpdate.Text = "C&heck For Update"
        '
        'F_MDIMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 453)
        Me.Controls.Add(Me.pnlColumns)
        Me.Controls.Add(Me.splRight)
        Me.Controls.Add(Me.pnlOutput)
        Me.Controls.Add(Me.splLeft)
        Me.Controls.Add(Me.pnlTables)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(748, 487)
        Me.Name = "F_MDIMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DBExpose 3"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.tabDB.ResumeLayout(False)
        Me.tpgAccess.ResumeLayout(False)
        Me.tpgAccess.PerformLayout()
        Me.tpgSQL.ResumeLayout(False)
        Me.tpgSQL.PerformLayout()
        Me.tpgSQLConnStr.ResumeLayout(False)
        Me.tpgSQLConnStr.PerformLayout()
        Me.tpgMySQL.ResumeLayout(False)
        Me.tpgMySQL.PerformLayout()
        Me.tpgdBase.ResumeLayout(False)
        Me.tpgdBase.PerformLayout()
        Me.pnlTables.ResumeLayout(False)
        Me.pnlOutput.ResumeLayout(False)
        Me.pnlOutput.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOutput.ResumeLayout(False)
        Me.tpgVBModule.ResumeLayout(False)
        Me.tpgVBModule.PerformLayout()
        Me.tpgVBClass.ResumeLayout(False)
        Me.tpgVBClass.PerformLayout()
        Me.tpgCSharpClass.ResumeLayout(False)
        Me.tpgCSharpClass.PerformLayout()
        Me.pnlColumns.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
End Class
