Imports System.Drawing.Printing

Namespace ExtendedRichTextBox

    ''' <summary>
    ''' A rich text box that prints its own text page by page, drawn with System.Drawing.
    ''' </summary>
    Public Class RichTextBoxPrintCtrl
        Inherits RichTextBox

        ''' <summary>
        ''' Draws the text from charFrom up to charTo inside the page's margins in the control's font
        ''' and returns the index of the first character that did not fit.
        ''' </summary>
        Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer

            Dim sText As String = Me.Text.Substring(charFrom, charTo - charFrom)
            Dim iFitted As Integer
            Dim iLines As Integer

            Using oFormat As New StringFormat(StringFormatFlags.LineLimit)
                e.Graphics.MeasureString(sText, Me.Font, e.MarginBounds.Size, oFormat, iFitted, iLines)
                e.Graphics.DrawString(sText.Substring(0, iFitted), Me.Font, Brushes.Black, e.MarginBounds, oFormat)
            End Using

            Return charFrom + iFitted

        End Function

    End Class

End Namespace
