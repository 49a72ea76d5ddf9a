Imports System.Drawing.Printing

''' <summary>
''' The base of the printed documents (reports, labels, calendars): each lays out its pages in
''' hundredths of an inch, and is printed, previewed or saved as a PDF file (pages drawn on bitmaps).
''' </summary>
Friend MustInherit Class cPrintPages
    Inherits PrintDocument

    Private _pageIndex As Integer = 0
    Friend Landscape As Boolean = False
    Friend MarginsText As String = ""

    ''' <summary>
    ''' Draws page pageIndex (0-based) inside the margins; True when another page follows.
    ''' </summary>
    Friend MustOverride Function DrawPage(g As Graphics, marginBounds As Rectangle, pageIndex As Integer) As Boolean

    ''' <summary>
    ''' The page (width, height in hundredths of an inch) and its margins ("R|L|T|B").
    ''' </summary>
    Private Function PageMargins(pageSize As Size) As Rectangle
        Dim m() As String = MarginsText.Split("|"c)
        Dim right As Integer = 50, left As Integer = 50, top As Integer = 50, bottom As Integer = 50
        If m.Length = 4 AndAlso IsNumeric(m(0)) AndAlso IsNumeric(m(1)) AndAlso IsNumeric(m(2)) AndAlso IsNumeric(m(3)) Then
            right = CInt(m(0))
            left = CInt(m(1))
            top = CInt(m(2))
            bottom = CInt(m(3))
        End If
        Return New Rectangle(left, top, pageSize.Width - left - right, pageSize.Height - top - bottom)
    End Function

    Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
        _pageIndex = 0
        DefaultPageSettings.Landscape = Landscape
        MyBase.OnBeginPrint(e)
    End Sub

    ''' <summary>
    ''' Prints the page as RenderPages renders it, so that the printed page is the previewed one
    ''' (Mono's printer graphics place text further out than lines, and give a landscape page
    ''' the portrait bounds).
    ''' </summary>
    Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
        Dim more As Boolean = False
        Dim pageSize As Size = e.PageBounds.Size
        If e.PageSettings.Landscape AndAlso pageSize.Width < pageSize.Height Then pageSize = New Size(pageSize.Height, pageSize.Width)
        Using page As Bitmap = RenderPage(pageSize, _pageIndex, more)
            e.Graphics.DrawImage(page, New Rectangle(Point.Empty, pageSize))
        End Using
        e.HasMorePages = more
        _pageIndex += 1
        MyBase.OnPrintPage(e)
    End Sub

    ''' <summary>
    ''' Each page drawn on a letter-size bitmap.
    ''' </summary>
    Friend Function RenderPages() As List(Of Bitmap)
        Dim pages As New List(Of Bitmap)
        Dim pageSize As Size = If(Landscape, New Size(1100, 850), New Size(850, 1100))
        Dim more As Boolean = True
        Dim pageIndex As Integer = 0
        Do While more AndAlso pageIndex < 500
            pages.Add(RenderPage(pageSize, pageIndex, more))
            pageIndex += 1
        Loop
        Return pages
    End Function

    ''' <summary>
    ''' Page pageIndex drawn on a bitmap of the page size (200 pixels an inch, drawn in hundredths
    ''' of an inch); more is True when another page follows.
    ''' </summary>
    Private Function RenderPage(pageSize As Size, pageIndex As Integer, ByRef more As Boolean) As Bitmap
        Dim bmp As New Bitmap(pageSize.Width * 2, pageSize.Height * 2)
        bmp.SetResolution(100, 100)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.ScaleTransform(2, 2)
            more = DrawPage(g, PageMargins(pageSize), pageIndex)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Saves the pages as a PDF file, one image per page.
    ''' </summary>
    Friend Function SaveAsPDF(pdfPath As String) As Boolean
        Try
            Return gPDFUtils.SaveImagesAsPDF(RenderPages(), pdfPath)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, pdfPath)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Shows the document in the print preview, or prints it on the given printer.
    ''' </summary>
    Friend Sub PreviewOrPrint(showPreview As Boolean, printerSettings As PrinterSettings)
        Try
            If printerSettings IsNot Nothing Then Me.PrinterSettings = printerSettings
            If showPreview Then
                Using dlg As New dlgPrintPreview
                    dlg.Document = Me
                    dlg.OpenPage()
                End Using
            Else
                Me.Print()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' A footer tag as text: "pageno", "shortdate", "shortdatetime", "longdate", "longdatetime",
    ''' or the text itself.
    ''' </summary>
    Friend Shared Function FooterText(footerTag As String, pageNo As Integer) As String
        Select Case footerTag
            Case "pageno"
                Return "Page " & pageNo.ToString
            Case "shortdate"
                Return Date.Today.ToShortDateString
            Case "shortdatetime"
                Return Now.ToString("g")
            Case "longdate"
                Return Date.Today.ToLongDateString
            Case "longdatetime"
                Return Now.ToLongDateString & " " & Now.ToShortTimeString
            Case Else
                Return footerTag
        End Select
    End Function

    Private _wrapped As List(Of String) = Nothing

    ''' <summary>
    ''' Draws the lines of page pageIndex, each wrapped to the area's width, as many as the
    ''' area holds; True when lines are left for another page. Pages are drawn in order from page
    ''' 0, so the lines are wrapped once, for page 0.
    ''' </summary>
    Protected Function DrawLines(g As Graphics, textLines As List(Of String), textFont As Font, area As RectangleF, pageIndex As Integer) As Boolean
        If pageIndex = 0 OrElse _wrapped Is Nothing Then
            _wrapped = New List(Of String)
            For Each textLine As String In textLines
                _wrapped.AddRange(WrapLine(g, textLine, textFont, area.Width))
            Next
        End If
        Dim lineHeight As Single = textFont.GetHeight(g)
        Dim perPage As Integer = Math.Max(CInt(Math.Floor(area.Height / lineHeight)), 1)
        Dim first As Integer = pageIndex * perPage
        For i As Integer = first To Math.Min(first + perPage, _wrapped.Count) - 1
            g.DrawString(_wrapped(i), textFont, Brushes.Black, area.Left, area.Top + (i - first) * lineHeight)
        Next
        Return first + perPage < _wrapped.Count
    End Function

    Private Shared Function WrapLine(g As Graphics, text As String, textFont As Font, width As Single) As List(Of String)
        Dim outLines As New List(Of String)
        Dim current As String = ""
        For Each word As String In text.Split(" "c)
            Dim candidate As String = If(current.Length = 0, word, current & " " & word)
            If current.Length > 0 AndAlso g.MeasureString(candidate, textFont).Width > width Then
                outLines.Add(current)
                current = word
            Else
                current = candidate
            End If
        Next
        outLines.Add(current)
        Return outLines
    End Function
End Class

''' <summary>
''' A report: a header (company, title, date) on every page, then the body lines (a record's layout,
''' or one line per record for a list report), wrapped to the page, with the footer and page number.
''' </summary>
Friend Class cReportDoc
    Inherits cPrintPages

    Friend ReadOnly Title As String
    Friend ReadOnly HeaderLines As New List(Of String)
    Friend ReadOnly Lines As New List(Of String)
    Friend ReportFooter As String = ""
    Private ReadOnly _bodyFont As New Font("Arial", 10.0!)
    Private ReadOnly _titleFont As New Font("Arial", 14.0!, FontStyle.Bold)

    Friend Sub New(reportTitle As String)
        Title = reportTitle
        DocumentName = reportTitle
    End Sub

    Friend Overrides Function DrawPage(g As Graphics, marginBounds As Rectangle, pageIndex As Integer) As Boolean
        Dim y As Single = marginBounds.Top
        For Each headerLine As String In HeaderLines
            g.DrawString(headerLine, _bodyFont, Brushes.DimGray, marginBounds.Left, y)
            y += _bodyFont.GetHeight(g)
        Next
        g.DrawString(Title, _titleFont, Brushes.Black, marginBounds.Left, y)
        y += _titleFont.GetHeight(g) * 1.5F
        g.DrawLine(Pens.Gray, marginBounds.Left, y - 6, marginBounds.Right, y - 6)
        Dim footerTop As Single = marginBounds.Bottom - _bodyFont.GetHeight(g)
        Dim more As Boolean = DrawLines(g, Lines, _bodyFont, New RectangleF(marginBounds.Left, y, marginBounds.Width, footerTop - _bodyFont.GetHeight(g) - y), pageIndex)
        g.DrawString(ReportFooter, _bodyFont, Brushes.DimGray, marginBounds.Left, footerTop)
        Dim pageText As String = "Page " & (pageIndex + 1).ToString
        g.DrawString(pageText, _bodyFont, Brushes.DimGray, marginBounds.Right - g.MeasureString(pageText, _bodyFont).Width, footerTop)
        Return more
    End Function
End Class

''' <summary>
''' A text report: its lines in its font, wrapped within the margins, as many pages as they take.
''' </summary>
Friend Class cTextDoc
    Inherits cPrintPages

    Private ReadOnly _lines As List(Of String)
    Private ReadOnly _textFont As Font

    Friend Sub New(text As String, textFont As Font)
        _lines = New List(Of String)(text.Split({vbCrLf, vbLf}, StringSplitOptions.None))
        _textFont = textFont
        DocumentName = "Text Report"
    End Sub

    Friend Overrides Function DrawPage(g As Graphics, marginBounds As Rectangle, pageIndex As Integer) As Boolean
        Return DrawLines(g, _lines, _textFont, marginBounds, pageIndex)
    End Function
