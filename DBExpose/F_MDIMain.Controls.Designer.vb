Partial Class F_MDIMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents tabDB As System.Windows.Forms.TabControl
    Friend WithEvents tpgSQL As System.Windows.Forms.TabPage
    Friend WithEvents tpgSQLConnStr As System.Windows.Forms.TabPage
    Friend WithEvents tpgMySQL As System.Windows.Forms.TabPage
    Friend WithEvents tpgdBase As TabPage
    Friend WithEvents txtSQL_Server As TextBox
    Friend WithEvents lblSQL_Password As Label
    Friend WithEvents txtSQL_Password As TextBox
    Friend WithEvents txtSQL_UserID As TextBox
    Friend WithEvents lblSQL_UserID As Label
    Friend WithEvents btnSQL_Browse As Button
    Friend WithEvents txtSQL_Database As TextBox
    Friend WithEvents lblSQL_Database As Label
    Friend WithEvents lblSQL_Server As Label
    Friend WithEvents txtSQLConnStr_ConnectionString As TextBox
    Friend WithEvents lblSQLDatabaseConnectionString As Label
    Friend WithEvents cmbMySQL_Databases As ComboBox
    Friend WithEvents txtMySQL_Server As TextBox
    Friend WithEvents lblMySQL_Password As Label
    Friend WithEvents txtMySQL_Password As TextBox
    Friend WithEvents txtMySQL_UserID As TextBox
    Friend WithEvents lblMySQL_UserID As Label
    Friend WithEvents lblMySQL_Database As Label
    Friend WithEvents lblMySQL_Server As Label
    Friend WithEvents btndBase_Browse As Button
    Friend WithEvents txtdBase_DatabaseFolder As TextBox
    Friend WithEvents lbldBase_DatabaseFolder As Label
    Friend WithEvents btnSQL_Connect As Button
    Friend WithEvents btnSQLConnStr_Connect As Button
    Friend WithEvents btnMySQL_Connect As Button
    Friend WithEvents btndBase_Connect As Button
    Friend WithEvents pnlTables As Panel
    Friend WithEvents lvwTables As ListView
    Friend WithEvents chdrTables As ColumnHeader
    Friend WithEvents btnUncheck As Button
    Friend WithEvents btnCheckAll As Button
    Friend WithEvents splLeft As Splitter
    Friend WithEvents mnuFile_Options As ToolStripMenuItem
    Friend WithEvents mnuFile_Sep1 As ToolStripSeparator
    Friend WithEvents tpgAccess As TabPage
    Friend WithEvents btnAccess_Connect As Button
    Friend WithEvents lblAccess_Password As Label
    Friend WithEvents txtAccess_Password As TextBox
    Friend WithEvents btnAccess_Browse As Button
    Friend WithEvents txtAccess_DatabasePath As TextBox
    Friend WithEvents lblAccess_DatabasePath As Label
    Friend WithEvents pnlOutput As Panel
    Friend WithEvents splRight As Splitter
    Friend WithEvents pnlColumns As Panel
    Friend WithEvents lvwColumns As ListView
    Friend WithEvents chdrColumns As ColumnHeader
    Friend WithEvents tabOutput As TabControl
    ''' <summary>
    ''' to show generate a vb module
    ''' </summary>
    Friend WithEvents tpgVBModule As TabPage
    ''' <summary>
    ''' for the vb class tab
    ''' </summary>
    Friend WithEvents tpgVBClass As TabPage
    ''' <summary>
    ''' for the c sharp tab
    ''' </summary>
    Friend WithEvents tpgCSharpClass As TabPage
    Friend WithEvents txtVBMModuleName As TextBox
    Friend WithEvents lblVBMModule As Label
    Friend WithEvents txtVBMFilename As TextBox
    Friend WithEvents lblVBMNameForFile As Label
    Friend WithEvents txtVBMColumnPrefix As TextBox
    Friend WithEvents lblVBMColumns As Label
    Friend WithEvents txtVBMTablePrefix As TextBox
    Friend WithEvents lblVBMPrefixFor As Label
End Class
