' Manages the label and chart settings of the print dialog. Five text boxes hold a label template
' whose lines can contain bracketed field names such as [City]. Each edit rebuilds a preview that
' substitutes the current row's values, formatted by field type, for those placeholders. The
' chosen label type sets how many label positions can be picked and which sample image is shown.
' The chart half sorts the table's non-system fields into lists by type, fills the chart
' drop-downs from those lists, and restores either the last saved chart project or the individual
' chart preferences. SetupChartInterface must run before LoadSelectedChartProject, because it
' builds the settings-key prefix that the loader uses.
Imports System.Data.SqlClient

Partial Friend Class dlgPrint
	Inherits baseDlg

    ''' <summary>
    ''' Builds a Font from a style name in the comma-separated, Bold-Italic-Underline-Strikeout
    ''' order that FontStyle flag names use. Matching ignores case, so "Bold, Italic" gives
    ''' FontStyle.Bold Or FontStyle.Italic. A name in any other order, such as "underline, bold", is
    ''' not matched and gives a regular font. Any exception inside the Try, for example a Nothing
    ''' style name, returns Arial 9 regular and logs the error.
    ''' </summary>
    Private Shared Function TranslateFontStyle(ByVal fontName As String, ByVal fontSize As Single, ByVal fontStyleName As String) As Font
        Dim fontStyleCalc As New Font(fontName, fontSize, FontStyle.Regular)

        Try
            fontStyleName = fontStyleName.ToLower

            ' Each combination of the four flags has its own case, so the match is exact on the
            ' full text after lowercasing.
            Select Case fontStyleName

                Case "regular"
                    Dim fontStyleRegular As New Font(fontName, fontSize, FontStyle.Regular)
                    fontStyleCalc = fontStyleRegular

                Case "underline"
                    Dim fontStyleUnderline As New Font(fontName, fontSize, FontStyle.Underline)
                    fontStyleCalc = fontStyleUnderline

                Case "strikeout"
                    Dim fontStyleStrikeout As New Font(fontName, fontSize, FontStyle.Strikeout)
                    fontStyleCalc = fontStyleStrikeout

                Case "underline, strikeout"
                    Dim fontStyleUnderlineStrikeout As New Font(fontName, fontSize, _
                                                                FontStyle.Underline Or FontStyle.Strikeout)
                    fontStyleCalc = fontStyleUnderlineStrikeout

                Case "italic"
                    Dim fontStyleItalic As New Font(fontName, fontSize, FontStyle.Italic)
                    fontStyleCalc = fontStyleItalic

                Case "italic, underline"
                    Dim fontStyleItalicUnderline As New Font(fontName, fontSize, _
                                                             FontStyle.Italic Or FontStyle.Underline)
                    fontStyleCalc = fontStyleItalicUnderline

                Case "italic, strikeout"
                    Dim fontStyleItalicStrikeout As New Font(fontName, fontSize, _
                                                             FontStyle.Italic Or FontStyle.Strikeout)
                    fontStyleCalc = fontStyleItalicStrikeout

                Case "italic, underline, strikeout"
                    Dim fontStyleItalicUnderlineStrikeout As New Font(fontName, fontSize,
                                                                      FontStyle.Italic _
                                                                        Or FontStyle.Underline _
                                                                        Or FontStyle.Strikeout)
                    fontStyleCalc = fontStyleItalicUnderlineStrikeout

                Case "bold"
                    Dim fontStyleBold As New Font(fontName, fontSize, FontStyle.Bold)
                    fontStyleCalc = fontStyleBold

                Case "bold, underline"
                    Dim fontStyleBoldUnderline As New Font(fontName, fontSize, _
                                                           FontStyle.Bold Or FontStyle.Underline)
                    fontStyleCalc = fontStyleBoldUnderline

                Case "bold, strikeout"
                    Dim fontStyleBoldStrikeout As New Font(fontName, fontSize, _
                                                           FontStyle.Bold Or FontStyle.Strikeout)
                    fontStyleCalc = fontStyleBoldStrikeout

                Case "bold, underline, strikeout"
                    Dim fontStyleBoldUnderlineStrikeout As New Font(fontName, fontSize, _
                                                                    FontStyle.Bold _
                                                                        Or FontStyle.Underline _
                                                                        Or FontStyle.Strikeout)
                    fontStyleCalc = fontStyleBoldUnderlineStrikeout

                Case "bold, italic"
                    Dim fontStyleBoldItalic As New Font(fontName, fontSize, _
                                                        FontStyle.Bold Or FontStyle.Italic)
                    fontStyleCalc = fontStyleBoldItalic

                Case "bold, italic, underline"
                    Dim fontStyleBoldItalicUnderline As New Font(fontName, fontSize, _
                                                                 FontStyle.Bold Or FontStyle.Italic _
                                                                    Or FontStyle.Underline)
                    fontStyleCalc = fontStyleBoldItalicUnderline

                Case "bold, italic, strikeout"
                    Dim fontStyleBoldItalicStrikeout As New Font(fontName, fontSize, _
                                                                 FontStyle.Bold Or FontStyle.Italic _
                                                                    Or FontStyle.Strikeout)
                    fontStyleCalc = fontStyleBoldItalicStrikeout

                Case "bold, italic, underline, strikeout"
                    Dim fontStyleBoldItalicUnderlineStrikeout As New Font(fontName, fontSize,
                                                                          FontStyle.Bold Or FontStyle.Italic _
                                                                            Or FontStyle.Underline _
                                                                            Or FontStyle.Strikeout)
                    fontStyleCalc = fontStyleBoldItalicUnderlineStrikeout

                ' Unknown or empty style names fall back to the regular style of the requested
                ' face and size.
                Case Else
                    Dim fontStyleDefault As New Font(fontName, fontSize, FontStyle.Regular)
                    fontStyleCalc = fontStyleDefault

            End Select
        Catch ex As Exception
            ' This fixed fallback font lets callers always receive a usable Font, even when the
            ' requested one cannot be built.
            fontStyleCalc = New Font("Arial", 9, FontStyle.Regular)
            WriteErrorLog("TranlateFontStyle: " & vbNewLine & ex.Message, ex.ToString(), False)
        End Try

        Return fontStyleCalc
    End Function

    Private Sub btnlblClearLines_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnLblClearLines.Click
        ClearLabelLines()
    End Sub
    ''' <summary>
    ''' Empties all five template lines and then refreshes the preview once, leaving the caret in
    ''' the first line.
    ''' </summary>
    Private Sub ClearLabelLines()
        ' Resume Next lets the later steps run if one step fails, so the _isClearingText flag is
        ' still reset at the end.
        On Error Resume Next
        ' While this flag is set, UserChangedText ignores the TextChanged events from each box.
        ' Without it, clearing five boxes would rebuild the preview five times.
        _isClearingText = True
        Me.txtLbl0.Text = ""
        Me.txtLbl1.Text = ""
        Me.txtLbl2.Text = ""
        Me.txtLbl3.Text = ""
        Me.txtLbl4.Text = ""
        UpdatePreview()
        txtLbl0.Select()
        _isClearingText = False
    End Sub

    ''' <summary>
    ''' Refills the label-position drop-down with the numbers 1 up to the number of labels on the
    ''' chosen sheet type, and shows that type's sample image.
    ''' </summary>
    Private Sub FillLabelNumbers()
        Dim I As Integer = 0
        Dim lblMaxNo As Integer = 0
        Dim currSelection As String = ""

        Try
            picLblDisplay.Visible = True
            ' The sheet type is matched on its lowercased display text. For example, "Shipping
            ' (6)" gives positions 1 to 6.
            Select Case Me.cboLblType.Text.ToLower
                Case "return address (80)"
                    lblMaxNo = 80
                    Me.picLblDisplay.Image = Me.pReturn.Image
                Case "return address (60)"
                    lblMaxNo = 60
                    Me.picLblDisplay.Image = Me.pReturn60.Image
                Case "shipping (10)"
                    lblMaxNo = 10
                    Me.picLblDisplay.Image = Me.pShipping.Image
                Case "shipping (6)"
                    lblMaxNo = 6
                    Me.picLblDisplay.Image = Me.pShipping6.Image
                Case "price tags"
                    lblMaxNo = 50
                    Me.picLblDisplay.Image = Me.pPriceTags.Image
                ' Any unlisted type, including an empty selection, is treated as a 30-label
                ' address sheet.
                Case Else
                    lblMaxNo = 30
                    Me.picLblDisplay.Image = Me.pAddress.Image
            End Select

            With Me.cboLblNo
                ' The previous position is saved before the list is cleared. It is restored only
                ' if it still exists, so position 25 survives a switch to an 80-label sheet but
                ' not a switch to a 10-label sheet.
                currSelection = .Text
                .Items.Clear()
                For I = 1 To lblMaxNo
                    .Items.Add(I.ToString)
                Next
                If currSelection.Length > 0 Then
                    If .Items.Contains(currSelection) Then
                        .Text = currSelection
                    End If
                End If
            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub cbolblType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboLblType.SelectedIndexChanged
        FillLabelNumbers()
    End Sub

    ''' <summary>
    ''' Opens a font dialog seeded with the sample box's font and colour. Any result other than
    ''' Cancel applies the chosen font and colour to both the sample box and the preview label. The
    ''' Using block disposes the dialog.
    ''' </summary>
    Private Sub btnlblFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLblFont.Click
        Using fntDialog As New FontDialog()
            Try
                With fntDialog
                    .ShowApply = False
                    .ShowColor = True
                    .Font = txtLblSample.Font
                    .Color = txtLblSample.ForeColor

                    If Not .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        Me.txtLblSample.Font = .Font
                        Me.txtLblSample.ForeColor = .Color
                        Me.lblPreview.ForeColor = .Color
                        Me.lblPreview.Font = .Font

                    End If

                End With

            Catch ex As Exception
                WriteToLog(ex, True, "")

            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Joins the five template lines with CRLF, with no terminator after the last line, and then
    ''' trims trailing carriage-return characters. If an error occurs, it returns whatever text was
    ''' built so far.
    ''' </summary>
    Private Function ReadLabelTemplate() As String
        Dim lblDesign As String = ""

        Try
            lblDesign = Me.txtLbl0.Text & vbCrLf
            lblDesign &= Me.txtLbl1.Text & vbCrLf
            lblDesign &= Me.txtLbl2.Text & vbCrLf
            lblDesign &= Me.txtLbl3.Text & vbCrLf
            lblDesign &= Me.txtLbl4.Text
            lblDesign = lblDesign.TrimEnd(vbCr)

        Catch ex As Exception
            WriteToLog(ex, False, "")

        End Try

        Return lblDesign
    End Function

    Private Sub ParseDesignTemplate(labelTemplate As String)
        Dim lblLines() As String = labelTemplate.Split("|")
        ' Line-feed characters are removed from each piece so that a template stored with line
        ' breaks does not add extra breaks inside a single box.
        Dim currChar As String = vbLf

        Try
            Me.txtLbl0.Text = lblLines(0).Replace(currChar, "")
            ' The nested bound checks stop at the last piece present, so a short template never
            ' indexes past the end of the array.
            If lblLines.GetUpperBound(0) > 0 Then
                Me.txtLbl1.Text = lblLines(1).Replace(currChar, "")
                If lblLines.GetUpperBound(0) > 1 Then
                    Me.txtLbl2.Text = lblLines(2).Replace(currChar, "")
                    If lblLines.GetUpperBound(0) > 2 Then
                        Me.txtLbl3.Text = lblLines(3).Replace(currChar, "")
                        If lblLines.GetUpperBound(0) > 3 Then
                            Me.txtLbl4.Text = lblLines(4).Replace(currChar, "")
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            lblLines = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Replaces the current template lines with the dialog's default label template.
    ''' </summary>
    Private Sub btnlblDefTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnLblDefTemplate.Click
        Try
            ParseDesignTemplate(_defLabelTemplate)

        Catch ex As Exception
            WriteToLog(ex, True, "")

        End Try
    End Sub

    ''' <summary>
    ''' Each Enter handler records which template line last had focus. A field chosen later from the
    ''' field drop-down goes into that line, even though focus has by then moved to the drop-down.
    ''' </summary>
    Private Sub txtLbl0_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtLbl0.Enter
        _selectedTxt = 0
    End Sub

    Private Sub txtLbl1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtLbl1.Enter
        _selectedTxt = 1
    End Sub

    Private Sub txtLbl2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtLbl2.Enter
        _selectedTxt = 2
    End Sub

    Private Sub txtLbl3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtLbl3.Enter
        _selectedTxt = 3
    End Sub

    Private Sub txtLbl4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtLbl4.Enter
        _selectedTxt = 4
    End Sub

    Private Sub cboCalFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboLblFields.SelectedIndexChanged
        Dim selectedFld As String = Me.cboLblFields.Text
        Dim currentTextBox As New TextBox

        Try
            If selectedFld.Length > 0 Then
                Select Case _selectedTxt
                    Case 0
                        currentTextBox = Me.txtLbl0
                    Case 1
                        currentTextBox = Me.txtLbl1
                    Case 2
                        currentTextBox = Me.txtLbl2
                    Case 3
                        currentTextBox = Me.txtLbl3
                    Case 4
                        currentTextBox = Me.txtLbl4
                    ' An index outside 0 to 4 means no template line was recorded, so nothing is
                    ' inserted.
                    Case Else
                        Exit Sub
                End Select

                With currentTextBox
                    .Text &= "[" & selectedFld & "]"
                End With
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        End Try
    End Sub

    ''' <summary>
    ''' Shared TextChanged handler for all five template lines. It keeps the preview in step with
    ''' every edit, except while ClearLabelLines is running.
    ''' </summary>
    Private Sub UserChangedText(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtLbl0.TextChanged, txtLbl1.TextChanged, txtLbl2.TextChanged, txtLbl3.TextChanged, txtLbl4.TextChanged
        Try
            If _isClearingText = True Then Exit Sub
            UpdatePreview()

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the preview label by joining the five lines with CRLF and replacing each [field]
    ''' placeholder with the current row's value. Placeholders for fields that are not in the row's
    ''' table stay as literal text. The type array is created on first use with one slot per field
    ''' name, so _flds must already be set.
    ''' </summary>
    Private Sub UpdatePreview()
        Dim lblLine As String = ""
        Dim cRet As String = vbCrLf
        Dim I As Integer = 0
        Dim C As Integer = 0
        Dim curfld As String = ""
        Dim curVal$ = ""

        Try
            lblLine &= Me.txtLbl0.Text & cRet
            lblLine &= Me.txtLbl1.Text & cRet
            lblLine &= Me.txtLbl2.Text & cRet
            lblLine &= Me.txtLbl3.Text & cRet
            lblLine &= Me.txtLbl4.Text

            '		Set up the type array
            If _typs Is Nothing Then ReDim _typs(_flds.GetUpperBound(0))

            ' With no current row, the preview shows the raw template with its placeholders
            ' unchanged.
            If Not _curRow Is Nothing Then
                For C = 0 To _curRow.Table.Columns.Count - 1
                    curfld = _curRow.Table.Columns(C).ColumnName
                    ' Each column of the row is paired with the field of the same name, which
                    ' gives the index into the parallel _typs array.
                    For I = 0 To _flds.GetUpperBound(0)
                        If _flds(I) = curfld Then
                            If Not _curRow(_flds(I)) Is Nothing Then
                                curVal = _curRow(_flds(I)).ToString
                                ' Empty values, including DBNull, whose ToString is empty, skip
                                ' formatting and remove the placeholder.
                                If curVal.Length > 0 Then
                                    '	Format for what type it is
                                    curVal = FormatValueForReplacement(curVal, _typs(I))
                                End If

                                '	Replace the contents of the row
                                lblLine = lblLine.Replace("[" & _flds(I) & "]", curVal)
                            End If
                        End If
                    Next
                Next
            End If

            ' A line that became empty after substitution leaves a doubled CRLF. The line is
            ' dropped here, so "A" + CRLF + CRLF + "C" becomes "A" + CRLF + "C".
            lblLine = lblLine.Replace(vbCrLf & vbCrLf, vbCrLf)
            lblLine = lblLine.TrimEnd(cRet)

            Me.lblPreview.Text = lblLine.TrimEnd(cRet)

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#Region " Set Up Chart Interface "
    ''' <summary>
    ''' Prepares the chart tab. It sorts the non-system fields into lists by type, fills every chart
    ''' drop-down, and then restores either the last saved chart project or the individual chart
    ''' preferences stored for this table.
    ''' </summary>
    Private Sub SetupChartInterface()
        Dim currProject As String = ""
        Dim I As Integer = 0
        Dim systemFlds As String
        Dim currColor As String = ""
        Dim ColorList() As String
        Dim useNextSelection As Boolean = False

        Try
            ' The key prefix, for example "CHTS-Orders: ", identifies this table's saved chart
            ' projects among the System_Settings rows. LoadSelectedChartProject depends on it.
            _chtSettingsKey = "CHTS-" & _tableName & ": "
            systemFlds = mData.SystemFields

            '  ---------------------------------------------------------
            '   Make a list of the larger fields that we can put in 
            '   a grid that we can use for lookups while displaying a 
            '   two line format
            '  ---------------------------------------------------------
            If Not _flds Is Nothing Then
                ' Fields whose names appear in the system-field list are skipped. The others are
                ' placed by type: date, decimal-like, integer, or text and memo. Fields of any
                ' other type are left out of the chart lists.
                For I = 0 To _flds.GetUpperBound(0)
                    If Not systemFlds.Contains(_flds(I)) Then
                        Select Case _typs(I)
                            Case mData.FLDTYPE_DATE
                                _datFldList.Add(_flds(I))
                            Case mData.FLDTYPE_NUMERIC, mData.FLDTYPE_DECIMAL
                                _numFldList.Add(_flds(I))
                            Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT
                                _intFldList.Add(_flds(I))
                            Case mData.FLDTYPE_MEMO, mData.FLDTYPE_VARCHAR
                                _cboCalFldList.Add(_flds(I))
                            Case Else
                        End Select
                    End If
                Next
            End If

            '	Set up the drop down values for the select conditions
            currProject = gPrefs.UserPrefRead(_tableName, "ChartType", False)
            If currProject.Length = 0 Then currProject = "Bar Chart"
            ' An empty first item lets the user choose no chart type. The stored type defaults to
            ' "Bar Chart" when no preference exists.
            With cboChtType
                .Items.Clear()
                .Items.Add("")
                .Sorted = False
                .Items.Add("Bar Chart")
                .Items.Add("Pie Chart")
                .Text = currProject
            End With

            '	Display fields
            With cboChtDisplayFld
                .Items.Clear()
                .Items.Add("")
                ' Each list is checked with Contains before adding, so a field name that appears
                ' in more than one list, or more than once in a list, is shown only once.
                .Sorted = True
                For Each fld As String In _cboCalFldList
                    If Not .Items.Contains(fld) Then
                        .Items.Add(fld)
                    End If
                Next
                For Each fld As String In _datFldList
                    If Not .Items.Contains(fld) Then
                        .Items.Add(fld)
                    End If
                Next
                For Each fld As String In _intFldList
                    If Not .Items.Contains(fld) Then
                        .Items.Add(fld)
                    End If
                Next
            End With

            '	Numeric fields sort
            With cboSortByNums
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                .Items.Add("ASC")
                .Items.Add("ASC - TOP 10")
                .Items.Add("ASC - TOP 12")
                .Items.Add("ASC - TOP 15")
                .Items.Add("ASC - TOP 20")
                .Items.Add("DESC")
                .Items.Add("DESC - TOP 10")
                .Items.Add("DESC - TOP 12")
                .Items.Add("DESC - TOP 15")
                .Items.Add("DESC - TOP 20")
            End With

            '	Calculation type
            With cboChtCalcType
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                .Items.Add("SUM")
                .Items.Add("AVERAGE")
                .Items.Add("COUNT")
            End With

            '	value fields
            With cboChtValueFld
                ' Value fields can come from any of the four lists, including numeric and decimal
                ' fields, which the display-field list leaves out.
                .Items.Clear()
                .Items.Add("")
                .Sorted = True
                For Each fld As String In _cboCalFldList
                    If Not .Items.Contains(fld) Then
                        .Items.Add(fld)
                    End If
                Next
                For Each fld As String In _datFldList
                    If Not .Items.Contains(fld) Then
                        .Items.Add(fld)
                    End If
                Next
                For Each fld As String In _numFldList
                    If Not .Items.Contains(fld) Then
                        .Items.Add(fld)
                    End If
                Next
                For Each fld As String In _intFldList
                    If Not .Items.Contains(fld) Then
                        .Items.Add(fld)
                    End If
                Next
            End With

            '	Bar Color drop down
            currColor = gPrefs.UserPrefRead(_tableName, "BarColor", False)
            If currColor.Length = 0 Then currColor = gCharts.BARCHART_COLORS_DEFAULT
            ' The colour choices come from a "|"-separated list. The stored colour is selected
            ' only if it is one of those choices.
            ColorList = gCharts.BARCHART_COLORS.Split("|")
            With cboChtColors
                .Items.Clear()
                .Sorted = False
                For Each c As String In ColorList
                    .Items.Add(c)
                Next
                If .Items.Contains(currColor) Then
                    .Text = currColor
                End If
            End With
            ColorList = Nothing

            '	Check and correct the drop down project drop down
            useNextSelection = False
            currColor = gPrefs.UserPrefRead(_tableName, "LastProject", False)
            With cboChtProjects
                .Items.Clear()
                .Items.Add("")
                ' Single quotes in the key are doubled so that the prefix can sit inside the SQL
                ' string literal. The trailing % matches every project saved under this table's
                ' prefix that is not marked deleted.
                Dim whereCls As String = "System_Settings_ID Like '" & _chtSettingsKey.Replace("'", "''") & "%' AND IsDeleted = 'No'"
                Dim projName As String
                Dim sysProjects As ArrayList = gBase.ReadFieldList("System_Settings", "System_Settings_ID", whereCls, "", False, False)
                If Not sysProjects Is Nothing Then
                    For Each projName In sysProjects
                        ' Removing the prefix from each setting ID leaves the project name as the
                        ' user saved it.
                        projName = projName.Replace(_chtSettingsKey, "").Trim
                        If Not .Items.Contains(projName) Then .Items.Add(projName)
                    Next
                    sysProjects.Clear()
                End If

                ' The last used project is reloaded only if it still exists among the saved
                ' projects.
                If currColor.Length > 0 Then
                    If .Items.Contains(currColor) Then
                        .Text = currColor
                        LoadSelectedChartProject()
                        ' A loaded project that set a chart title counts as a full restore, so the
                        ' individual preferences below are not applied over it.
                        useNextSelection = txtChtTitle.Text.Length > 0
                    End If
                End If
            End With

            ' Individual preferences are restored only when no usable project was loaded. Each
            ' drop-down value is applied only if it is one of the items already listed.
            If Not useNextSelection Then
                '	Display Field
                With cboChtDisplayFld
                    currColor = gPrefs.UserPrefRead(_tableName, "DisplayTextField", False)
                    If .Items.Contains(currColor) Then .Text = currColor
                End With

                '	Calculation Type
                With cboChtCalcType
                    currColor = gPrefs.UserPrefRead(_tableName, "CalculationType", False)
                    If .Items.Contains(currColor) Then .Text = currColor
                End With

                '	Value Field
                With cboChtValueFld
                    currColor = gPrefs.UserPrefRead(_tableName, "ValueField", False)
                    If .Items.Contains(currColor) Then .Text = currColor
                End With

                '	Chart Title
                Me.txtChtTitle.Text = gPrefs.UserPrefRead(_tableName, "ChartTitle", False)

                '	Sort by Number Values
                Me.cboSortByNums.Text = gPrefs.UserPrefRead(_tableName, "SortByNumberValues", False)

                '	Sort by Number Decimals
                currColor = gPrefs.UserPrefRead(_tableName, "NumberDecimals", False)
                ' Decimal places default to "0" when nothing has been stored.
                If currColor.Length = 0 Then currColor = "0"
                Me.txtChtNumDec.Text = currColor

                '	Sort by Display Field
                currColor = gPrefs.UserPrefRead(_tableName, "SortByDisplayFld", False)
                ' Check-box preferences are stored as "1" for checked. Any other value, including
                ' empty, leaves the box unchecked.
                Me.chkChtSortByDisplayFld.Checked = (currColor = "1")

                '	Exclude Empty Values Field
                currColor = gPrefs.UserPrefRead(_tableName, "ExcludeEmptyValues", False)
                Me.chkChtExcludeEmpty.Checked = (currColor = "1")

                '	Incude Percent and Total
                currColor = gPrefs.UserPrefRead(_tableName, "IncludePercentAndTotal", False)
                Me.chkChtPercentTotal.Checked = (currColor = "1")

                '	Include counts on legend
                currColor = gPrefs.UserPrefRead(_tableName, "IncludeCountsOnLegend", False)
                Me.chkChtIncludeCount.Checked = (currColor = "1")

                '	Exclude zero values
                currColor = gPrefs.UserPrefRead(_tableName, "ExcludeZeroValueRows", False)
                Me.chkChtExcludeZeroValues.Checked = (currColor = "1")

                '	Calculate by grand total
                currColor = gPrefs.UserPrefRead(_tableName, "CalculateByGrandTotal", False)
                Me.chkChtCalcGrTotal.Checked = (currColor = "1")

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region


    Private Sub cboChtProjects_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboChtProjects.DropDownClosed
        LoadSelectedChartProject()
    End Sub

    ''' <summary>
    ''' Reads the saved setting for the selected project, using the key prefix set by
    ''' SetupChartInterface, and applies it through ShowProjectInfo. A blank selection or an empty
    ''' stored setting changes nothing.
    ''' </summary>
    Private Sub LoadSelectedChartProject()
        Dim projectName As String = Me.cboChtProjects.Text

        Try
            If projectName.Length > 0 Then
                Dim projectString As String = gBase.ReadSystemSetting(_chtSettingsKey & projectName, False, False)
                If projectString.Length > 0 Then ShowProjectInfo(projectString)
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        End Try
    End Sub

End Class
