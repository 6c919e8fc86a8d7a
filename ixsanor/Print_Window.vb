Option Explicit On
Imports System.Drawing.Printing

''' <summary>
''' Modal window that shows one print source in a read-only rich text box and drives page setup,
''' preview, printing and saving through a single PrintDocument. Set every option property before
''' calling Go, because the dialogs copy them only once.
''' </summary>
Public Class Print_Window

    '----------------------------------------------
    'dimension variables
    '----------------------------------------------
    Private _checkPrint As Integer                  'integer used for the print routine to keep track of what's being printed.
    Private _checkEnd As Integer                    'character after the last one to print: the text's end, or the selection's.
    Private _checkPage As Integer                   'pages laid out so far, for a chosen page range.
    ''' <summary>
    ''' Holds the folder of the file chosen last.
    ''' </summary>
    Private _lastSavePath As String = ""            'folder of the last output sent to a save file.
    Private _loadingForm As Boolean = True          'set to allow initialization on load
    ''' <summary>
    ''' A default source lets InitializeWindow read SourceType even when no other source has been
    ''' assigned.
    ''' </summary>
    Private _printSource As C_Print_Source = New C_Print_Source

    '-------------------------------
    'for CTypes
    '-------------------------------
    Friend WithEvents _printDocument As PrintDocument
    Friend WithEvents _printSetupDialog As PageSetupDialog
    Friend WithEvents _printPreviewDialog As PrintPreviewDialog
    Friend WithEvents _printDialog As PrintDialog
    Friend WithEvents _saveFileDialog As SaveFileDialog

    '-------------------------------
    'properties
    '-------------------------------

    Private _allowMargins As Boolean = True             'allow setting margins in the page setup dialog?
    Private _allowOrientation As Boolean = True         'allow setting printing to landscape or portrait?
    Private _allowPaper As Boolean = True               'allow setting type of paper?
    Private _allowPrinter As Boolean = True             'allow printer setup? (printer port, default printer?)

    Private _allowPrintToFile As Boolean = True         'allow sending output to a file from the printer dialog?
    Private _allowSelection As Boolean = True           'allow user to only display a selection from the rich textbox to print?
    Private _allowSomePages As Boolean = True           'allow setting beginning and end pages?

    Private _documentName As String = "Print Window Document"   'our document's name
    Private _hideSelection As Boolean = False           'when displaying our text, hide the selection?
    Private _landscape As Boolean = False               'print landscape or portrait?

    ''' <summary>
    ''' Hundredths match the unit of System.Drawing.Printing.Margins, so these values are copied
    ''' straight into the page settings. For example, 100 is one inch.
    ''' </summary>
    Private _marginBottom As Integer = 100              'bottom margin size x.xx (saved as 100ths to lessen rounding error in arithmetic/compares)
    Private _marginLeft As Integer = 100                'left margin size x.xx (saved as 100ths to lessen rounding error in arithmetic/compares)
    Private _marginRight As Integer = 100               'right margin size x.xx (saved as 100ths to lessen rounding error in arithmetic/compares)
    Private _marginTop As Integer = 100                 'top margin size x.xx (saved as 100ths to lessen rounding error in arithmetic/compares)

    Private _showHelp As Boolean = False                'user sees help button in page setup and print dialog?
    Private _showNetwork As Boolean = False             'show network settings as a print printer destination?
    Private _showSave As Boolean = True                 'user is allowed to save the textbox text to a disk file?

    Private _titleText As String = "Print Window"       'our Window's title text

    ''' <summary>
    ''' Only the designer controls exist after this. The print document and dialogs stay Nothing
    ''' until the window is first activated.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    '-------------------------------
    'when this windows becomes active
    '-------------------------------
    Private Sub Print_Window_Activated(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        ' Activated fires every time the window regains focus; Shown once, also where no window
        ' manager activates windows (Mono under Xvfb). The flag limits setup to the first of them,
        ' so a second Go on the same instance shows the text loaded the first time.
        If _loadingForm Then
            ' Paints the window, with the please-wait label still showing, before the possibly
            ' slow population starts.
            Me.Refresh()
            InitializeWindow()
            ' The flag is cleared only after setup finishes, so if InitializeWindow throws, the
            ' next activation runs it again.
            _loadingForm = False
        End If
    End Sub

    '-------------------------------
    'on window loading
    '-------------------------------
    Private Sub Print_Window_Load(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs on each ShowDialog, so ShowSave must be set before Go to take effect.
        btnSave.Visible = _showSave
    End Sub

    '-------------------------------
    'save the rich textbox contents to a file
    '-------------------------------
    Private Sub btnSave_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles btnSave.Click
        ' A new dialog is built on each click. Only _lastSavePath carries over between saves.
        _saveFileDialog = New SaveFileDialog
        With _saveFileDialog
            'set p.ties
            .AddExtension = True
            .CheckFileExists = False
            .CheckPathExists = True
            .Filter = "Richtext (*.rtf)|*.rtf|Text (*.txt)|*.txt"
            .FilterIndex = 0
            .InitialDirectory = _lastSavePath
            .OverwritePrompt = True
            .RestoreDirectory = True
            .ShowHelp = False
            .SupportMultiDottedExtensions = True
            .Title = "Save Print Document"
            .ValidateNames = True
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' A name ending in ".rtf", in any case, is saved as rich text; any other name is
                ' written as plain text.
                If (.FileName.EndsWith(".rtf", StringComparison.OrdinalIgnoreCase)) Then
                    rtbText.SaveFile(.FileName, RichTextBoxStreamType.RichText)
                Else
                    rtbText.SaveFile(.FileName, RichTextBoxStreamType.PlainText)
                End If
                _lastSavePath = IO.Path.GetDirectoryName(.FileName)
            End If
        End With
        rtbText.Focus()
    End Sub

    '-------------------------------
    'setup a new page
    '-------------------------------
    Private Sub btnPageSetup_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles btnPageSetup.Click
        'be sure to set margins within the pagesetupdialogstyle
        With _printSetupDialog
            'set up our page
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Settings are copied back only on OK. Cancel leaves the document as it was.
                _printDocument.DefaultPageSettings = .PageSettings
                _printDocument.PrinterSettings = .PrinterSettings
            End If
        End With
        rtbText.Focus()
    End Sub

    '-------------------------------
    'our preview Button as clicked
    '-------------------------------
    Private Sub btnPreview_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles btnPreview.Click
        ' The document name is assigned to the print document here and before each print.
        _printDocument.DocumentName = _documentName
        ' Mono's preview leaves its own print controller on the document; putting the old one back
        ' keeps a later Print going to the printer.
        Dim oController As PrintController = _printDocument.PrintController
        With _printPreviewDialog
            'set up our page
            .WindowState = System.Windows.Forms.FormWindowState.Maximized
            ' Showing the preview runs BeginPrint and the PrintPage handler to render every page.
            .ShowDialog()
        End With
        _printDocument.PrintController = oController
        rtbText.Focus()
    End Sub

    '-------------------------------
    'our printbutton as clicked
    '-------------------------------
    Private Sub btnPrint_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles btnPrint.Click
        'print
        With _printDialog
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                _printDocument.DocumentName = _documentName
                ' Print raises BeginPrint once and then PrintPage until HasMorePages is False.
                _printDocument.Print()
            End If
        End With
        rtbText.Focus()
    End Sub

    '-------------------------------
    'close our print window
    '-------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    '-------------------------------
    'when a key is pressed in the rich textbox
    '-------------------------------
    Private Sub rtbText_KeyDown(ByVal sender As Object, _
                                            ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbText.KeyDown
        'mark this event as handled so PgDn & PgUp & other keys dont trip us up!
        e.Handled = True
    End Sub

    '-------------------------------
    'when a key is pressed in the rich textbox
    '-------------------------------
    Private Sub rtbText_KeyPress(ByVal sender As Object, _
                                            ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rtbText.KeyPress
        ' Swallows typed characters and, together with the KeyDown handler, keeps the shown text
        ' from being edited from the keyboard.
        e.Handled = True
    End Sub

    '--------------------------------------------------------------------
    'BeginPrint and PrintPage from printoocument1
    'this is called x times for each page to be printed in printdocument
    '--------------------------------------------------------------------
    Private Sub _printDocument_BeginPrint(ByVal sender As Object, _
                                            ByVal e As System.Drawing.Printing.PrintEventArgs) Handles _printDocument.BeginPrint
        'start printing at character 0, or at the selection if the user chose to print only that
        _checkPrint = 0
        _checkEnd = rtbText.TextLength
        _checkPage = 0
        If _printDocument.PrinterSettings.PrintRange = PrintRange.Selection Then
            _checkPrint = rtbText.SelectionStart
            ' The selected text's length, as Mono's SelectionLength counts each line break in it twice.
            _checkEnd = rtbText.SelectionStart + rtbText.SelectedText.Length
        End If
    End Sub

    ''' <summary>
    ''' Each call prints one page, starting at the character offset left by the previous page.
    ''' BeginPrint resets that offset to 0 (or to the selection's start), so each preview or print
    ''' starts from the first character instead of where the last run stopped.
    ''' </summary>
    Private Sub _printDocument_PrintPage(ByVal sender As Object, _
                                            ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles _printDocument.PrintPage
        '-----------------------------------------------------------------
        'fill our rich textbox with the ascii text to be printed (here via procedure)
        'then print loop until reach end of ascii string, not controls
        'need to do this as we dont know how many pages will be printed when
        'printing EITHER to screen or printer.
        'this allows us to populate this rich textbox and print
        'without the user seeing any of it.
        '-----------------------------------------------------------------
        Dim oSettings As PrinterSettings = _printDocument.PrinterSettings
        ' For a chosen page range, the pages before its first are laid out with nothing drawn.
        If oSettings.PrintRange = PrintRange.SomePages Then
            Dim oState As Drawing2D.GraphicsState = e.Graphics.Save()
            e.Graphics.SetClip(RectangleF.Empty)
            Do While _checkPage < oSettings.FromPage - 1 AndAlso _checkPrint < _checkEnd
                _checkPrint = rtbText.Print(_checkPrint, _checkEnd, e)
                _checkPage += 1
            Loop
            e.Graphics.Restore(oState)
        End If
        _checkPrint = rtbText.Print(_checkPrint, _checkEnd, e)
        _checkPage += 1
        ' The returned offset becomes the start of the next page. For example, with 5000
        ' characters, a first page ending at 2300 gives 2300 < 5000, so another page follows. With
        ' empty text, TextLength is 0, so any non-negative return ends after one page. A chosen
        ' page range also ends at its last page.
        If (_checkPrint < _checkEnd) AndAlso Not (oSettings.PrintRange = PrintRange.SomePages AndAlso _checkPage >= oSettings.ToPage) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    '-------------------------------------------------------
    'our GO Command (shows our print window)
    '-------------------------------------------------------
    Public Sub Go(ByVal prtSource As C_Print_Source)
        ' The source has to be stored before ShowDialog, because the first activation raised by
        ' ShowDialog reads it in InitializeWindow.
        _printSource = prtSource
        ' Blocks until the window is closed.
        Me.ShowDialog()
    End Sub

    '-------------------------------------------------------
    '-------------------------------------------------------
    '-------------------------------------------------------
    'our PROPERTIES
    '-------------------------------------------------------
    '-------------------------------------------------------
    '-------------------------------------------------------
    'eDocumentName - specifies the name of the document as it is represented in printmanager
    '-------------------------------------------------------
    Public Property DocumentName() As String
        Get
            DocumentName = _documentName
        End Get
        Set(ByVal Value As String)
            ' In VB, comparing a String with Nothing treats Nothing as empty. A null value
            ' therefore matches here and OrElse skips Length. Both null and "" are stored as "".
            If Value = Nothing OrElse Value.Length <= 0 Then
                _documentName = ""
            Else
                _documentName = Value
            End If
        End Set
    End Property

    '-------------------------------------------------------
    'eHideSelection - Value specifying whether to always highlight the selection and make the
    'scroll bars fully functional (False/True) regardless of which control has, or lacks, the focus.
    '-------------------------------------------------------
    Public Property HideSelection() As Boolean
        Get
            HideSelection = _hideSelection
        End Get
        Set(ByVal Value As Boolean)
            _hideSelection = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eShowSave - does user see the save button?
    '-------------------------------------------------------
    Public Property ShowSave() As Boolean
        Get
            ShowSave = _showSave
        End Get
        Set(ByVal Value As Boolean)
            _showSave = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eTitleText - specifies the title of the window
    '-------------------------------------------------------
    Public Property TitleText() As String
        Get
            TitleText = _titleText
        End Get
        Set(ByVal Value As String)
            ' Same rule as DocumentName: null and "" both become "".
            If Value = Nothing OrElse Value.Length <= 0 Then
                _titleText = ""
            Else
                _titleText = Value
            End If
        End Set
    End Property

    '-------------------------------------------------------
    'eAllowMargins - specifies whether the Page Setup dialog enables the user to modify the document margins.
    '-------------------------------------------------------
    Public Property AllowMargins() As Boolean
        Get
            AllowMargins = _allowMargins
        End Get
        Set(ByVal Value As Boolean)
            _allowMargins = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eAllowOrientation - specifies whether the Page Setup dialog enables the user to select the
    'Portrait or Landscape page layout.
    '-------------------------------------------------------
    Public Property AllowOrientation() As Boolean
        Get
            AllowOrientation = _allowOrientation
        End Get
        Set(ByVal Value As Boolean)
            _allowOrientation = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eAllowPaper - specifies whether the Page Setup dialog enables the user to modify
    'the paper size and source settings.
    '-------------------------------------------------------
    Public Property AllowPaper() As Boolean
        Get
            AllowPaper = _allowPaper
        End Get
        Set(ByVal Value As Boolean)
            _allowPaper = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eAllowPrinter - value specifying whether the Printer button is enabled.
    'When the Printer button is enabled, the Page Setup dialog allows the user to
    'make the following changes: specify the active printer, set the printer in landscape
    'or portrait, and open the printer's associated Properties dialog.
    '-------------------------------------------------------
    Public Property AllowPrinter() As Boolean
        Get
            AllowPrinter = _allowPrinter
        End Get
        Set(ByVal Value As Boolean)
            _allowPrinter = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eBottomMargin - value for Bottom margin. Valid range of values is 0.0 to 22.0.
    '-------------------------------------------------------
    Public Property BottomMargin() As Single
        Get
            ' Returns hundredths as a Single. For example, 150 is returned as 1.5.
            BottomMargin = _marginBottom / 100
        End Get
        Set(ByVal Value As Single)
            ' Clamped to 0 through 22 like the other margins: the page settings' Margins take no
            ' value below 0.
            Select Case Value
                Case Is < 0.0#
                    Value = 0#
                Case Is > 22.0#
                    Value = 22.0#
            End Select
            ' Value * 100 is converted to Integer with VB rounding to even. For example, 0.125
            ' gives 12.5, which is stored as 12 and read back as 0.12.
            _marginBottom = Value * 100
        End Set
    End Property
    '-------------------------------------------------------
    'eLandscape - Value specifying whether to print across the length of the page (True) or across the width (False).
    '-------------------------------------------------------
    Public Property Landscape() As Boolean
        Get
            Landscape = _landscape
        End Get
        Set(ByVal Value As Boolean)
            _landscape = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eLeftMargin - value for Left margin. Valid range of values is 0.0 to 22.0.
    '-------------------------------------------------------
    Public Property LeftMargin() As Single
        Get
            LeftMargin = _marginLeft / 100
        End Get
        Set(ByVal Value As Single)
            Select Case Value
                ' Left and right margins cannot go below 0. Values are clamped to 0 through 22,
                ' stored as 0 through 2200.
                Case Is < 0.0#
                    Value = 0#
                Case Is > 22.0#
                    Value = 22.0#
            End Select
            _marginLeft = Value * 100
        End Set
    End Property

    '-------------------------------------------------------
    'eRightMargin - value for Right margin. Valid range of values is 0.0 to 22.0.
    '-------------------------------------------------------
    Public Property RightMargin() As Single
        Get
            RightMargin = _marginRight / 100
        End Get
        Set(ByVal Value As Single)
            Select Case Value
                Case Is < 0.0#
                    Value = 0#
                Case Is > 22.0#
                    Value = 22.0#
            End Select
            _marginRight = Value * 100
        End Set
    End Property

    '-------------------------------------------------------
    'eTopMargin - value for Top margin. Valid range of values is 0.0 to 22.0.
    '-------------------------------------------------------
    Public Property TopMargin() As Single
        Get
            TopMargin = _marginTop / 100
        End Get
        Set(ByVal Value As Single)
            Select Case Value
                Case Is < 0.0#
                    Value = 0#
                Case Is > 22.0#
                    Value = 22.0#
            End Select
            _marginTop = Value * 100
        End Set
    End Property

    '-------------------------------------------------------
    'eAllowPrintToFile - value specifying whether the Print to file check box is enabled.
    '-------------------------------------------------------
    Public Property AllowPrintToFile() As Boolean
        Get
            AllowPrintToFile = _allowPrintToFile
        End Get
        Set(ByVal Value As Boolean)
            _allowPrintToFile = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eAllowSelection - value specifying whether the Selection radio button is enabled.
    '-------------------------------------------------------
    Public Property AllowSelection() As Boolean
        Get
            AllowSelection = _allowSelection
        End Get
        Set(ByVal Value As Boolean)
            _allowSelection = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eAllowSomePages - value specifying whether the Pages radio button is enabled.
    '-------------------------------------------------------
    Public Property AllowSomePages() As Boolean
        Get
            AllowSomePages = _allowSomePages
        End Get
        Set(ByVal Value As Boolean)
            _allowSomePages = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eShowHelp - specifies whether the Page Setup dialog contains a Help button.
    '-------------------------------------------------------
    Public Property ShowHelp() As Boolean
        Get
            ShowHelp = _showHelp
        End Get
        Set(ByVal Value As Boolean)
            _showHelp = Value
        End Set
    End Property

    '-------------------------------------------------------
    'eShowNetwork - specifies whether the Printer button in the Page Setup dialog contains
    'a Network button.
    '-------------------------------------------------------
    Public Property ShowNetwork() As Boolean
        Get
            ShowNetwork = _showNetwork
        End Get
        Set(ByVal Value As Boolean)
            _showNetwork = Value
        End Set
    End Property

    '-------------------------------------------------------
    'our PRIVATE routine to initialize our printing object, etc...
    '-------------------------------------------------------
    Private Sub InitializeWindow()
        'create required objects.
        _printDocument = New PrintDocument
        ' The dialogs are created here rather than in the constructor. Until the first activation,
        ' the buttons would find them Nothing.
        _printSetupDialog = New PageSetupDialog
        _printDialog = New PrintDialog
        _printPreviewDialog = New PrintPreviewDialog
        With _printSetupDialog
            'set up our page
            .AllowMargins = _allowMargins   'allow user to see and set margins on page
            .AllowOrientation = _allowOrientation
            .AllowPaper = _allowPaper
            .AllowPrinter = _allowPrinter
            .ShowHelp = _showHelp
            .ShowNetwork = _showNetwork
            ' Linking the document first lets the next block reach its DefaultPageSettings through
            ' the dialog.
            .Document = _printDocument
        End With
        ' This is the same PageSettings object as _printDocument.DefaultPageSettings, so the
        ' preset margins and orientation apply to preview and print as well.
        With _printSetupDialog.Document.DefaultPageSettings
            .Margins.Top = _marginTop
            .Margins.Left = _marginLeft
            .Margins.Right = _marginRight
            .Margins.Bottom = _marginBottom
            .Landscape = _landscape
        End With
        ' All three dialogs share one document, so page setup changes are seen by both preview and
        ' print.
        _printPreviewDialog.Document = _printDocument

        With _printDialog
            .AllowPrintToFile = _allowPrintToFile
            .AllowSelection = _allowSelection
            .AllowSomePages = _allowSomePages
            ' ShowHelp and ShowNetwork are applied to both dialogs. There is no separate setting
            ' per dialog.
            .ShowHelp = _showHelp
            .ShowNetwork = _showNetwork
            .Document = _printDocument
        End With
        'get our Title text to the caption
        Me.Text = _titleText
        'print our source text
        With rtbText
            .HideSelection = _hideSelection
            ' Only a rich text source turns URL detection back on. All other sources keep it off.
            .DetectUrls = False ' by default, dont detect urls. if we selected to, then set hideselection to false for textbox.
            'this also helps avoid a random exception error in the textbox control. yikes.
            Select Case _printSource.SourceType
                Case C_Print_Source.SrcType.None
                    .Text = ""
                Case C_Print_Source.SrcType.Richtextbox
                    .DetectUrls = True
                    .Rtf = _printSource.Text.Rtf
                Case C_Print_Source.SrcType.Textbox, C_Print_Source.SrcType.Listbox, C_Print_Source.SrcType.ExtendedListbox, C_Print_Source.SrcType.Treeview
                    ' The font is taken from the source control only for the non-rich sources.
                    ' Rich text keeps the formatting carried in its Rtf.
                    .Font = _printSource.ControlFont
                    ' Plain text has no formatting to carry, and Mono's RTF drops some closing braces.
                    .Text = _printSource.Text.Text
                Case Else
                    .Text = ""
            End Select
        End With
        'make sure that the please wait label is not visible!
        lblPleaseWait.Visible = False
    End Sub

End Class
