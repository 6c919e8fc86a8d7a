' Declares the main form's controls and shared state: groups of buttons, text boxes, labels and
' radio buttons prefixed VBM, VBC and CSC, plus a Build button, a Print check box, a logo and Help
' menu items. Each control is declared WithEvents, so event handlers in other parts of the partial
' class can attach with Handles clauses. A MySQL connection, a StreamWriter and a panel width are
' kept at form level for the class's methods to share. The constructor builds the controls, and
' Dispose releases the component container before the base form.
Imports System.IO
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class F_MDIMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from other code in the same assembly, and WithEvents
    ''' lets handlers bind to it declaratively.
    ''' </summary>
    Friend WithEvents btnVBMBrowse As System.Windows.Forms.Button
    Friend WithEvents txtVBMFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblVBMFolder As System.Windows.Forms.Label
    Friend WithEvents rdoVBMFriend As System.Windows.Forms.RadioButton
    Friend WithEvents rdoVBMPrivate As System.Windows.Forms.RadioButton
    Friend WithEvents rdoVBMPublic As System.Windows.Forms.RadioButton
    Friend WithEvents lblVBMScopeOfConstants As System.Windows.Forms.Label
    Friend WithEvents chkPrint As System.Windows.Forms.CheckBox
    Friend WithEvents btnBuild As System.Windows.Forms.Button
    Friend WithEvents chkVBMRegionStatements As System.Windows.Forms.CheckBox
    Friend WithEvents chkVBCRegionStatements As System.Windows.Forms.CheckBox
    Friend WithEvents txtVBCFilename As System.Windows.Forms.TextBox
    Friend WithEvents lblVBCNameForFile As System.Windows.Forms.Label
    Friend WithEvents txtVBCColumnPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblVBCColumns As System.Windows.Forms.Label
    Friend WithEvents txtVBCTablePrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblVBCPrefixFor As System.Windows.Forms.Label
    Friend WithEvents btnVBCBrowse As System.Windows.Forms.Button
    Friend WithEvents txtVBCFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblVBCFolder As System.Windows.Forms.Label
    Friend WithEvents txtCSCFilename As System.Windows.Forms.TextBox
    Friend WithEvents txtCSCColumnPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblCSCColumns As System.Windows.Forms.Label
    Friend WithEvents txtCSCTablePrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblCSCTables As System.Windows.Forms.Label
    Friend WithEvents btnCSCBrowse As System.Windows.Forms.Button
    Friend WithEvents txtCSCFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblCSCFolder As System.Windows.Forms.Label
    Friend WithEvents txtCSCNamespace As System.Windows.Forms.TextBox
    Friend WithEvents lblCSCNamespace As System.Windows.Forms.Label
    Friend WithEvents lblCSCNameForFile As System.Windows.Forms.Label
    Friend WithEvents txtCSCClassesPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblCSCPrefixFor As System.Windows.Forms.Label
    Friend WithEvents lblCSCClasses As System.Windows.Forms.Label
    Friend WithEvents lblVBCTables As System.Windows.Forms.Label
    Friend WithEvents lblVBCClasses As System.Windows.Forms.Label
    Friend WithEvents txtVBCClassesPrefix As System.Windows.Forms.TextBox
    Friend WithEvents mnuHelp_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents mnuHelp_DBExposeOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelp_ContactUs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_CheckForUpdate As System.Windows.Forms.ToolStripMenuItem

    Private miOutputPanelWidth As Integer

    ''' <summary>
    ''' The writer is held at form level so several methods can share it, and Dispose below does not
    ''' close it, so the code that opens it must also close it.
    ''' </summary>
    Private sw As StreamWriter

    ''' <summary>
    ''' The connection starts as Nothing, so code that uses it must test for Nothing before opening
    ''' or querying.
    ''' </summary>
    Private moMySQL_DBConn As MySqlConnection = Nothing

    ''' <summary>
    ''' These are Win32 calls from user32 that take a window handle. OpenIcon restores a minimized
    ''' window, and SetForegroundWindow brings a window to the front. Both return nonzero on
    ''' success.
    ''' </summary>
    Public Declare Function OpenIcon Lib "user32" Alias "OpenIcon" (ByVal hwnd As IntPtr) As Integer
    Public Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As IntPtr) As Integer

    ''' <summary>
    ''' InitializeComponent must run first so that every WithEvents field holds a control before
    ''' anything touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed even if disposing the components
        ' throws.
        Try
            ' Components are released only on explicit disposal. The Nothing test covers a form
            ' that never created a component container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
