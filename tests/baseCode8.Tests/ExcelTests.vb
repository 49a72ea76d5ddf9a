''' <summary>
''' Excel through the stand-in: a table exported and read back, a CSV imported, and a workbook's
''' sheets and fields.
''' </summary>
Public Class ExcelTests

    <Fact>
    Public Sub TableExportedToXlsxReadsBackWithTheSameValues()
        NewDatabase()
        SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        SaveAudit("Treasury 2027", #3/1/2027#, #4/1/2027#)
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        Dim xlsx As String = IO.Path.Combine(ConfigHome, Guid.NewGuid.ToString("N") & ".xlsx")
        Assert.Equal(2, gData.DataExportFromTable(Nothing, "IsDeleted = 'No'", audits._tableName, audits._fldNames, audits._fldTypes, audits._fldLengths, "xlsx", xlsx, False, True, False))
        Dim readBack As DataTable = gData.ReadDataTable(xlsx, "SELECT * FROM Audit_Activity", "", "", "", "", "", "", "", 0, False)
        Assert.Contains("Audit_Name", readBack.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        ' The names are sorted because the read-back row order is not checked.
        Assert.Equal({"Payroll 2027", "Treasury 2027"}, readBack.Rows.Cast(Of DataRow).Select(Function(r) r("Audit_Name").ToString).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub CsvRecordsAreImportedWithNewKeys()
        NewDatabase()
        Dim csv As String = IO.Path.Combine(ConfigHome, Guid.NewGuid.ToString("N") & ".csv")
        IO.File.WriteAllLines(csv, {"KeyID,audit_name,Audit_Scope", "K1,Payroll 2027,Payroll cycle", "K2,Treasury 2027,Cash"})
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        Dim fieldMatch As String = "", recalculate As Boolean = False
        Assert.Equal(2, gData.ImportRecords(csv, Nothing, fieldMatch, recalculate, audits._tableName, audits._fldNames, "KeyID", ""))
        ' Sorting by Audit_Name ascending puts Treasury second, so row 1 must carry the scope
        ' "Cash".
        Dim imported As DataTable = audits.ReadTableData(False, 0, "", "Audit_Name ASC", False, False, False)
        Assert.Equal({"Payroll 2027", "Treasury 2027"}, imported.Rows.Cast(Of DataRow).Select(Function(r) r("Audit_Name").ToString))
        Assert.Equal("Cash", imported.Rows(1)("Audit_Scope"))
        Assert.DoesNotContain("K1", imported.Rows.Cast(Of DataRow).Select(Function(r) r("KeyID").ToString))
        ' The CSV has no IsActive column, so "Yes" comes from the import itself.
        Assert.Equal("Yes", imported.Rows(0)("IsActive"))
    End Sub

    <Fact>
    Public Sub WorkbookSheetsAndFieldNamesAreRead()
        Dim xlsx As String = IO.Path.Combine(ConfigHome, Guid.NewGuid.ToString("N") & ".xlsx")
        Using book As New ClosedXML.Excel.XLWorkbook
            Dim first = book.Worksheets.Add("Findings")
            first.Cell(1, 1).Value = "Finding_Subject"
            first.Cell(1, 2).Value = "Due_Date"
            first.Cell(2, 1).Value = "Late approvals"
            Dim notes = book.Worksheets.Add("Notes")
            notes.Cell(1, 1).Value = "Notes register"
            notes.Cell(2, 1).Value = "Note"
            notes.Cell(2, 2).Value = "Author"
            book.SaveAs(xlsx)
        End Using
        Assert.Equal({"Findings", "Notes"}, gMSExcel.ReadWorksheetNames(xlsx).Cast(Of String))
        Dim fields As Object(,) = gMSExcel.ReadFieldNames(xlsx, "Findings")
        ' fields(i, 1) holds the name of the i-th field.
        Assert.Equal("Finding_Subject", fields(0, 1))
        Assert.Equal("Due_Date", fields(1, 1))
        Dim noteFields As Object(,) = gMSExcel.ReadFieldNames(xlsx, "Notes")
        Assert.Equal({"Note", "Author"}, {noteFields(0, 1), noteFields(1, 1)})

        ' A tab-separated text file is converted to a workbook whose sheet is named after the
        ' file's base name, and that sheet must yield both header fields.
        Dim tabFile As String = IO.Path.Combine(ConfigHome, "Findings" & Guid.NewGuid.ToString("N").Substring(0, 8) & ".txt")
        IO.File.WriteAllLines(tabFile, {"Finding_Subject" & vbTab & "Owner", "Late approvals" & vbTab & "Finance"})
        Dim converted As String = IO.Path.Combine(ConfigHome, Guid.NewGuid.ToString("N") & ".xlsx")
        Assert.True(gMSExcel.ConvertFileToSpreadsheet(tabFile, converted))
        Dim convertedFields As Object(,) = gMSExcel.ReadFieldNames(converted, IO.Path.GetFileNameWithoutExtension(tabFile))
        Assert.Equal({"Finding_Subject", "Owner"}, {convertedFields(0, 1), convertedFields(1, 1)})
    End Sub

End Class
