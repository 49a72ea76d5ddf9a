''' <summary>
''' The print dialog's options turned into output: reports, labels, calendars and text reports.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Two audits: the list report shows both records, and running the single-record report writes
    ''' one PDF per record to the folder.
    ''' </summary>
    <Fact>
    Public Sub ListReportOfTwoRecordsHoldsBothAndBecomesAPDF()
        NewDatabase()
        SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        SaveAudit("Treasury 2027", #3/1/2027#, #4/1/2027#)
        Dim singleReports As ArrayList = Nothing, forms As ArrayList = Nothing
        ' ActiveReports fills its two ByRef lists; for this table only the record report is in the
        ' single-report list.
        Assert.True(gBase.ActiveReports(singleReports, forms, gApp._tblAuditActivity, False, False, ""))
        Assert.Equal({"Audit Activity - Record"}, singleReports.Cast(Of String))
        Dim doc As cReportDoc = gBase.CreateReportDocument("Audit Activity - List", gApp._tblAuditActivity, "")
        Assert.Contains(doc.Lines, Function(l) l.StartsWith("Payroll 2027"))
        Assert.Contains(doc.Lines, Function(l) l.StartsWith("Treasury 2027"))
        Dim folder As String = gFiles.CreateTempDirectoryFolder()
        ' The record report is run for each of the two audits, so two PDF files are expected.
        gBase.RunReports(singleReports, forms, "", gApp._tblAuditActivity, False, False, folder, False, False)
        Assert.Equal(2, IO.Directory.GetFiles(folder, "*.pdf").Length)
    End Sub

    ''' <summary>
    ''' The labels tab is filled as a user would: a three-line template whose bracketed field names
    ''' take each record's values, over all records rather than only the current one.
    ''' </summary>
    <Fact>
    Public Sub LabelsFromThePrintDialogPutTheTemplateOnEachLabel()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        SaveAudit("Treasury 2027", #3/1/2027#, #4/1/2027#)
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        ' The action runs on the dialog when ShowPrintOptions below shows it; clicking preview
        ' ends ShowPrintOptions with the labels option.
        WhenShown(Of dlgPrint)(Sub(dlg)
                                   dlg.TabControl1.SelectedTab = dlg.TabControl1.TabPages.Cast(Of TabPage).First(Function(t) t.Text = "Labels")
                                   dlg.txtLbl0.Text = "[Audit_Name]"
                                   dlg.txtLbl1.Text = "Starts [Planned_Start_Date]"
                                   dlg.txtLbl2.Text = "Ends [Planned_End_Date]"
                                   dlg.cboLblType.Text = "Shipping (10)"
                                   dlg.cboLblNo.Text = "3"
                                   dlg.txtLblNum.Text = "1"
                                   dlg.chkCurLbl.Checked = False
                                   dlg.btnLblPreview.PerformClick()
                               End Sub)
        Dim params() As Object = Nothing
        Using dlg As New dlgPrint
            Assert.Equal(CInt(PrintDialogOption.Labels), dlg.ShowPrintOptions(audit, params, audits._tableName, audits._fldNames, audits._fldTypes, audits._fldFormats, "[Audit_Activity_ID]"))
        End Using
        Assert.True(CBool(params(1)))
        ' The params filled by the dialog drive the label document; a key is passed, but both
        ' records print because the current-record box was cleared.
        Dim labels As cLabelDoc = CType(gBase.CreatePrintDocument(audits, audit("KeyID").ToString, PrintDialogOption.Labels, params), cLabelDoc)
        ' The first two label positions stay blank and the records fill the next two; they are
        ' sorted because record order is not what is tested.
        Assert.Equal({"", ""}, labels.LabelTexts.Take(2))
        ' Dates are formatted with ToShortDateString, so the expected text follows the current
        ' culture.
        Assert.Equal({"Payroll 2027" & vbCrLf & "Starts " & #1/10/2027#.ToShortDateString & vbCrLf & "Ends " & #2/10/2027#.ToShortDateString,
                      "Treasury 2027" & vbCrLf & "Starts " & #3/1/2027#.ToShortDateString & vbCrLf & "Ends " & #4/1/2027#.ToShortDateString}, labels.LabelTexts.Skip(2).OrderBy(Function(l) l))
        ' Position 3 lies below position 1, so positions 2 and 3 form the second row of two.
        Assert.True(labels.LabelBounds(3).Top > labels.LabelBounds(1).Top)
        ' Printed, each label of the second row (left and right) holds its three lines.
        Dim page As Bitmap = PrintedPages(Sub() labels.PreviewOrPrint(False, Nothing)).Single
        ' Three lines of ink: name, start and end.
        Assert.Equal(3, InkLines(page, Rectangle.Round(labels.LabelBounds(2))))
        Assert.Equal(3, InkLines(page, Rectangle.Round(labels.LabelBounds(3))))
    End Sub

    ''' <summary>
    ''' A calendar made from the dialog's choices puts each audit's name on its planned start date.
    ''' </summary>
    <Fact>
    Public Sub CalendarPreviewPlacesEachRecordOnItsDate()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        SaveAudit("Treasury 2027", #3/1/2027#, #4/1/2027#)
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        WhenShown(Of dlgPrint)(Sub(dlg)
                                   dlg.TabControl1.SelectedTab = dlg.TabControl1.TabPages.Cast(Of TabPage).First(Function(t) t.Text = "Calendars")
                                   ' The date field chooses the day an entry goes on; the text
                                   ' field chooses what it shows.
                                   dlg.cboCalDateFlds.Text = "Planned_Start_Date"
                                   dlg.cboCalTextFlds.Text = "Audit_Name"
                                   dlg.btnCalPreview.PerformClick()
                               End Sub)
        Dim params() As Object = Nothing
        Using dlg As New dlgPrint
            Assert.Equal(CInt(PrintDialogOption.Calendar), dlg.ShowPrintOptions(audit, params, audits._tableName, audits._fldNames, audits._fldTypes, audits._fldFormats, ""))
        End Using
        Assert.True(CBool(params(3)))
        ' An empty key builds the calendar from all records.
        Dim calendar As cCalendarDoc = CType(gBase.CreatePrintDocument(audits, "", PrintDialogOption.Calendar, params), cCalendarDoc)
        Assert.Equal({"Payroll 2027"}, calendar.EntriesOn(#1/10/2027#))
        Assert.Equal({"Treasury 2027"}, calendar.EntriesOn(#3/1/2027#))
        ' Rendering the calendar yields two pages for these two records.
        Assert.Equal(2, calendar.RenderPages().Count)
    End Sub

    ''' <summary>
    ''' The text report writes each field as its name with underscores turned into spaces and a
    ''' colon after it; for example, Audit_Name becomes "Audit Name:".
    ''' </summary>
    <Fact>
    Public Sub TextReportHoldsAFieldValueLineForEveryField()
        NewDatabase()
        SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        SaveAudit("Treasury 2027", #3/1/2027#, #4/1/2027#)
        SaveAudit("Procurement 2027", #5/1/2027#, #6/1/2027#)
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        Dim text As String = gText.ConvertDataToText(audits.ReadTableData(False, 0, "", "", False, False, False), audits._fldNames, audits._fldTypes, audits._fldFormats, 9, 0, audits._formTitle, True, 0)
        For Each fld As String In audits._fldNames.Split("|"c)
            Assert.Contains(fld.Replace("_", " ") & ":", text)
        Next
        Assert.Contains("Payroll 2027", text)
        ' Dates appear in the current culture's short format.
        Assert.Contains(#1/10/2027#.ToShortDateString, text)
        ' Printed, every line of the report of all records reaches paper.
        Dim pages As List(Of Bitmap) = PrintedPages(Sub() gBase.RunPrintParams(audits, "", PrintDialogOption.TextAllRecords, {"50|50|50|50", 0}, Nothing))
        ' Lines are split on CRLF or a lone LF, and blank ones are dropped, since an empty line
        ' puts no ink on paper.
        Dim lineCount As Integer = text.Split({vbCrLf, vbLf}, StringSplitOptions.None).Count(Function(l) l.Trim.Length > 0)
        ' The ink lines summed over all pages must equal the report's non-blank lines, so none is
        ' lost or split at a page break.
        Assert.Equal(lineCount, pages.Sum(Function(p) InkLines(p, New Rectangle(Point.Empty, p.Size))))
    End Sub

End Class
