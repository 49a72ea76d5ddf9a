Imports System.Drawing.Drawing2D
''' <summary>
''' A bar or pie chart of a DataTable, drawn with GDI+: the rows are grouped by the display field and each
''' group gets one value (COUNT, SUM, AVERAGE, MIN or MAX of the value field), with a legend, a title and
''' the filter text. The toolbar switches Bar/Pie, picks the font, saves the image and prints the data.
''' </summary>
Friend Class ctrlCharts
    Inherits UserControl

    ''' <summary>
    ''' Print Data passes a copy of the chart table here, so a handler that changes or replaces it
    ''' leaves the drawn chart as it was.
    ''' </summary>
    Friend Event _RequestPrintData(ByRef chartTable As DataTable, reportTitle As String, reportName As String)
    ''' <summary>
    ''' Raised after the bitmap file has been written; the handler gets its full path.
    ''' </summary>
    Friend Event _RequestSaveChartBitmap(ByVal filePath As String)
    ''' <summary>
    ''' Failures in loading, painting and saving are reported through this event, with the action's
    ''' name, instead of being thrown to the caller.
    ''' </summary>
    Friend Event _RequestLogError(ByVal sourceAction As String, ByVal errorMessage As String)

    ''' <summary>
    ''' One group of rows: its first raw display value (for sorting), its label and what was added up.
    ''' </summary>
    Private Class ChartGroup
        ''' <summary>
        ''' Key keeps the first row's raw display value for GROUP sorting. Count counts rows,
        ''' leaving out zero values when asked. Numbers counts only numeric values, which feed
        ''' Total, AVERAGE, MIN and MAX.
        ''' </summary>
        Friend Key As Object, Label As String, Total As Double, Count As Integer, Numbers As Integer
        ''' <summary>
        ''' Min and Max start at the extremes so the first number replaces both. A group with no
        ''' numbers keeps them, which is why LoadChart uses 0 when Numbers is 0.
        ''' </summary>
        Friend Min As Double = Double.MaxValue, Max As Double = Double.MinValue, Value As Double
    End Class

    Private ReadOnly _toolBar As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top}
    Private ReadOnly _btnBar As New ToolStripButton("Bar Chart")
    Private ReadOnly _btnPie As New ToolStripButton("Pie Chart")
    Private ReadOnly _cboFont As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Available = False}
    Private ReadOnly _mnuPrint As New ToolStripDropDownButton("Print")
    Private ReadOnly _btnClose As New ToolStripButton("Close") With {.Alignment = ToolStripItemAlignment.Right, .Available = False}
    ''' <summary>
    ''' GroupColor cycles through these 12 colours, so group 12 gets group 0's colour.
    ''' </summary>
    Private ReadOnly _palette() As Color = {Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.DarkOrange,
                                            Color.Teal, Color.SaddleBrown, Color.HotPink, Color.SlateGray, Color.OliveDrab, Color.DodgerBlue}
    Private _chartData As DataTable = Nothing
    Private _chartType As String = "Bar Chart"
    Private _chartTitle As String = ""
    Private _filterText As String = ""
    Private _barColor As String = ""
    Private _numDecimals As Integer = 0
    Private _includeCounts As Boolean = False
    Private _includePercents As Boolean = True
    ''' <summary>
    ''' The divisor for the legend's percentages and the value of its Total line. LoadChart sets it
    ''' to the full or the shown total.
    ''' </summary>
    Private _percentTotal As Double = 0
    Private _fontName As String = "Arial"

    Friend Property ChartTableName As String = ""
    Friend Property ChartTitleField As String = ""
    Friend Property ChartSubTitleField As String = ""
    Friend Property ChartImageField As String = ""
    ''' <summary>
    ''' Save Image always writes "Chart.bmp" here, so each save overwrites the last one.
    ''' </summary>
    Friend Property TempDirectory As String = IO.Path.GetTempPath()
    Friend Property ChartPrintMaxWidth As Integer = 7
    Friend Property ChartPrintMaxHeight As Integer = 9

    Public Sub New()
        ' Double buffering stops flicker, and ResizeRedraw repaints the whole control on a resize,
        ' because the chart's whole layout depends on its size.
        Me.DoubleBuffered = True
        Me.ResizeRedraw = True
        Me.BackColor = Color.White
        _mnuPrint.DropDownItems.Add("Save Image...", Nothing, AddressOf SaveImage_Click)
        _mnuPrint.DropDownItems.Add("Print Data...", Nothing, AddressOf PrintData_Click)
        AddHandler _btnBar.Click, AddressOf ChartTypeButton_Click
        AddHandler _btnPie.Click, AddressOf ChartTypeButton_Click
        AddHandler _btnClose.Click, AddressOf btnClose_Click
        ' Every installed font family is listed, but the list is only shown through
        ' ShowFontDropDownList.
        For Each family As FontFamily In FontFamily.Families
            _cboFont.Items.Add(family.Name)
        Next
        AddHandler _cboFont.SelectedIndexChanged, AddressOf cboFont_SelectedIndexChanged
        _toolBar.Items.AddRange({_btnBar, _btnPie, _cboFont, _mnuPrint, _btnClose})
        Me.Controls.Add(_toolBar)
        ' Set through the property so the Bar button starts checked.
        ChartType = "Bar Chart"
    End Sub

    ''' <summary>
    ''' The Bar Chart and Pie Chart buttons: the button's text is the chart type.
    ''' </summary>
    Private Sub ChartTypeButton_Click(sender As Object, e As EventArgs)
        ' The button's caption is passed as the chart type, so renaming the Pie button would turn
        ' it into a bar chart.
        ChartType = CType(sender, ToolStripItem).Text
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        If FindForm() IsNot Nothing Then FindForm().Close()
    End Sub

    Private Sub cboFont_SelectedIndexChanged(sender As Object, e As EventArgs)
        _fontName = _cboFont.Text
        Invalidate()
    End Sub

    Friend Property ShowCloseButton As Boolean
        Get
            Return _btnClose.Available
        End Get
        Set(value As Boolean)
            _btnClose.Available = value
        End Set
    End Property

    Friend Property ShowFontDropDownList As Boolean
        Get
            Return _cboFont.Available
        End Get
        Set(value As Boolean)
            _cboFont.Available = value
            ' Selects the current font when it is installed. This raises SelectedIndexChanged,
            ' which sets _fontName to the same name and redraws.
            If value AndAlso _cboFont.Items.Contains(_fontName) Then _cboFont.SelectedItem = _fontName
        End Set
    End Property

    ''' <summary>
    ''' "Bar Chart" or "Pie Chart"; setting it redraws the chart.
    ''' </summary>
    Friend Property ChartType As String
        Get
            Return _chartType
        End Get
        Set(value As String)
            ' Anything but exactly "Pie Chart", including "pie chart" or an empty value, becomes
            ' "Bar Chart".
            _chartType = If(value = "Pie Chart", "Pie Chart", "Bar Chart")
            _btnBar.Checked = (_chartType = "Bar Chart")
            _btnPie.Checked = Not _btnBar.Checked
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The groups shown (columns Group, Value, Count), as sent by Print Data.
    ''' </summary>
    Friend ReadOnly Property ChartData As DataTable
        Get
            Return _chartData
        End Get
    End Property

    ''' <summary>
    ''' Removes Save Image and Print Data; nothing here adds them back.
    ''' </summary>
    Friend Sub ClearPrintMenu()
        _mnuPrint.DropDownItems.Clear()
    End Sub

    ''' <summary>
    ''' Groups the table's rows by the display field, calculates each group's value, sorts and cuts the
    ''' groups as asked, and draws the chart.
    ''' </summary>
    Friend Sub LoadChart(dtTbl As DataTable, displayTextField As String, valueField As String, barColor As String, sortByGroupFld As Boolean, numDecimals As Integer,
                         chartTitle As String, calculationType As String, excludeEmptyValues As Boolean, includeCountsOnLegend As Boolean, countsExcludeZeros As Boolean,
                         calculateByFullTotal As Boolean, sortByValueTotal As String, chartType As String, displayFilterText As String, includePercentsAndTotal As Boolean)
        Try
            Dim groups As New Dictionary(Of String, ChartGroup)
            Dim list As New List(Of ChartGroup)
            For Each row As DataRow In dtTbl.Rows
                ' Rows group by the formatted, trimmed display text, so values that format alike
                ' share one group, e.g. " A" and "A". The group's Key is the first such row's raw
                ' value.
                Dim label As String = FormatFieldValue(row(displayTextField), "", "").Trim
                Dim isEmpty As Boolean = FormatFieldValue(row(valueField), "", "").Trim.Length = 0
                ' With excludeEmptyValues set, a row with a blank label or a blank value is
                ' dropped entirely. Otherwise blank labels gather under "(Blank)".
                If excludeEmptyValues AndAlso (label.Length = 0 OrElse isEmpty) Then Continue For
                Dim grp As ChartGroup = Nothing
                If Not groups.TryGetValue(label, grp) Then
                    grp = New ChartGroup With {.Key = row(displayTextField), .Label = If(label.Length = 0, "(Blank)", label)}
                    groups.Add(label, grp)
                    list.Add(grp)
                End If
                ' A non-empty value that isn't numeric still adds to Count but not to the totals.
                ' With values "5", "", "x" and "0" and countsExcludeZeros set, the group gets
                ' Count = 3, Numbers = 2, Total = 5 and AVERAGE = 2.5.
                Dim isNumber As Boolean = Not isEmpty AndAlso IsNumeric(row(valueField))
                Dim num As Double = If(isNumber, CDbl(row(valueField)), 0)
                If Not (countsExcludeZeros AndAlso isNumber AndAlso num = 0) Then grp.Count += 1
                If isNumber Then
                    grp.Total += num
                    grp.Numbers += 1
                    grp.Min = Math.Min(grp.Min, num)
                    grp.Max = Math.Max(grp.Max, num)
                End If
            Next
            Dim fullTotal As Double = 0
            For Each grp As ChartGroup In list
                ' Any other calculationType, "COUNT" or empty included, uses Count. fullTotal adds
                ' up every group before any TOP cut.
                Select Case calculationType.ToUpper
                    Case "SUM"
                        grp.Value = grp.Total
                    Case "AVERAGE"
                        grp.Value = If(grp.Numbers > 0, grp.Total / grp.Numbers, 0)
                    Case "MIN"
                        grp.Value = If(grp.Numbers > 0, grp.Min, 0)
                    Case "MAX"
                        grp.Value = If(grp.Numbers > 0, grp.Max, 0)
                    Case Else
                        grp.Value = grp.Count
                End Select
                fullTotal += grp.Value
            Next

            ' sortByValueTotal is "", "ASC", "DESC" or one of them followed by " - TOP n".
            If sortByValueTotal.StartsWith("ASC") Then list = SortGroups(list, "ASC")
            If sortByValueTotal.StartsWith("DESC") Then list = SortGroups(list, "DESC")
            ' n is read with Val from the text after "TOP", e.g. "DESC - TOP 5" gives 5 and keeps
            ' the first five groups after sorting. A larger n keeps all groups, and text that
            ' reads as 0 leaves none.
            If sortByValueTotal.Contains("TOP") Then
                Dim topCount As Integer = CInt(Val(sortByValueTotal.Substring(sortByValueTotal.IndexOf("TOP") + 3)))
                list = list.GetRange(0, Math.Max(0, Math.Min(topCount, list.Count)))
            End If
            ' The group sort runs after the value sort and the TOP cut, so it only reorders the
            ' groups already kept.
            If sortByGroupFld Then list = SortGroups(list, "GROUP")

            ' Decimals are held to 0 through 10. They set both the rounding of stored values and
            ' the "N" display format.
            _numDecimals = Math.Max(0, Math.Min(numDecimals, 10))
            _chartData = New DataTable("ChartData")
            _chartData.Columns.Add("Group", GetType(String)).Caption = displayTextField
            _chartData.Columns.Add("Value", GetType(Double)).Caption = calculationType & " " & valueField
            _chartData.Columns.Add("Count", GetType(Integer))
            Dim shownTotal As Double = 0
            For Each grp As ChartGroup In list
                ' Only the stored Value is rounded; shownTotal adds up the unrounded values.
                _chartData.Rows.Add(grp.Label, Math.Round(grp.Value, _numDecimals), grp.Count)
                shownTotal += grp.Value
            Next
            ' With groups of 50, 30 and 20 and TOP 2, fullTotal is 100 and shownTotal is 80. The
            ' first group then shows 50.0% against the full total, or 62.5% against the shown one.
            _percentTotal = If(calculateByFullTotal, fullTotal, shownTotal)
            _chartTitle = chartTitle
            _filterText = displayFilterText
            _barColor = barColor
            _includeCounts = includeCountsOnLegend
            _includePercents = includePercentsAndTotal
            ' Set last because setting it invalidates the control, so the repaint sees every field
            ' above.
            Me.ChartType = chartType
        Catch ex As Exception
            ' A failure such as a missing column is reported as "Load Chart". Fields already
            ' assigned keep their new values.
            RaiseEvent _RequestLogError("Load Chart", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The groups in a new list sorted by "ASC" or "DESC" value, or by "GROUP": the first raw display
    ''' values when both are of one comparable type, else the labels. Groups that compare equal keep
    ''' their order.
    ''' </summary>
    Private Shared Function SortGroups(groups As List(Of ChartGroup), sortBy As String) As List(Of ChartGroup)
        ' An insertion sort: each group moves back past only the groups that compare strictly
        ' greater, so groups that compare equal keep their input order.
        Dim sorted As New List(Of ChartGroup)
        For Each grp As ChartGroup In groups
            Dim pos As Integer = sorted.Count
            Do While pos > 0 AndAlso CompareGroups(sorted(pos - 1), grp, sortBy) > 0
                pos -= 1
            Loop
            sorted.Insert(pos, grp)
        Next
        Return sorted
    End Function

    Private Shared Function CompareGroups(a As ChartGroup, b As ChartGroup, sortBy As String) As Integer
        If sortBy = "ASC" Then Return a.Value.CompareTo(b.Value)
        If sortBy = "DESC" Then Return b.Value.CompareTo(a.Value)
        ' Raw keys are compared only when both are present, of one type and comparable, e.g. two
        ' dates sort by time rather than by their text. Every other case falls back to a
        ' case-insensitive label comparison.
        If a.Key IsNot Nothing AndAlso b.Key IsNot Nothing AndAlso a.Key.GetType Is b.Key.GetType AndAlso TypeOf a.Key Is IComparable Then
            Return CType(a.Key, IComparable).CompareTo(b.Key)
        End If
        Return String.Compare(a.Label, b.Label, True)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            ' The chart area is the client area below the toolbar.
            DrawChart(e.Graphics, New Rectangle(0, _toolBar.Height, ClientSize.Width, ClientSize.Height - _toolBar.Height))
        Catch ex As Exception
            RaiseEvent _RequestLogError("Refresh Chart", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The bar colour picked in the print dialog for every bar; otherwise (random colours, pie slices)
    ''' one colour per group.
    ''' </summary>
    Private Function GroupColor(index As Integer) As Color
        ' A bar colour that isn't a known colour name falls back to the palette; pie charts always
        ' use the palette.
        Dim c As Color = Color.FromName(_barColor)
        If _chartType = "Bar Chart" AndAlso c.IsKnownColor Then Return c
        Return _palette(index Mod _palette.Length)
    End Function

    ''' <summary>
    ''' Draws the title, the filter text, the legend on the right and the bars or pie slices into area.
    ''' </summary>
    Private Sub DrawChart(g As Graphics, area As Rectangle)
        g.FillRectangle(Brushes.White, area)
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim centered As New StringFormat With {.Alignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        Using titleFont As New Font(_fontName, 14, FontStyle.Bold), textFont As New Font(_fontName, 9)
            Dim y As Single = area.Top + 8
            g.DrawString(_chartTitle, titleFont, Brushes.Black, New RectangleF(area.Left, y, area.Width, titleFont.Height), centered)
            y += titleFont.Height + 2
            If _filterText.Length > 0 Then
                g.DrawString(_filterText, textFont, Brushes.DimGray, New RectangleF(area.Left, y, area.Width, textFont.Height), centered)
                y += textFont.Height + 2
            End If
            ' Without groups, only the title, the filter text and a notice are drawn.
            If _chartData Is Nothing OrElse _chartData.Rows.Count = 0 Then
                g.DrawString("No data to chart.", textFont, Brushes.DimGray, New RectangleF(area.Left, y + 20, area.Width, textFont.Height), centered)
                Exit Sub
            End If
            Dim fmt As String = "N" & _numDecimals
            Dim rows As DataRowCollection = _chartData.Rows
            Dim legend As New List(Of String)
            For Each r As DataRow In rows
                Dim text As String = r("Group").ToString & ": " & CDbl(r("Value")).ToString(fmt)
                If _includeCounts Then text &= " (" & r("Count").ToString & ")"
                ' Each percentage is the group's value divided by _percentTotal. It is left out
                ' when that total is 0, so nothing is divided by zero.
                If _includePercents AndAlso _percentTotal <> 0 Then text &= "  " & (CDbl(r("Value")) / _percentTotal).ToString("P1")
                legend.Add(text)
            Next
            ' The Total line comes after the group lines, so only indexes below rows.Count get a
            ' colour swatch.
            If _includePercents Then legend.Add("Total: " & _percentTotal.ToString(fmt))
            Dim widestLegend As Single = 0
            For Each legendText As String In legend
                widestLegend = Math.Max(widestLegend, g.MeasureString(legendText, textFont).Width)
            Next
            ' The legend is as wide as its widest line plus room for the swatch, but never more
            ' than a third of the area.
            Dim legendWidth As Integer = CInt(Math.Min(area.Width / 3, widestLegend + 24))
            Dim lineHeight As Integer = textFont.Height + 3
            For i As Integer = 0 To legend.Count - 1
                Dim ly As Single = y + 12 + i * lineHeight
                If i < rows.Count Then
                    Using b As New SolidBrush(GroupColor(i))
                        g.FillRectangle(b, area.Right - legendWidth - 10, ly + 2, 12, 12)
                    End Using
                End If
                g.DrawString(legend(i), textFont, Brushes.Black, area.Right - legendWidth + 6, ly)
            Next

            Dim plot As New RectangleF(area.Left + 20, y + 12, area.Width - legendWidth - 60, area.Bottom - y - 24)
            ' When the area is too small, the plot is skipped but the title and legend stay.
            If plot.Width < 20 OrElse plot.Height < 20 Then Exit Sub
            If _chartType = "Pie Chart" Then
                Dim size As Single = Math.Min(plot.Width, plot.Height)
                Dim pie As New RectangleF(plot.Left + (plot.Width - size) / 2, plot.Top, size, size)
                Dim pieTotal As Double = 0
                For Each r As DataRow In rows
                    ' Negative values count as 0, so they get no slice and don't shrink the
                    ' others.
                    pieTotal += Math.Max(CDbl(r("Value")), 0)
                Next
                ' The first slice starts at the top, and the slices run clockwise; values 3 and 1
                ' give sweeps of 270 and 90 degrees.
                Dim angle As Single = -90
                For i As Integer = 0 To rows.Count - 1
                    Dim sweep As Single = If(pieTotal > 0, CSng(Math.Max(CDbl(rows(i)("Value")), 0) / pieTotal * 360), 0)
                    Using b As New SolidBrush(GroupColor(i))
                        If sweep > 0 Then g.FillPie(b, pie.X, pie.Y, pie.Width, pie.Height, angle, sweep)
                    End Using
                    If sweep > 0 Then g.DrawPie(Pens.White, pie.X, pie.Y, pie.Width, pie.Height, angle, sweep)
                    angle += sweep
                Next
            Else
                Dim maxValue As Double = 0
                For Each r As DataRow In rows
                    maxValue = Math.Max(maxValue, CDbl(r("Value")))
                Next
                ' The baseline leaves two text lines below it for the group labels.
                Dim baseY As Single = plot.Bottom - textFont.Height * 2 - 4
                Dim slot As Single = plot.Width / rows.Count
                g.DrawLine(Pens.Gray, plot.Left, baseY, plot.Right, baseY)
                For i As Integer = 0 To rows.Count - 1
                    Dim value As Double = CDbl(rows(i)("Value"))
                    ' Heights scale to the largest value. With a largest value of 40 and 200 units
                    ' of room, a value of 10 gets height 50. A negative value gets height 0 but
                    ' keeps its printed number.
                    Dim h As Single = If(maxValue > 0, CSng(Math.Max(value, 0) / maxValue * (baseY - plot.Top - textFont.Height - 4)), 0)
                    ' Each bar fills the middle 70% of its slot, with 15% left on each side.
                    Dim x As Single = plot.Left + i * slot + slot * 0.15F
                    Using b As New SolidBrush(GroupColor(i))
                        g.FillRectangle(b, x, baseY - h, slot * 0.7F, h)
                    End Using
                    g.DrawString(value.ToString(fmt), textFont, Brushes.Black, New RectangleF(plot.Left + i * slot, baseY - h - textFont.Height - 2, slot, textFont.Height), centered)
                    g.DrawString(rows(i)("Group").ToString, textFont, Brushes.Black, New RectangleF(plot.Left + i * slot, baseY + 4, slot, textFont.Height * 2), centered)
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes the chart as a bitmap into the temp directory and hands its path on to be saved.
    ''' </summary>
    Private Sub SaveImage_Click(sender As Object, e As EventArgs)
        Try
            Dim filePath As String = IO.Path.Combine(TempDirectory, "Chart.bmp")
            ' The bitmap is at least 100 by 100 and is drawn with the same DrawChart as the
            ' screen, without the toolbar.
            Using bmp As New Bitmap(Math.Max(ClientSize.Width, 100), Math.Max(ClientSize.Height - _toolBar.Height, 100))
                Using g As Graphics = Graphics.FromImage(bmp)
                    DrawChart(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
                End Using
                bmp.Save(filePath, Imaging.ImageFormat.Bmp)
            End Using
            RaiseEvent _RequestSaveChartBitmap(filePath)
        Catch ex As Exception
            RaiseEvent _RequestLogError("Save Image", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a copy of the chart's groups and values to be printed as a report.
    ''' </summary>
    Private Sub PrintData_Click(sender As Object, e As EventArgs)
        If _chartData Is Nothing Then Exit Sub
        ' A copy goes out, so the handler can change it without altering the chart's own table.
        Dim chartTable As DataTable = _chartData.Copy
        RaiseEvent _RequestPrintData(chartTable, _chartTitle, "Chart Data")
    End Sub

End Class