End Class

''' <summary>
''' Labels on a sheet of the chosen label type: the label texts in sheet order, starting at the
''' chosen label position, in the chosen font and colour.
''' </summary>
Friend Class cLabelDoc
    Inherits cPrintPages

    Friend ReadOnly LabelTexts As New List(Of String)
    Friend LabelFont As Font = New Font("Arial", 10.0!)
    Friend LabelColor As Color = Color.Black
    Private _columns As Integer, _rows As Integer
    Private _labelSize As SizeF, _pitch As SizeF, _origin As PointF

    ''' <summary>
    ''' The sheet of a label type (letter size, hundredths of an inch): columns, rows, label size,
    ''' label pitch and the first label's corner.
    ''' </summary>
    Friend Sub New(labelType As String)
        Select Case labelType.ToLower
            Case "price tags"
                SetSheet(5, 10, New SizeF(150, 100), New SizeF(156, 100), New PointF(35, 50))
            Case "return address (80)"
                SetSheet(4, 20, New SizeF(175, 50), New SizeF(206, 50), New PointF(30, 50))
            Case "return address (60)"
                SetSheet(4, 15, New SizeF(175, 66), New SizeF(206, 66), New PointF(30, 55))
            Case "shipping (10)"
                SetSheet(2, 5, New SizeF(400, 200), New SizeF(419, 200), New PointF(16, 50))
            Case "shipping (6)"
                SetSheet(2, 3, New SizeF(400, 333), New SizeF(419, 333), New PointF(16, 50))
            Case Else
                SetSheet(3, 10, New SizeF(262, 100), New SizeF(275, 100), New PointF(19, 50))
        End Select
        DocumentName = "Labels"
    End Sub

    Private Sub SetSheet(columns As Integer, rows As Integer, labelSize As SizeF, pitch As SizeF, origin As PointF)
        _columns = columns
        _rows = rows
        _labelSize = labelSize
        _pitch = pitch
        _origin = origin
    End Sub

    Private ReadOnly Property LabelsPerSheet As Integer
        Get
            Return _columns * _rows
        End Get
    End Property

    ''' <summary>
    ''' The place of label n (0-based, across then down) on its sheet.
    ''' </summary>
    Friend Function LabelBounds(labelIndex As Integer) As RectangleF
        Dim onSheet As Integer = labelIndex Mod LabelsPerSheet
        Return New RectangleF(_origin.X + (onSheet Mod _columns) * _pitch.Width, _origin.Y + (onSheet \ _columns) * _pitch.Height, _labelSize.Width, _labelSize.Height)
    End Function

    Friend Overrides Function DrawPage(g As Graphics, marginBounds As Rectangle, pageIndex As Integer) As Boolean
        Using brush As New SolidBrush(LabelColor)
            For i As Integer = pageIndex * LabelsPerSheet To Math.Min((pageIndex + 1) * LabelsPerSheet, LabelTexts.Count) - 1
                Dim cell As RectangleF = LabelBounds(i)
                cell.Inflate(-8, -6)
                g.DrawString(LabelTexts(i), LabelFont, brush, cell)
            Next
        End Using
        Return (pageIndex + 1) * LabelsPerSheet < LabelTexts.Count
    End Function
End Class

''' <summary>
''' A calendar: one month grid per page for each month holding a record's date, each record's
''' subject on its day, with the titles and the three footers.
''' </summary>
Friend Class cCalendarDoc
    Inherits cPrintPages

    Friend Title1 As String = ""
    Friend Title2 As String = ""
    Friend TitleFont As Font = New Font("Arial", 14.0!, FontStyle.Bold)
    Friend TitleColor As Color = Color.Black
    Friend GridFont As Font = New Font("Arial", 7.0!)
    Friend GridColor As Color = Color.Black
    Friend Footers() As String = {}
    Private ReadOnly _entries As New SortedDictionary(Of Date, List(Of String))
    Private ReadOnly _months As New List(Of Date)

    ''' <summary>
    ''' Places each record's subject on the day of its date field.
    ''' </summary>
    Friend Sub New(dtTbl As DataTable, dateField As String, subjectField As String)
        DocumentName = "Calendar"
        For Each dRow As DataRow In dtTbl.Rows
            If Not mData.FieldHasValue(dRow, dateField) OrElse Not IsDate(dRow(dateField)) Then Continue For
            Dim day As Date = CDate(dRow(dateField)).Date
            If Not _entries.ContainsKey(day) Then _entries(day) = New List(Of String)
            _entries(day).Add(If(subjectField.Length > 0 AndAlso dRow.Table.Columns.Contains(subjectField), gText.FormatFieldValue(dRow(subjectField), "", ""), ""))
            Dim month As New Date(day.Year, day.Month, 1)
            If Not _months.Contains(month) Then _months.Add(month)
        Next
        _months.Sort()
        If _months.Count = 0 Then _months.Add(New Date(Date.Today.Year, Date.Today.Month, 1))
    End Sub

    Friend Function EntriesOn(day As Date) As List(Of String)
        If _entries.ContainsKey(day.Date) Then Return _entries(day.Date)
        Return New List(Of String)
    End Function

    Friend Overrides Function DrawPage(g As Graphics, marginBounds As Rectangle, pageIndex As Integer) As Boolean
        Dim month As Date = _months(pageIndex)
        Dim y As Single = marginBounds.Top
        Using titleBrush As New SolidBrush(TitleColor), gridBrush As New SolidBrush(GridColor)
            For Each titleText As String In {Title1, month.ToString("MMMM yyyy"), Title2}
                If titleText.Length = 0 Then Continue For
                g.DrawString(titleText, TitleFont, titleBrush, marginBounds.Left + (marginBounds.Width - g.MeasureString(titleText, TitleFont).Width) / 2, y)
                y += TitleFont.GetHeight(g)
            Next
            y += 10
            Dim footerHeight As Single = GridFont.GetHeight(g) + 6
            Dim cellWidth As Single = marginBounds.Width / 7.0F
            Dim firstCell As Integer = CInt(month.DayOfWeek)
            Dim weeks As Integer = CInt(Math.Ceiling((firstCell + Date.DaysInMonth(month.Year, month.Month)) / 7.0))
            Dim headerHeight As Single = GridFont.GetHeight(g) + 4
            Dim cellHeight As Single = (marginBounds.Bottom - footerHeight - y - headerHeight) / weeks
            For d As Integer = 0 To 6
                g.DrawString(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetDayName(CType(d, DayOfWeek)), GridFont, gridBrush, marginBounds.Left + d * cellWidth + 2, y)
            Next
            y += headerHeight
            For dayNo As Integer = 1 To Date.DaysInMonth(month.Year, month.Month)
                Dim cellNo As Integer = firstCell + dayNo - 1
                Dim cell As New RectangleF(marginBounds.Left + (cellNo Mod 7) * cellWidth, y + (cellNo \ 7) * cellHeight, cellWidth, cellHeight)
                g.DrawRectangle(Pens.Gray, cell.X, cell.Y, cell.Width, cell.Height)
                g.DrawString(dayNo.ToString, GridFont, gridBrush, cell.X + 2, cell.Y + 2)
                Dim textArea As New RectangleF(cell.X + 2, cell.Y + GridFont.GetHeight(g) + 2, cell.Width - 4, cell.Height - GridFont.GetHeight(g) - 4)
                g.DrawString(String.Join(vbCrLf, EntriesOn(New Date(month.Year, month.Month, dayNo))), GridFont, gridBrush, textArea)
            Next
            Dim footerY As Single = marginBounds.Bottom - footerHeight + 4
            For f As Integer = 0 To Math.Min(Footers.Length, 3) - 1
                Dim footerTextValue As String = FooterText(Footers(f), pageIndex + 1)
                Dim textWidth As Single = g.MeasureString(footerTextValue, GridFont).Width
                Dim x As Single = Choose(f + 1, marginBounds.Left, marginBounds.Left + (marginBounds.Width - textWidth) / 2, marginBounds.Right - textWidth)
                g.DrawString(footerTextValue, GridFont, gridBrush, x, footerY)
            Next
        End Using
        Return pageIndex + 1 < _months.Count
    End Function
End Class
