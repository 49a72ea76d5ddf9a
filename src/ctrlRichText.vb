Imports System.Drawing.Printing

''' <summary>
''' Prints rich text (RTF) on the default printer: its text in its font, wrapped within the
''' margins ("R|L|T|B" in hundredths of an inch), portrait or landscape (OrientationSetting 1).
''' </summary>
Friend Class ctrlRichText
    Inherits UserControl

    Friend OrientationSetting As Integer = 0
    Friend PrintSettings As String = ""
    Private ReadOnly _rtfBox As New RichTextBox
    Private _printText As String = ""
    Private _printFont As Font = Nothing
    Private _printPos As Integer = 0

    ''' <summary>
    ''' Prints the RTF document.
    ''' </summary>
    Friend Sub PrintRTFText(rtfText As String)
        Try
            _rtfBox.Rtf = rtfText
            _printText = _rtfBox.Text
            _printFont = _rtfBox.Font
            _printPos = 0
            Using doc As New PrintDocument
                doc.DocumentName = "Text Report"
                doc.DefaultPageSettings.Landscape = OrientationSetting = 1
                Dim m() As String = PrintSettings.Split("|"c)
                If m.Length = 4 AndAlso m.All(Function(v) IsNumeric(v)) Then doc.DefaultPageSettings.Margins = New Margins(CInt(m(1)), CInt(m(0)), CInt(m(2)), CInt(m(3)))
                AddHandler doc.PrintPage, AddressOf PrintTextPage
                doc.Print()
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub PrintTextPage(sender As Object, e As PrintPageEventArgs)
        Dim charsFitted As Integer = 0, linesFilled As Integer = 0
        Dim remaining As String = _printText.Substring(_printPos)
        e.Graphics.MeasureString(remaining, _printFont, e.MarginBounds.Size, StringFormat.GenericTypographic, charsFitted, linesFilled)
        e.Graphics.DrawString(remaining.Substring(0, charsFitted), _printFont, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
        _printPos += Math.Max(charsFitted, 1)
        e.HasMorePages = _printPos < _printText.Length
    End Sub

End Class
