''' <summary>
''' The options the print dialog returns.
''' </summary>
Friend Enum PrintDialogOption
    Reports = 100
    Calendar = 150
    Labels = 160
    Chart = 170
    TextCurrentRecord = 180
    TextAllRecords = 182
End Enum

''' <summary>
''' Printing: the print dialog for a table and its current record, then what each option prints —
''' reports (defined in the system reports table), labels, calendars, field:value text reports and
''' charts — previewed, printed, or saved as PDF files.
''' </summary>
Partial Module gBase

    ''' <summary>
    ''' The records a print option covers: the current record, or every record not deleted.
    ''' </summary>
    Private Function PrintRecords(tblObj As objTbl, keyID As String, currentOnly As Boolean) As DataTable
        Dim filter As String = If(currentOnly AndAlso keyID.Length > 0, mData.FLD_KEYID & " = '" & keyID.Replace("'", "''") & "'", "IsDeleted = 'No'")
        Return tblObj.ReadTableData(False, 0, filter, "", False, False, False)
    End Function

    ''' <summary>
    ''' Opens the print dialog for the table's record and prints what it returns.
    ''' </summary>
    Friend Sub ShowPrintOptions(tblObj As objTbl, curRow As DataRow)
        Try
            If tblObj Is Nothing Then Exit Sub
            Dim dlg As New dlgPrint
            Dim params() As Object = Nothing
            Dim selectedOption As Integer = dlg.ShowPrintOptions(curRow, params, tblObj._tableName, tblObj._fldNames, tblObj._fldTypes, tblObj._fldFormats, "[" & tblObj._navigatorFld & "]")
            Dim keyID As String = If(curRow Is Nothing, "", curRow(mData.FLD_KEYID).ToString)
            If selectedOption > 0 Then RunPrintParams(tblObj, keyID, selectedOption, params, dlg.CurrentPrinterSettings)
            dlg.Dispose()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prints the option the print dialog returned with its parameters.
    ''' </summary>
    Friend Sub RunPrintParams(tblObj As objTbl, keyID As String, selectedOption As Integer, params() As Object, printerSettings As Printing.PrinterSettings)
        Select Case selectedOption
            Case PrintDialogOption.Reports
                RunReports(CType(params(0), ArrayList), CType(params(1), ArrayList), keyID, tblObj._tableName, CBool(params(2)), CBool(params(3)), "", True, False, printerSettings)
            Case PrintDialogOption.Calendar, PrintDialogOption.Labels
                CreatePrintDocument(tblObj, keyID, selectedOption, params).PreviewOrPrint(CBool(params(If(selectedOption = PrintDialogOption.Labels, 1, 3))), printerSettings)
            Case PrintDialogOption.TextCurrentRecord, PrintDialogOption.TextAllRecords
                gPrintText.PrintSimpleTextReport(PrintRecords(tblObj, keyID, selectedOption = PrintDialogOption.TextCurrentRecord), tblObj._tableName, "",
                                                 tblObj._fldNames, tblObj._fldTypes, tblObj._fldFormats, tblObj._formTitle, params(0).ToString, CInt(params(1)), printerSettings)
        End Select
    End Sub

    ''' <summary>
    ''' The calendar (option 150: margins, orientation, settings "title1#title2#title font#grid
    ''' font#date field#subject field#footers") or the labels (option 160: margins, preview, template,
    ''' copies, label type, first label, font, colour, unique, current record only) of the table.
    ''' </summary>
    Friend Function CreatePrintDocument(tblObj As objTbl, keyID As String, selectedOption As Integer, params() As Object) As cPrintPages
        Try
            If selectedOption = PrintDialogOption.Calendar Then
                Dim settings() As String = params(2).ToString.Split("#"c)
                Dim calDoc As New cCalendarDoc(PrintRecords(tblObj, keyID, False), settings(4), settings(5)) With {
                    .Title1 = settings(0), .Title2 = settings(1), .MarginsText = params(0).ToString, .Landscape = CInt(params(1)) = 1, .Footers = settings(6).Split("|"c)}
                calDoc.TitleFont = gText.ConvertTextToFont(settings(2), calDoc.TitleColor, calDoc.TitleFont)
                calDoc.GridFont = gText.ConvertTextToFont(settings(3), calDoc.GridColor, calDoc.GridFont)
                Return calDoc
            End If
            Dim lblDoc As New cLabelDoc(params(4).ToString) With {.MarginsText = params(0).ToString, .LabelFont = CType(params(6), Font), .LabelColor = Color.FromArgb(CInt(params(7)))}
            For i As Integer = 2 To CInt(params(5))
                lblDoc.LabelTexts.Add("")
            Next
            Dim seen As New List(Of String)
            For Each dRow As DataRow In PrintRecords(tblObj, keyID, CBool(params(9))).Rows
                Dim labelText As String = FillLabelTemplate(params(2).ToString, dRow, tblObj)
                If CBool(params(8)) AndAlso seen.Contains(labelText) Then Continue For
                seen.Add(labelText)
                For c As Integer = 1 To Math.Max(CInt(params(3)), 1)
                    lblDoc.LabelTexts.Add(labelText)
                Next
            Next
            Return lblDoc
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The label text of a record: the template's [Field] tokens replaced by its formatted values,
    ''' with the empty lines left out.
    ''' </summary>
    Friend Function FillLabelTemplate(template As String, dRow As DataRow, tblObj As objTbl) As String
        Dim names() As String = tblObj._fldNames.Split("|"c)
        Dim types() As String = tblObj._fldTypes.Split("|"c)
        Dim labelText As String = template
        For i As Integer = 0 To names.GetUpperBound(0)
            If labelText.Contains("[" & names(i) & "]") AndAlso dRow.Table.Columns.Contains(names(i)) Then
                Dim value As String = If(TypeOf dRow(names(i)) Is Date, CDate(dRow(names(i))).ToShortDateString, dRow(names(i)).ToString)
                If value.Length > 0 Then value = gText.FormatValueForReplacement(value, types(i))
                labelText = labelText.Replace("[" & names(i) & "]", value)
            End If
        Next
        Dim textLines As New List(Of String)
        For Each textLine As String In labelText.Split({vbCrLf}, StringSplitOptions.None)
            If textLine.Trim.Length > 0 Then textLines.Add(textLine)
        Next
        Return String.Join(vbCrLf, textLines)
    End Function

    ''' <summary>
    ''' Runs a print option by its code: the chart (options "#"-joined as the print dialog saves
    ''' them) of the table's records.
    ''' </summary>
    Friend Sub RunPrintOption(tableName As String, keyID As String, selectedOption As Integer, margins As String, orientation As Integer, options As String)
        Try
            Dim wasInit As Boolean = False
            Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
            If tblObj Is Nothing OrElse selectedOption <> PrintDialogOption.Chart Then Exit Sub
            Dim o() As String = options.Split("#"c)
            gCharts.ShowChart(PrintRecords(tblObj, keyID, False), o(1), o(2), o(7), o(9) = "1", o(0), CInt(Val(o(4))), o(3), o(8) = "1", o(11) = "1", o(12) = "1", o(13) = "1", o(5), "", o(6), o(10) = "1")
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#Region "Reports"
    ''' <summary>
    ''' The titles of the table's single-record reports and of its list reports.
    ''' </summary>
    Friend Function ActiveReports(ByRef singleReports As ArrayList, ByRef forms As ArrayList, tableName As String, showMessage As Boolean, includeInactive As Boolean, reportGroup As String) As Boolean
        Dim tableFilter As String = "Menu_Table = '" & tableName.Replace("'", "''") & "' AND " & mData.FILTER_ACTIVE
        singleReports = ReadFieldList(_tblSysReports, "Report_Title", tableFilter & " AND Is_SingleReport = 'Yes'", "", showMessage, False)
        forms = ReadFieldList(_tblSysReports, "Report_Title", tableFilter & " AND Is_SingleReport <> 'Yes'", "", showMessage, False)
        Return singleReports IsNot Nothing AndAlso forms IsNot Nothing
    End Function

    ''' <summary>
    ''' The report document of a report definition: a single-record report fills its layout for the
    ''' record; a list report fills it once per record.
    ''' </summary>
    Friend Function CreateReportDocument(reportTitle As String, tableName As String, keyID As String) As cReportDoc
        Dim reportRow As DataRow = Nothing
        Dim reports As DataTable = ReadTableData(_tblSysReports, False, 1, "Menu_Table = '" & tableName.Replace("'", "''") & "' AND Report_Title = '" & reportTitle.Replace("'", "''") & "' AND IsDeleted = 'No'", "", False, False)
        If reports Is Nothing OrElse reports.Rows.Count = 0 Then Return Nothing
        reportRow = reports.Rows(0)
        Dim wasInit As Boolean = False
        Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
        Dim isSingle As Boolean = reportRow("Is_SingleReport").ToString = "Yes"
        Dim doc As New cReportDoc(reportTitle)
        For Each setting As String In {SETTING_REPORT_COMPANY, SETTING_REPORT_ADDRESS}
            Dim settingText As String = ReadSystemSetting(setting, False, False)
            If settingText.Length > 0 Then doc.HeaderLines.Add(settingText)
        Next
        doc.HeaderLines.Add(Date.Today.ToLongDateString)
        doc.ReportFooter = ReadSystemSetting(SETTING_REPORT_FOOTER, False, False)
        Dim records As DataTable = PrintRecords(tblObj, keyID, isSingle)
        For Each dRow As DataRow In records.Rows
            doc.Lines.AddRange(FillTemplate(reportRow("Report_Layout").ToString, dRow).Split({vbCrLf, vbLf}, StringSplitOptions.None))
            If isSingle Then doc.Lines.Add("")
        Next
        If Not isSingle Then
            doc.Lines.Add("")
            doc.Lines.Add(records.Rows.Count.ToString & " records")
        End If
        Return doc
    End Function

    ''' <summary>
    ''' Renders the chosen reports for the record (single reports) or the table (list reports):
    ''' into PDF files in outputFolder when one is given, to the mailbox folder as PDF files, or to
    ''' the preview or the printer chosen (the default one when none is given).
    ''' </summary>
    Friend Sub RunReports(singleReports As ArrayList, forms As ArrayList, keyID As String, tableName As String, showPreview As Boolean, addToMailbox As Boolean,
                          outputFolder As String, showMessage As Boolean, openFiles As Boolean, Optional printerSettings As Printing.PrinterSettings = Nothing)
        Try
            Dim allReports As New List(Of String)
            For Each reportList As ArrayList In {singleReports, forms}
                If reportList Is Nothing Then Continue For
                For Each reportName As Object In reportList
                    allReports.Add(reportName.ToString)
                Next
            Next
            If addToMailbox AndAlso outputFolder.Length = 0 Then outputFolder = MailboxFolder()
            For Each reportTitle As String In allReports
                Dim doc As cReportDoc = CreateReportDocument(reportTitle, tableName, keyID)
                If doc Is Nothing Then Continue For
                If outputFolder.Length > 0 Then
                    Dim pdfPath As String = IO.Path.Combine(outputFolder, gText.CleanupTableName(reportTitle, True) & " " & Now.ToString("yyyyMMdd-HHmmss") & ".pdf")
                    If doc.SaveAsPDF(pdfPath) AndAlso openFiles Then gFiles.LaunchFile(pdfPath, 0, False)
                Else
                    doc.PreviewOrPrint(showPreview, printerSettings)
                End If
            Next
            If addToMailbox AndAlso showMessage Then MessageBox.Show("The reports were saved as PDF files in the mailbox folder:" & vbCrLf & outputFolder, "Send to Mailbox", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The program's mailbox folder, where reports sent to the mailbox are kept as PDF files.
    ''' </summary>
    Friend Function MailboxFolder() As String
        Dim folder As String = IO.Path.Combine(gPrefs.PrefsFolder, "Mailbox")
        If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' A single-record report (each visible field as "Label: [Field]") and a list report (one line
    ''' of its first fields per record) for each table without a report yet.
    ''' </summary>
    Friend Sub CreateDefaultReports()
        Try
            Dim wasInit As Boolean = False
            Dim reportObj As objTbl = ReferenceToTableObject(wasInit, _tblSysReports)
            reportObj._isBatchEditing = True
            ' The tables that have a titled report, read once; when the read fails none is added.
            Dim tablesWithReports As ArrayList = ReadFieldList(_tblSysReports, "Menu_Table", "Report_Title IS NOT NULL AND Report_Title <> ''", "", False, False)
            For Each tableName As String In gApp.TABLES_CUSTOM.Split("|"c)
                If tablesWithReports Is Nothing OrElse tablesWithReports.Contains(tableName) Then Continue For
                Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
                If tblObj Is Nothing Then Continue For
                Dim names() As String = tblObj._fldNames.Split("|"c)
                Dim visible() As String = tblObj._fldVisible.Split("|"c)
                ' The record report lists every visible field that is not a system field; the list
                ' report shows the navigator field and the first three others of them.
                Dim singleLines As New List(Of String)
                Dim listFields As New List(Of String) From {"[" & tblObj._navigatorFld & "]"}
                For i As Integer = 0 To names.GetUpperBound(0)
                    If i < visible.Length AndAlso visible(i) = "x" AndAlso Not ("|" & mData.SystemFields & "|").Contains("|" & names(i) & "|") Then
                        singleLines.Add(FieldLabel(names(i), tblObj._fldNames, tblObj._fldLabels) & ": [" & names(i) & "]")
                        If listFields.Count < 4 AndAlso names(i) <> tblObj._navigatorFld Then listFields.Add("[" & names(i) & "]")
                    End If
                Next
                Dim singleLayout As String = String.Join(vbCrLf, singleLines)
                Dim listLayout As String = String.Join("  |  ", listFields)
                For Each report As String() In {New String() {tblObj._formTitle & " - Record", "Yes", singleLayout}, New String() {tblObj._formTitle & " - List", "No", listLayout}}
                    Dim dRow As DataRow = reportObj.CreateNewRecord(True, False)
                    dRow("Report_Title") = report(0).Replace("&&", "&")
                    dRow("Menu_Table") = tableName
                    dRow("Is_SingleReport") = report(1)
                    dRow("Report_Layout") = report(2)
                    reportObj.SaveDataRow(dRow, True, False, True)
                Next
            Next
            reportObj._isBatchEditing = False
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prints the data of a chart (its groups and values) as a list report.
    ''' </summary>
    Friend Sub RunChartReport(chartTable As DataTable, reportName As String, reportTitle As String)
        Try
            Dim doc As New cReportDoc(reportTitle)
            doc.HeaderLines.Add(reportName)
            Dim captions As New List(Of String)
            For Each col As DataColumn In chartTable.Columns
                captions.Add(col.Caption)
            Next
            doc.Lines.Add(String.Join("  |  ", captions))
            For Each dRow As DataRow In chartTable.Rows
                Dim values As New List(Of String)
                For Each value As Object In dRow.ItemArray
                    values.Add(gText.FormatFieldValue(value, "", ""))
                Next
                doc.Lines.Add(String.Join("  |  ", values))
            Next
            doc.PreviewOrPrint(True, Nothing)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

#Region "Attachments as PDF"
    ''' <summary>
    ''' The attachments as PDF files in the folder: PDF attachments as they are, images each on a
    ''' PDF page; other files are left out.
    ''' </summary>
    Friend Function DetachAttachmentsConvertToPDF(attachments As DataTable, folder As String) As List(Of String)
        Dim pdfFiles As New List(Of String)
        For Each dRow As DataRow In attachments.Rows
            Dim filePath As String = DetachAttachmentFromDataRow(dRow, False, True, False, folder, False)
            If filePath.Length = 0 Then Continue For
            Select Case gFiles.FileTypeByFileExtension(filePath)
                Case "PDF"
                    pdfFiles.Add(filePath)
                Case "Image"
                    Dim pdfPath As String = IO.Path.ChangeExtension(filePath, ".pdf")
                    Using img As New Bitmap(filePath)
                        If gPDFUtils.SaveImagesAsPDF(New List(Of Bitmap) From {img}, pdfPath) Then pdfFiles.Add(pdfPath)
                    End Using
            End Select
        Next
        Return pdfFiles
    End Function
#End Region

End Module
