' Stand-in for the RTBExVB library (not in the repository, served by no registry): a RichTextBox
' with the two printing members JalroNex calls. The library printed through a Windows message that
' Mono does not have; this one measures and draws the text with Graphics.

''' <summary>
''' A RichTextBox that prints its text a page at a time.
''' </summary>
Public Class RichTextBoxEx
    Inherits RichTextBox

    Private sf As StringFormat

    ''' <summary>
    ''' Lays out the text from charFrom up to charTo in e.MarginBounds, wrapped at words, draws it
    ''' on e.Graphics unless measureOnly, and returns the index of the first character that did
    ''' not fit (charTo when all of it fits). The selection is left as it is.
    ''' </summary>
    Public Function FormatRange(ByVal measureOnly As Boolean, ByVal e As PrintPageEventArgs, ByVal charFrom As Integer, ByVal charTo As Integer) As Integer
        If charFrom >= charTo Then Return charTo
        If sf Is Nothing Then
            sf = New StringFormat(StringFormat.GenericTypographic)
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.LineLimit
            sf.Trimming = StringTrimming.Word
        End If
        Dim part As String = Me.Text.Substring(charFrom, charTo - charFrom)
        Dim area As New RectangleF(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height)
        Dim fitted, lines As Integer
        e.Graphics.MeasureString(part, Me.Font, area.Size, sf, fitted, lines)
        ' A page too small for one line still takes a character, so printing always moves on.
        If fitted < 1 Then fitted = 1
        If Not measureOnly Then
            Dim b As New SolidBrush(Me.ForeColor)
            e.Graphics.DrawString(part.Substring(0, fitted), Me.Font, b, area, sf)
            b.Dispose()
        End If
        Return charFrom + fitted
    End Function

    ''' <summary>
    ''' Releases what FormatRange kept between pages.
    ''' </summary>
    Public Sub FormatRangeDone()
        If sf IsNot Nothing Then
            sf.Dispose()
            sf = Nothing
        End If
    End Sub
End Class
