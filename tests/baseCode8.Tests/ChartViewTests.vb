''' <summary>
''' Charts of a table, quick views shown as a worksheet and as a web page, merged PDFs, and a
''' record's report printed with its attachments.
''' </summary>
Public Class ChartViewTests

    ''' <summary>
    ''' The test loads one chart twice from the same three sales rows and checks the rows of the
    ''' chart's ChartData table, which has a Group and a Value column, after each load: first with a
    ''' SUM of Amount, then with a COUNT.
    ''' </summary>
    <Fact>
    Public Sub ChartCountsAndSumsTheGroups()
        Dim data As New DataTable("Sales")
        data.Columns.Add("Region", GetType(String))
        data.Columns.Add("Amount", GetType(Double))
        ' North gets 10 and 20 and South gets 5.5, so SUM should give North 30 and South 5.5, and
        ' COUNT should give 2 and 1.
        For Each sale As Object() In {New Object() {"North", 10.0}, New Object() {"North", 20.0}, New Object() {"South", 5.5}}
            data.Rows.Add(sale)
        Next
        ' The chart variable starts as Nothing; the assertions below need LoadChartControl to fill
        ' it in, and the second call passes the same variable again.
        Dim chart As ctrlCharts = Nothing
        gCharts.LoadChartControl(chart, data, "Region", "Amount", "", "Sales", True, "SUM", 1, "", False, True, False, False, "")
        ' The groups must come back as North then South, one row for each distinct Region value.
        Assert.Equal({"North", "South"}, chart.ChartData.Rows.Cast(Of DataRow).Select(Function(r) r("Group").ToString))
        Assert.Equal({30.0, 5.5}, chart.ChartData.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Value"))))
        ' The second call uses COUNT and adds a "Pie Chart" argument, so Value now holds the
        ' number of rows in each region rather than their Amount total.
        gCharts.LoadChartControl(chart, data, "Region", "Amount", "", "Sales", True, "COUNT", 0, "", False, True, False, False, "", "", "Pie Chart")
        Assert.Equal({2.0, 1.0}, chart.ChartData.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Value"))))
    End Sub

    ''' <summary>
    ''' Two quick views are saved for the audit table and the grouped one is recorded as last used.
    ''' The print dialog is then driven to pick the plain view and display it as a worksheet,
    ''' capturing the view's text boxes and the grid's rows, and the same query is rendered as HTML.
    ''' </summary>
    <Fact>
    Public Sub SavedQuickViewIsReadBackAndShownAsAWorksheetAndAWebPage()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        SaveAudit("Treasury 2027", #3/1/2027#, #4/1/2027#)
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        ' Each view setting is keyed "VIEW-<table>: <view name>"; the grouped view packs its
        ' query, calculated field and GROUP BY clause into one value separated by pipes.
        Assert.True(gBase.SaveSystemSetting("VIEW-Audit_Activity: Names", "SELECT Audit_Name FROM Audit_Activity", False, "", False))
        Assert.True(gBase.SaveSystemSetting("VIEW-Audit_Activity: Grouped", "SELECT Audit_Name FROM Audit_Activity|COUNT(*) AS Audits|GROUP BY Audit_Name", False, "", False))
        ' Because the grouped view is marked as last used, choosing Names below has to replace its
        ' calculated and group-by text, which the empty-string assertion checks.
        gPrefs.UserPrefSave(gApp._tblAuditActivity, "LastCustomView", "Grouped", False)
        Dim query As String = "", calculatedAndGroupBy As String = ""
        Dim shownRows As New List(Of String)
        ' The handler is registered before ShowPrintOptions is called, because that call does not
        ' return until the Cancel click at the end of the handler closes the dialog.
        WhenShown(Of dlgPrint)(Sub(dlg)
                                   dlg.cboViewList.Text = "Names"
                                   ' Setting Text does not raise the combo box's DropDownClosed
                                   ' event; calling the protected OnDropDownClosed through
                                   ' reflection raises it as if the user had closed the list, so
                                   ' the dialog fills its view text boxes.
                                   GetType(ComboBox).GetMethod("OnDropDownClosed", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dlg.cboViewList, {EventArgs.Empty})
                                   query = dlg.txtViewQry.Text
                                   calculatedAndGroupBy = dlg.txtViewCalc.Text & dlg.txtViewGrp.Text
                                   dlg.TabControl1.SelectedTab = dlg.TabControl1.TabPages.Cast(Of TabPage).First(Function(t) t.Text = "Quick Views")
                                   ' The nested handler catches the "Worksheet" form opened by the
                                   ' Display click. It reads the first cell of every row in its
                                   ' single editing grid, then closes the form so control returns
                                   ' to the dialog.
                                   WhenShown(Of Form)(Sub(wks)
                                                          shownRows.AddRange(wks.Controls.OfType(Of ctrlEditGrid).Single.Controls.OfType(Of DataGridView).Single.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value.ToString))
                                                          wks.Close()
                                                      End Sub, "Worksheet")
                                   dlg.btnViewDisplay.PerformClick()
                                   dlg.btnCancel.PerformClick()
                               End Sub)
        Using dlg As New dlgPrint
            dlg.ShowPrintOptions(audit, Nothing, audits._tableName, audits._fldNames, audits._fldTypes, audits._fldFormats, "")
        End Using
        Assert.Equal("SELECT Audit_Name FROM Audit_Activity", query)
        Assert.Equal("", calculatedAndGroupBy)
        ' The rows are sorted before comparing because the worksheet's row order is not part of
        ' this check.
        Assert.Equal({"Payroll 2027", "Treasury 2027"}, shownRows.OrderBy(Function(r) r))
        ' The captured query is run again and converted to HTML; the first saved audit name must
        ' appear in the markup before the second.
        Dim html As String = gText.ConvertDataTableToHTML(gData.ReadDataTable(mData.CurrentConnectionString, query, "", "", "", "", "", "", "", 0, False), "Audit Names", "", "Audit_Name", "Medium", "", True, False)
        Assert.True(html.IndexOf("Payroll 2027") < html.IndexOf("Treasury 2027"))
    End Sub

    ''' <summary>
    ''' An audit image record is saved and a generated PNG is attached to it. The record's report is
    ''' then printed with its attachments into one PDF, expected to have two pages, and that PDF is
    ''' combined with itself, expected to give four.
    ''' </summary>
    <Fact>
    Public Sub RecordPrintedWithItsImageAttachmentBecomesOnePDF()
        NewDatabase()
        Dim images As objTbl = TableObject(gApp._tblAuditImages)
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim image As DataRow = images.CreateNewRecord(True, False)
        ' The image row is linked to its audit through both the audit's KeyID and its
        ' Audit_Activity_ID.
        image("Audit_Activity_KeyID") = audit("KeyID")
        image("Audit_Activity_ID") = audit("Audit_Activity_ID")
        image("Image_Subject") = "Cash count"
        Assert.Equal(1, images.SaveDataRow(image, True, False, True))
        Dim picture As String = IO.Path.Combine(ConfigHome, "count.png")
        ' A blank 300 by 200 bitmap is written as a PNG only so that there is an image file to
        ' attach.
        Using bmp As New Bitmap(300, 200)
            bmp.Save(picture, Imaging.ImageFormat.Png)
        End Using
        ' The attachment is stored against the image record's KeyID in the "<table> Documents"
        ' collection.
        gBase.AddAttachmentFromSourceTable(picture, "count.png", image("KeyID").ToString, images._tableName, images._tableName & " Documents", "", "", "")
        ' PrintReportWithAttachments asks for a base report in a "Choose Base Report" list; the
        ' handler selects the record report and clicks the form's accept button so the call runs
        ' without a user.
        WhenShown(Of Form)(Sub(list)
                               Dim lst As ListBox = list.Controls.OfType(Of ListBox).Single
                               lst.SelectedItem = "Audit Images - Record"
                               CType(list.AcceptButton, Button).PerformClick()
                           End Sub, "Choose Base Report")
        ' The KeyID filter limits the report to this one record; the return value is the path of
        ' the merged PDF.
        Dim merged As String = gPrintAttachments.PrintReportWithAttachments(images._tableName, images._tableName, "KeyID = '" & image("KeyID").ToString & "'", "", image("KeyID").ToString, "Audit_Images-Worksheet")
        Assert.True(IO.File.Exists(merged))
        Using pdf As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(merged, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(2, pdf.PageCount)
        End Using
        Dim twice As String = IO.Path.Combine(ConfigHome, "twice.pdf")
        ' Merging the two-page file with itself must give four pages, so CombineFiles has to
        ' append every page of each file in the list.
        Assert.True(gPDFUtils.CombineFiles(New ArrayList From {merged, merged}, twice))
        Using pdf As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(twice, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(4, pdf.PageCount)
        End Using
    End Sub

    ''' <summary>
    ''' A two-column table is drawn with the widths "150|90", and the spacing of grid lines is
    ''' measured along one pixel row near the bottom of the image.
    ''' </summary>
    <Fact>
    Public Sub TableDrawnAsABitmapShowsItsColumnsAtTheGivenWidths()
        Dim data As New DataTable("Sales")
        data.Columns.Add("Region", GetType(String))
        data.Columns.Add("Amount", GetType(Double))
        data.Rows.Add("North", 10.0)
        data.Rows.Add("South", 5.5)
        Dim bitmapPath As String = IO.Path.Combine(ConfigHome, Guid.NewGuid.ToString("N") & ".bmp")
        Assert.True(gPrintGrid.ConvertDataTableToBitmap(data, bitmapPath, False, "150|90", False))
        Using bmp As New Bitmap(bitmapPath)
            Dim y As Integer = bmp.Height - 6
            ' Every x whose colour matches the pixel at x = 1 is collected; the second and third
            ' matches must be 150 pixels apart and the third and fourth 90, which are the two
            ' given column widths.
            Dim gridLines As List(Of Integer) = Enumerable.Range(0, bmp.Width).Where(Function(x) bmp.GetPixel(x, y) = bmp.GetPixel(1, y)).ToList
            Assert.Equal({150, 90}, {gridLines(2) - gridLines(1), gridLines(3) - gridLines(2)})
        End Using
    End Sub

End Class
