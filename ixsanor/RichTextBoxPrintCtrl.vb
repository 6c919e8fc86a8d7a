Imports System.Drawing.Printing

Namespace ExtendedRichTextBox

    ''' <summary>
    ''' A rich text box that prints its own text page by page, drawn with System.Drawing.
    ''' </summary>
    Public Class RichTextBoxPrintCtrl
        Inherits RichTextBox

        ''' <summary>
        ''' Draws the text from charFrom up to charTo inside the page's margins in the control's font
        ''' and returns the index of the first character that did not fit. Lines are drawn one by one,
        ''' a font height apart, long ones wrapped: Mono measures a block of lines shorter than it
        ''' draws it.
        ''' </summary>
        Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer

            Dim sText As String = Me.Text
            Dim fLineHeight As Single = Me.Font.GetHeight(e.Graphics)
            Dim fTop As Single = e.MarginBounds.Top
            Dim iFitted As Integer
            Dim iLines As Integer

            ' Mono's printer page (whose visible bounds are empty) takes every unit for a point, so
            ' hundredths of an inch are scaled to points there.
            If e.Graphics.VisibleClipBounds.IsEmpty Then e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
            Using oFormat As New StringFormat(StringFormatFlags.LineLimit)
                Do While charFrom < charTo AndAlso fTop + fLineHeight <= e.MarginBounds.Bottom
                    Dim iEnd As Integer = sText.IndexOf(ControlChars.Lf, charFrom, charTo - charFrom)
                    If iEnd < 0 Then iEnd = charTo
                    Dim sLine As String = sText.Substring(charFrom, iEnd - charFrom).TrimEnd(ControlChars.Cr)
                    e.Graphics.MeasureString(sLine, Me.Font, New SizeF(e.MarginBounds.Width, fLineHeight), oFormat, iFitted, iLines)
                    ' A whole line (or one nothing of which fits) moves on past its line break.
                    If iFitted <= 0 OrElse iFitted >= sLine.Length Then iFitted = iEnd - charFrom + 1
                    e.Graphics.DrawString(sLine.Substring(0, Math.Min(iFitted, sLine.Length)), Me.Font, Brushes.Black, e.MarginBounds.Left, fTop)
                    charFrom += iFitted
                    fTop += fLineHeight
                Loop
            End Using

            Return Math.Min(charFrom, charTo)

        End Function

    End Class

End Namespace
