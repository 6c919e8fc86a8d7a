Imports System.Drawing.Printing
Imports ixsanor
Imports ixsanor.ExtendedRichTextBox

''' <summary>
''' Build with Print checked: the optional third header line, then the print window with the file
''' under its header. Needs a printer (see the README: CUPS with its PDF printer).
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Runs a VB class build with Print set, answers the header-line prompt with "Order tables",
    ''' and checks the print window's text and its split into pages.
    ''' </summary>
    <Fact>
    Public Sub BuildAsksForAHeaderLineAndShowsTheFileUnderItsHeaderInPages()
        ' The folder exists before the build, so no new-folder question comes up and the prompts
        ' are only the header line and the print window.
        Dim sFolder As String = Out.NewFolder("print")
        Directory.CreateDirectory(sFolder)
        ' Both values are filled inside the dialog handler and checked only after Out.Start
        ' returns.
        Dim sShown As String = ""
        Dim oPageEnds As List(Of Integer) = Nothing
        ' Output tab index 1 is the VB class tab. Tables.vb is written into sFolder, and its text
        ' is read back to check the end of the window's text.
        Out.Start({"LastOutputTabIndex=1", "Print=1", "VBCFilename=Tables", "VBCFolder=" & sFolder, "VBCRegionStatements=1"},
                  Sub(oMain)
                      UI.OnDialog = Sub(oDialog)
                                        ' Any dialog that is not the print window is taken to be
                                        ' the header-line input box. Single throws if that box
                                        ' does not hold exactly one TextBox.
                                        If TypeOf oDialog Is Print_Window Then
                                            Dim oText As RichTextBoxPrintCtrl = oDialog.Controls.OfType(Of RichTextBoxPrintCtrl).Single
                                            sShown = oText.Text
                                            ' Pages are measured while the window's control is
                                            ' still open, using the same Print call the window
                                            ' previews with.
                                            oPageEnds = PageEnds(oText)
                                        Else
                                            oDialog.Controls.OfType(Of TextBox).Single.Text = "Order tables"    ' the InputBox
                                        End If
                                    End Sub
                      oMain.btnBuild.PerformClick()
                      ' Entry 0 is not checked here. The header-line input box must be recorded
                      ' before the print window.
                      Assert.StartsWith("DBExpose: ", UI.Dialogs(1))
                      Assert.StartsWith("Print Window: ", UI.Dialogs(2))
                  End Sub)

        ' Carriage returns are removed so the comparisons below can use bare vbLf line breaks.
        sShown = sShown.Replace(vbCr, "")
        ' The header is three lines: the application name, the fixed title, and the line typed
        ' into the input box.
        Assert.StartsWith("DBExpose" & vbLf & "VB Class Exposing MySQL Database" & vbLf & "Order tables" & vbLf, sShown)
        ' Both sides are trimmed at the end, so a trailing newline in either does not matter. The
        ' saved file must be the tail of the shown text, after the header.
        Assert.EndsWith(File.ReadAllText(Path.Combine(sFolder, "Tables.vb")).TrimEnd, sShown.TrimEnd)
        ' 113 lines: as many as fit between the margins at the font's height (73), then the rest.
        Assert.Equal(2, oPageEnds.Count)
        ' Substring(0, end) keeps only page 1's characters. Of the 113 lines, 73 fall on page 1,
        ' leaving 40 for page 2.
        Assert.Equal(73, sShown.Substring(0, oPageEnds(0)).Count(Function(c) c = vbLf))
        ' The typed header line is saved to the settings under the VB class key.
        Assert.Contains("VBCHeaderLine=Order tables", Out.Settings)
    End Sub

    ''' <summary>
    ''' Same flow on output tab index 2, the C# class tab. Here the header line is left empty.
    ''' </summary>
    <Fact>
    Public Sub ACSharpClassIsShownWithEveryBrace()
        Dim sFolder As String = Out.NewFolder("print-cs")
        Directory.CreateDirectory(sFolder)
        Dim sShown As String = ""
        Out.Start({"LastOutputTabIndex=2", "Print=1", "CSCFilename=Tables", "CSCFolder=" & sFolder, "CSCNamespace=Shop"},
                  Sub(oMain)
                      UI.OnDialog = Sub(oDialog)
                                        If TypeOf oDialog Is Print_Window Then sShown = oDialog.Controls.OfType(Of RichTextBoxPrintCtrl).Single.Text
                                    End Sub
                      ' The answers are queued before the click and follow the order of the
                      ' prompts: first the header line, then the go-on question.
                      UI.Answers.Enqueue(DialogResult.OK)               ' an empty header line
                      UI.Answers.Enqueue(DialogResult.Yes)              ' go on
                      oMain.btnBuild.PerformClick()
                      Assert.StartsWith("Print Window: ", UI.LastDialog)
                  End Sub)
        ' Only the tail is compared, so the empty header does not matter. Any brace missing from
        ' the window's text would break the match.
        Assert.EndsWith(File.ReadAllText(Path.Combine(sFolder, "Tables.cs")).TrimEnd, sShown.Replace(vbCr, "").TrimEnd)
    End Sub

    ''' <summary>
    ''' Two builds in one session. The first stops at the go-on question, and the second reaches the
    ''' print window.
    ''' </summary>
    <Fact>
    Public Sub ACancelledOrEmptyHeaderLineAsksWhetherToGoOn()
        ' The folder is not created here, so the first question of the first build concerns a new
        ' folder.
        Dim sFolder As String = Out.NewFolder("print-header")
        Out.Start({"LastOutputTabIndex=0", "Print=1", "VBMFilename=Names", "VBMModuleName=Names", "VBMFolder=" & sFolder},
                  Sub(oMain)
                      For Each oAnswer As DialogResult In {DialogResult.Yes, DialogResult.Cancel, DialogResult.No}
                          UI.Answers.Enqueue(oAnswer)                 ' new folder; header line; go on
                      Next
                      oMain.btnBuild.PerformClick()
                      ' The first build's answers are Yes, Cancel, No. This gives four entries (0
                      ' to 3), and no print window is opened.
                      Assert.Equal("DBExpose: Continue with print?", UI.LastDialog)
                      Assert.Equal(4, UI.Dialogs.Count)

                      For Each oAnswer As DialogResult In {DialogResult.Yes, DialogResult.OK, DialogResult.Yes}
                          UI.Answers.Enqueue(oAnswer)                 ' overwrite; empty header line; go on
                      Next
                      oMain.btnBuild.PerformClick()
                      ' In the second build the folder already exists, so the first question asks
                      ' about overwriting. Overwrite is entry 4, the header is 5, the go-on
                      ' question is 6, and the print window is 7.
                      Assert.Equal("DBExpose: Continue with print?", UI.Dialogs(6))
                      Assert.StartsWith("Print Window: ", UI.LastDialog)
                  End Sub)
        ' A cancelled or empty header line is still stored, with an empty value.
        Assert.Contains("VBMHeaderLine=", Out.Settings)
    End Sub

    ''' <summary>
    ''' Clicks Preview and then Print in the same window. The PDF printer's output must hold both
    ''' pages and all the text.
    ''' </summary>
    <Fact>
    Public Sub PrintAfterPreviewGivesThePrinterEveryLine()
        Dim sFolder As String = Out.NewFolder("print-pdf")
        Directory.CreateDirectory(sFolder)
        Dim sPdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files already in the PDF folder are noted, so NewPdf can tell which file this print
        ' added.
        Dim sBefore() As String = If(Directory.Exists(sPdfFolder), Directory.GetFiles(sPdfFolder), {})
        Dim sShown As String = ""
        Out.Start({"LastOutputTabIndex=1", "Print=1", "VBCFilename=Tables", "VBCFolder=" & sFolder, "VBCRegionStatements=1"},
                  Sub(oMain)
                      UI.OnDialog = Sub(oDialog)
                                        If Not TypeOf oDialog Is Print_Window Then Exit Sub
                                        sShown = oDialog.Controls.OfType(Of RichTextBoxPrintCtrl).Single.Text
                                        ' Preview comes first on purpose. If previewing left the
                                        ' page position at the end of the text, the printed PDF
                                        ' would lack text and the comparison would fail.
                                        For Each sButton As String In {"Preview", "Print"}
                                            oDialog.Controls.OfType(Of Button).Single(Function(b) b.Text = sButton).PerformClick()
                                        Next
                                    End Sub
                      oMain.btnBuild.PerformClick()
                      ' After the header line and go-on questions: the window, Mono's untitled preview, the print dialog.
                      Assert.Equal({"Print Window", "", "Print"}, UI.Dialogs.Skip(3).Select(Function(d) d.Split(":"c)(0)))
                  End Sub)

        Dim sPdf As String = NewPdf(sPdfFolder, sBefore)
        ' pdfinfo must report two pages, matching the two pages of the first test.
        Assert.Contains("Pages:           2", Out.Run("pdfinfo", sPdf))
        ' All whitespace is dropped because pdftotext lays out spaces and line breaks its own way.
        ' Only the characters are compared.
        Dim NoSpace = Function(sText As String) Text.RegularExpressions.Regex.Replace(sText, "\s", "")
        Assert.Equal(NoSpace(sShown), NoSpace(Out.Run("pdftotext", sPdf & " -")))
        ' The PDF is deleted so the PDF folder does not keep this run's output.
        File.Delete(sPdf)
    End Sub

    ''' <summary>
    ''' Runs the print dialog twice: once with Pages set to 2 to 2, and once with Selection. Each
    ''' time exactly one page must be printed.
    ''' </summary>
    <Fact>
    Public Sub PrintGivesOnlyTheChosenPagesOrTheSelection()
        Dim sFolder As String = Out.NewFolder("print-range")
        Directory.CreateDirectory(sFolder)
        Dim sPdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim NoSpace = Function(sText As String) Text.RegularExpressions.Regex.Replace(sText, "\s", "")
        ' The values are the radio buttons' Text, including the "&" mnemonic marker, because they
        ' are matched by exact Text below.
        For Each sRange As String In {"Pa&ges", "&Selection"}
            ' The snapshot is taken per iteration, so NewPdf finds this pass's PDF and not the one
            ' the previous pass printed.
            Dim sBefore() As String = If(Directory.Exists(sPdfFolder), Directory.GetFiles(sPdfFolder), {})
            Dim sWanted As String = ""
            Out.Start({"LastOutputTabIndex=1", "Print=1", "VBCFilename=Tables", "VBCFolder=" & sFolder, "VBCRegionStatements=1"},
                      Sub(oMain)
                          UI.OnDialog = Sub(oDialog)
                                            If TypeOf oDialog Is Print_Window Then
                                                Dim oText As RichTextBoxPrintCtrl = oDialog.Controls.OfType(Of RichTextBoxPrintCtrl).Single
                                                ' Selects 200 characters from offset 100. For
                                                ' Selection, exactly those characters must be
                                                ' printed.
                                                oText.Select(100, 200)
                                                ' For Pages, the whole text is kept, and the printed
                                                ' page 2 must be its tail.
                                                sWanted = If(sRange = "Pa&ges", oText.Text, oText.SelectedText)
                                                oDialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Print").PerformClick()
                                            ElseIf oDialog.Text = "Print" Then
                                                ' Pages 2 to 2 (typing in them picks Pages), then the range.
                                                For Each oBox As TextBox In AllControls(oDialog).OfType(Of TextBox).Where(Function(b) TypeOf b.Parent Is GroupBox)
                                                    oBox.Text = "2"
                                                Next
                                                ' Only one radio button may carry the chosen Text,
                                                ' otherwise Single throws.
                                                AllControls(oDialog).OfType(Of RadioButton).Single(Function(r) r.Text = sRange).Checked = True
                                                AllControls(oDialog).OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
                                            End If
                                        End Sub
                          oMain.btnBuild.PerformClick()
                      End Sub)

            Dim sPdf As String = NewPdf(sPdfFolder, sBefore)
            ' Both choices must give a one-page PDF: page 2 alone, or the short selection.
            Assert.Contains("Pages:           1", Out.Run("pdfinfo", sPdf))
            Dim sPrinted As String = NoSpace(Out.Run("pdftotext", sPdf & " -"))
            If sRange = "Pa&ges" Then
                ' Page 2 of 2: the end of the text, without the header at the top of page 1.
                Assert.EndsWith(sPrinted, NoSpace(sWanted))
                ' The title's words run together with no spaces because NoSpace removed them.
                ' Their absence shows page 1, which holds the header, was not printed.
                Assert.EndsWith("EndClass", sPrinted)
                Assert.DoesNotContain("VBClassExposingMySQLDatabase", sPrinted)
            Else
                ' The selection must be printed exactly, with nothing added around it.
                Assert.Equal(NoSpace(sWanted), sPrinted)
            End If
            File.Delete(sPdf)
        Next
    End Sub

    ''' <summary>
    ''' Negative top and bottom margins are set before Go; the window must still show the whole
    ''' source text.
    ''' </summary>
    <Fact>
    Public Sub ANegativeTopOrBottomMarginStillFillsTheWindow()
        Dim sShown As String = Nothing
        UI.Run(Sub()
                   ' Any dialog reaching this handler is read as the print window. It must hold
                   ' exactly one RichTextBoxPrintCtrl.
                   UI.OnDialog = Sub(oDialog) sShown = oDialog.Controls.OfType(Of RichTextBoxPrintCtrl).Single.Text
                   Call New Print_Window With {.TopMargin = -1, .BottomMargin = -0.5F}.Go(New C_Print_Source(New TextBox With {.Text = "Orders"}))
               End Sub)
        ' The shown text must equal the source TextBox's text, with no header added.
        Assert.Equal("Orders", sShown)
    End Sub

    ''' <summary>A control's controls, and theirs.</summary>
    Private Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        ' Walks depth-first, listing each control before its own children. A control with no
        ' children gives an empty sequence.
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>The PDF that the CUPS PDF printer writes to PdfFolder a moment after a print, once complete.</summary>
    Private Function NewPdf(ByVal PdfFolder As String, ByVal Before() As String) As String
        Dim sPdf As String = Nothing
        ' Polls up to 100 times, 100 ms apart, so it waits about ten seconds.
        For i As Integer = 1 To 100
            ' The first file not present in Before is taken as the new PDF.
            If Directory.Exists(PdfFolder) Then sPdf = Directory.GetFiles(PdfFolder).Except(Before).FirstOrDefault
            ' "%%EOF" ends a PDF file, so a file still being written is not yet accepted.
            If sPdf IsNot Nothing AndAlso File.ReadAllText(sPdf).Contains("%%EOF") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' If no new file appeared, sPdf is still Nothing and the test fails here.
        Assert.NotNull(sPdf)
        Return sPdf
    End Function

    ''' <summary>Where each page the print window's text box gives ends, previewed as the window does.</summary>
    Private Function PageEnds(ByVal Text As RichTextBoxPrintCtrl) As List(Of Integer)
        Dim oEnds As New List(Of Integer)
        ' PreviewPrintController renders the pages without sending them to a printer.
        Using oDocument As New PrintDocument With {.PrintController = New PreviewPrintController}
            AddHandler oDocument.PrintPage, Sub(sender, e)
                                                ' Each page starts where the last one ended;
                                                ' LastOrDefault gives 0 for the first page. The
                                                ' character index that Print returns is stored as
                                                ' this page's end.
                                                oEnds.Add(Text.Print(oEnds.LastOrDefault, Text.TextLength, e))
                                                ' Pages continue while the last end is short of
                                                ' TextLength. For two pages, the list ends as {end
                                                ' of page 1, TextLength}.
                                                e.HasMorePages = oEnds.Last < Text.TextLength
                                            End Sub
            oDocument.Print()
        End Using
        Return oEnds
    End Function

End Class
