''' <summary>
''' Exports a table's rows to an Excel workbook or to comma-delimited text.
''' </summary>
Friend NotInheritable Class gExport

    ''' <summary>
    ''' Writes the rows (thisTbl, or else the table's rows the filter selects) to exportPath as
    ''' "xlsx" (one sheet named after the table, through gMSExcel) or "csv". The type comes from
    ''' exportType, else the path's extension, else the user's choice (xlsx when hideExportOptions);
    ''' the path is asked for when empty. Only fieldNames' columns are written when given, and
    ''' excludeSysFields leaves out the system fields but KeyID. Returns the rows exported, 0 when
    ''' cancelled, -1 on failure.
    ''' </summary>
    Friend Shared Function DataExportFromTable(ByRef thisTbl As DataTable, filterText As String, tableName As String, fieldNames As String, fieldTypes As String, fieldLens As String, Optional exportType As String = "", Optional exportPath As String = "", Optional excludeSysFields As Boolean = False, Optional hideExportOptions As Boolean = False, Optional showMessages As Boolean = True, Optional formatColumns As Boolean = False, Optional replaceSpreadsheetData As Boolean = False, Optional overrideReplaceOption As String = "") As Integer
        Dim rowsExported As Integer = -1

        Try
            If thisTbl Is Nothing Then thisTbl = gBase.ReadTableData(tableName, showMessages, 0, filterText, "", False, False)
            If thisTbl Is Nothing Then Return -1

            Dim sourceTbl As DataTable = thisTbl
            Dim sysFields As String = "|" & mData.SystemFields & "|"
            Dim candidateNames As New List(Of String)
            If fieldNames.Length > 0 Then
                candidateNames.AddRange(fieldNames.Split("|"c))
            Else
                For Each col As DataColumn In sourceTbl.Columns
                    candidateNames.Add(col.ColumnName)
                Next
            End If
            Dim exportNames As New List(Of String)
            For Each name As String In candidateNames
                If sourceTbl.Columns.Contains(name) AndAlso Not (excludeSysFields AndAlso name <> mData.FLD_KEYID AndAlso sysFields.Contains("|" & name & "|")) Then exportNames.Add(name)
            Next
            Dim exportTbl As DataTable = sourceTbl.DefaultView.ToTable(If(tableName.Length > 0, tableName, sourceTbl.TableName), False, exportNames.ToArray)

            If exportType.Length = 0 Then exportType = IO.Path.GetExtension(exportPath)
            If exportType.Length = 0 AndAlso Not hideExportOptions Then
                Dim choice As String = gDialogs.ShowListBox("Excel Workbook (xlsx)|Comma-Delimited Text (csv)", "", "Choose How To Export These Records", False, False, False, False)
                If choice.Length = 0 Then Return 0
                exportType = choice.Substring(choice.IndexOf("(") + 1).TrimEnd(")"c)
            End If
            exportType = If(exportType.ToLower.TrimStart("."c) = "csv", "csv", "xlsx")

            If exportPath.Length = 0 Then exportPath = gDialogs.ShowSaveDialog("Choose where to save the exported records", "." & exportType, "", exportTbl.TableName & "." & exportType, True, "")
            If exportPath.Length = 0 Then Return 0

            If exportType = "csv" Then
                Dim headerFields As New List(Of String)
                For Each col As DataColumn In exportTbl.Columns
                    headerFields.Add(CsvField(col.ColumnName))
                Next
                Dim lines As New List(Of String) From {String.Join(",", headerFields)}
                For Each dRow As DataRow In exportTbl.Rows
                    Dim rowFields As New List(Of String)
                    For Each value As Object In dRow.ItemArray
                        rowFields.Add(CsvField(value.ToString))
                    Next
                    lines.Add(String.Join(",", rowFields))
                Next
                IO.File.WriteAllLines(exportPath, lines)
                rowsExported = exportTbl.Rows.Count
            Else
                rowsExported = gMSExcel.ExportDataToSpreadsheet(exportTbl, exportPath, exportTbl.TableName, False, formatColumns, replaceSpreadsheetData)
            End If

            If showMessages AndAlso rowsExported >= 0 Then
                MessageBox.Show(rowsExported.ToString & " records were exported to:" & vbCrLf & exportPath, "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessages, exportPath)
            rowsExported = -1
        End Try

        Return rowsExported
    End Function

    ''' <summary>
    ''' A value for comma-delimited text: quoted (with doubled quotes) when it holds a comma, a
    ''' quote or a line break.
    ''' </summary>
    Private Shared Function CsvField(text As String) As String
        If text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return text
        Return """" & text.Replace("""", """""") & """"
    End Function

End Class
