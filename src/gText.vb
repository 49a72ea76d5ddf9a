''' <summary>
''' Text conversions: table and column names, grid formats, fonts as text, a table as field:value
''' text, and a table as an HTML report.
''' </summary>
Module gText

    ''' <summary>
    ''' A name made safe for a table or column: letters, digits and underscores, not starting
    ''' with a digit (spaces become underscores; with keepSpaces they stay).
    ''' </summary>
    Friend Function CleanupTableName(ByVal tableName As String, Optional ByVal keepSpaces As Boolean = False) As String
        Dim cleaned As New Text.StringBuilder
        For Each c As Char In tableName.Trim
            If Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse (keepSpaces AndAlso c = " "c) Then
                cleaned.Append(c)
            ElseIf cleaned.Length > 0 AndAlso cleaned(cleaned.Length - 1) <> "_"c Then
                cleaned.Append("_"c)
            End If
        Next
        Dim outVal As String = cleaned.ToString.Trim("_"c, " "c)
        If outVal.Length > 0 AndAlso Char.IsDigit(outVal(0)) Then outVal = "T_" & outVal
        Return outVal
    End Function

    ''' <summary>
    ''' The grid display format of a design format ("d" date, "dt" date and time, "n0"/"n2"
    ''' numbers, "nt" a number without separators); "" for the others.
    ''' </summary>
    Friend Function TranslateFormatForColumn(ByVal fieldFormat As String) As String
        Select Case fieldFormat.ToLower
            Case "d"
                Return "d"
            Case "dt"
                Return "g"
            Case "nt"
                Return "0"
            Case "c", "c2"
                Return "C2"
            Case Else
                If fieldFormat.ToLower.StartsWith("n") AndAlso IsNumeric(fieldFormat.Substring(1)) Then Return "N" & fieldFormat.Substring(1)
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' A font and colour as "name;size;style;colour" (the colour by name; "Color [Red]" is taken
    ''' as Red).
    ''' </summary>
    Friend Function ConvertFontToText(ByVal textFont As Font, ByVal colorText As String) As String
        Dim colorName As String = colorText
        If colorName.Contains("[") Then colorName = colorName.Substring(colorName.IndexOf("[") + 1).TrimEnd("]"c)
        Return textFont.Name & ";" & textFont.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture) & ";" & textFont.Style.ToString & ";" & colorName
    End Function

    ''' <summary>
    ''' The font and colour ConvertFontToText wrote; the default font and black when the text is
    ''' not one.
    ''' </summary>
    Friend Function ConvertTextToFont(ByVal fontText As String, ByRef textColor As Color, ByVal defaultFont As Font) As Font
        textColor = Color.Black
        Try
            Dim parts() As String = fontText.Split(";"c)
            If parts.Length < 3 Then Return defaultFont
            If parts.Length > 3 AndAlso parts(3).Length > 0 Then
                textColor = If(parts(3).StartsWith("ff", StringComparison.OrdinalIgnoreCase) AndAlso parts(3).Length = 8, Color.FromArgb(Convert.ToInt32(parts(3), 16)), Color.FromName(parts(3)))
            End If
            Return New Font(parts(0), Single.Parse(parts(1), Globalization.CultureInfo.InvariantCulture), CType([Enum].Parse(GetType(FontStyle), parts(2)), FontStyle))
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, fontText)
        End Try
        Return defaultFont
    End Function

    ''' <summary>
    ''' A value as the text a report shows: dates by their format, numbers by theirs.
    ''' </summary>
    Friend Function FormatFieldValue(ByVal value As Object, ByVal fieldType As String, ByVal fieldFormat As String) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        If TypeOf value Is Date Then Return If(fieldFormat = "dt", CDate(value).ToString("g"), CDate(value).ToShortDateString)
        If fieldFormat = "n0" AndAlso IsNumeric(value) Then Return FormatNumber(CDbl(value), 0)
        If fieldFormat = "n2" AndAlso IsNumeric(value) Then Return FormatNumber(CDbl(value), 2)
        Return value.ToString
    End Function

    ''' <summary>
    ''' A field's text as a label or report shows it: a date as a short date, a decimal number with
    ''' two decimals.
    ''' </summary>
    Friend Function FormatValueForReplacement(ByVal value As String, ByVal fieldType As String) As String
        Select Case fieldType.ToUpper
            Case mData.FLDTYPE_DATE
                If IsDate(value) Then Return CDate(value).ToShortDateString
            Case mData.FLDTYPE_NUMERIC, mData.FLDTYPE_DECIMAL
                If IsNumeric(value) Then Return FormatNumber(CDbl(value), 2)
        End Select
        Return value
    End Function

    ''' <summary>
    ''' The table as text: the title, then for each record one "Label: value" line per field
    ''' (long values wrapped to the page width), records separated by a rule.
    ''' </summary>
    Friend Function ConvertDataToText(ByVal dtTbl As DataTable, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldFormats As String,
                                      ByVal fontSize As Integer, ByVal pgOrientation As Integer, ByVal title As String, ByVal includeEmptyFields As Boolean, ByVal startRow As Integer) As String
        Dim names() As String = fieldNames.Split("|"c)
        Dim types() As String = fieldTypes.Split("|"c)
        Dim formats() As String = fieldFormats.Split("|"c)
        Dim lineWidth As Integer = If(pgOrientation = 1, 130, 90)
        Dim longestName As Integer = 0
        For Each n As String In names
            If n.Length > longestName Then longestName = n.Length
        Next
        Dim labelWidth As Integer = Math.Min(longestName + 2, 32)
        Dim sb As New Text.StringBuilder
        If title.Length > 0 Then sb.AppendLine(title).AppendLine(New String("="c, Math.Min(title.Length, lineWidth))).AppendLine()
        For r As Integer = Math.Max(startRow, 0) To dtTbl.Rows.Count - 1
            For i As Integer = 0 To names.GetUpperBound(0)
                If Not dtTbl.Columns.Contains(names(i)) Then Continue For
                Dim value As String = FormatFieldValue(dtTbl.Rows(r)(names(i)), If(i <= types.GetUpperBound(0), types(i), ""), If(i <= formats.GetUpperBound(0), formats(i), ""))
                If value.Length = 0 AndAlso Not includeEmptyFields Then Continue For
                Dim prefix As String = (names(i).Replace("_", " ") & ":").PadRight(labelWidth)
                Dim valueLines As New List(Of String)
                For Each part As String In value.Replace(vbCrLf, vbLf).Split(CChar(vbLf))
                    Do While part.Length > lineWidth - labelWidth
                        valueLines.Add(part.Substring(0, lineWidth - labelWidth))
                        part = part.Substring(lineWidth - labelWidth)
                    Loop
                    valueLines.Add(part)
                Next
                For l As Integer = 0 To valueLines.Count - 1
                    sb.AppendLine(If(l = 0, prefix, Space(labelWidth)) & valueLines(l))
                Next
            Next
            sb.AppendLine(New String("-"c, lineWidth))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The table as an HTML page: title, detail line, the rows sorted by a column in a table of
    ''' the chosen size ("Small", "Medium", "Large"), and the footer; with createPDF the page opens
    ''' the browser's print dialog to save it as a PDF.
    ''' </summary>
    Friend Function ConvertDataTableToHTML(ByVal dtTbl As DataTable, ByVal reportTitle As String, ByVal reportDetail As String, ByVal sortBy As String,
                                           ByVal reportSize As String, ByVal reportFooter As String, ByVal openInBrowser As Boolean, ByVal createPDF As Boolean) As String
        Dim fontSize As String = If(reportSize = "Small", "9pt", If(reportSize = "Large", "13pt", "11pt"))
        Dim sb As New Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>" & Net.WebUtility.HtmlEncode(reportTitle) & "</title>")
        sb.AppendLine("<style>body{font-family:Arial,sans-serif;font-size:" & fontSize & "} table{border-collapse:collapse} th,td{border:1px solid #999;padding:3px 6px;vertical-align:top} th{background:#dde4ee}</style>")
        sb.AppendLine("</head><body" & If(createPDF, " onload=""window.print()""", "") & ">")
        sb.AppendLine("<h2>" & Net.WebUtility.HtmlEncode(reportTitle) & "</h2>")
        If reportDetail.Length > 0 Then sb.AppendLine("<p>" & Net.WebUtility.HtmlEncode(reportDetail) & "</p>")
        Dim headerCells As New Text.StringBuilder
        For Each c As DataColumn In dtTbl.Columns
            headerCells.Append("<th>" & Net.WebUtility.HtmlEncode(c.ColumnName.Replace("_", " ")) & "</th>")
        Next
        sb.AppendLine("<table><tr>" & headerCells.ToString & "</tr>")
        Dim view As DataView = dtTbl.DefaultView
        If sortBy.Length > 0 AndAlso dtTbl.Columns.Contains(sortBy) Then view.Sort = sortBy
        For Each rowView As DataRowView In view
            sb.Append("<tr>")
            For Each col As DataColumn In dtTbl.Columns
                sb.Append("<td>" & Net.WebUtility.HtmlEncode(FormatFieldValue(rowView(col.ColumnName), "", "")).Replace(vbCrLf, "<br>") & "</td>")
            Next
            sb.AppendLine("</tr>")
        Next
        sb.AppendLine("</table>")
        sb.AppendLine("<p>" & Net.WebUtility.HtmlEncode(reportFooter) & If(reportFooter.Length > 0, "<br>", "") & dtTbl.Rows.Count.ToString & " rows, " & Now.ToString("g") & "</p></body></html>")
        Return sb.ToString
    End Function

End Module
