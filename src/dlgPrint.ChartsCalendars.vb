' Drives three parts of the print dialog: saved chart projects, calendar printing and saved data
' views that can be turned into a web report. Chart settings are packed into a fifteen-field "|"
' string by ReadProjectInfo and stored as a system setting under a name prefixed with
' _chtSettingsKey. ShowProjectInfo unpacks that same string back onto the controls, and for
' printing the string is re-read with "#" separators and handed to gBase.RunPrintOption. Calendar
' choices are checked, packed into _calendarSettings, and the dialog closes with OK. Footer combos
' move between display text and short stored tags through a pair of converter functions, and views
' are read from System_Settings rows keyed "VIEW-" plus the table name.
Imports System.IO

Partial Friend Class dlgPrint
    Inherits baseDlg

#Region "Chart Functions"
''' <summary>
''' Field order is fixed and must match indexes 0-14 in ShowProjectInfo: eight text values, then
''' seven checkbox flags. If the Try fails part way, the caller gets whatever currentValue held,
''' which is "" when the concatenation itself did not finish.
''' </summary>
Private Function ReadProjectInfo() As String
    '-- reads the user interface values on the form, organizes them into a string variable, then
    '   returns the variable value to the Save button
    Dim currentValue As String = ""
    ' Flags start as "0" so an unchecked box still writes a field and the field count stays
    ' fifteen.
    Dim excludeEmpty As String = "0"
    Dim sortDisplay As String = "0"
    Dim showPercent As String = "0"
    Dim showCount As String = "0"
    Dim excludeZero As String = "0"
    Dim calcGrTotal As String = "0"
    Dim outlines As String = "0"

    Try

        If chkChtExcludeEmpty.Checked = True Then excludeEmpty = "1"
        If chkChtSortByDisplayFld.Checked = True Then sortDisplay = "1"
        If chkChtPercentTotal.Checked = True Then showPercent = "1"
        If chkChtIncludeCount.Checked = True Then showCount = "1"
        If chkChtExcludeZeroValues.Checked = True Then excludeZero = "1"
        If chkChtCalcGrTotal.Checked = True Then calcGrTotal = "1"
        If chkChtOutlineBars.Checked = True Then outlines = "1"

        ' Example: title "Sales", display "Region", value "Amount", calc "SUM", decimals "2", no
        ' sort, "Bar Chart", no colors, only Exclude Empty checked gives
        ' "Sales|Region|Amount|SUM|2||Bar Chart||1|0|0|0|0|0|0".
        currentValue = txtChtTitle.Text & "|" & cboChtDisplayFld.Text & "|" & cboChtValueFld.Text & "|" & cboChtCalcType.Text & "|" & txtChtNumDec.Text & "|" &
                        cboSortByNums.Text & "|" & cboChtType.Text & "|" & cboChtColors.Text & "|" & excludeEmpty & "|" & sortDisplay & "|" & showPercent & "|" & showCount & "|" &
                        excludeZero & "|" & calcGrTotal & "|" & outlines

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

    '-- returns the value to btnSave()
    Return currentValue

End Function
''' <summary>
''' Reverse of ReadProjectInfo. An empty string leaves every control as it was.
''' </summary>
Private Sub ShowProjectInfo(projectInfo As String)

    '-- populates the visible user interface based on info passed in
    Dim projectValues() As String = Nothing
    Dim x As Integer = 0

    Try

        If projectInfo.Length > 0 Then
            ' Chr(124) is the "|" separator written by ReadProjectInfo.
            projectValues = projectInfo.Split(Chr(124))

            '-- add in any missing values for compatibility issues due to changes
            If projectValues.GetUpperBound(0) < 14 Then
                ReDim Preserve projectValues(14)
                For x = 0 To projectValues.GetUpperBound(0)
                    If projectValues(x) Is Nothing Then projectValues(x) = ""
                Next
            End If

            txtChtTitle.Text = projectValues(0)
            cboChtDisplayFld.Text = projectValues(1)
            cboChtValueFld.Text = projectValues(2)
            cboChtCalcType.Text = projectValues(3)
            txtChtNumDec.Text = projectValues(4)
            cboSortByNums.Text = projectValues(5)
            cboChtType.Text = projectValues(6)
            cboChtColors.Text = projectValues(7)
            ' Only an exact "1" checks a box; any other value, including "", clears it.
            chkChtExcludeEmpty.Checked = (projectValues(8) = "1")
            chkChtSortByDisplayFld.Checked = (projectValues(9) = "1")
            chkChtPercentTotal.Checked = (projectValues(10) = "1")
            chkChtIncludeCount.Checked = (projectValues(11) = "1")
            chkChtExcludeZeroValues.Checked = (projectValues(12) = "1")
            chkChtCalcGrTotal.Checked = (projectValues(13) = "1")
            chkChtOutlineBars.Checked = (projectValues(14) = "1")

        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    Finally
        projectValues = Nothing

    End Try

End Sub
''' <summary>
''' The name offered in the InputBox is the selected project, or the chart title when none is
''' selected. Cancelling the InputBox returns "", so nothing is saved.
''' </summary>
Private Sub btnChtSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnChtSave.Click
Dim wSelection As String = ""
Dim wKey As String
Dim wReturn As String
Dim settingKey As String

    wSelection = cboChtProjects.Text

    Try

        If wSelection.Length = 0 Then wSelection = txtChtTitle.Text

        wReturn = InputBox("Enter a name for this Chart Project", "Enter Name", wSelection)

        If wReturn.Length > 0 Then

            wKey = ReadProjectInfo()

            ' The stored key gets the _chtSettingsKey prefix unless the typed name already starts
            ' with it. The combo keeps the name as typed, which is what btnChtDelete_Click
            ' prefixes again when looking up the key.
            settingKey = wReturn
            If settingKey.StartsWith(_chtSettingsKey) = False Then settingKey = _chtSettingsKey & settingKey

            If gBase.SaveSystemSetting(settingKey, wKey, False, "", False) = True Then
                ' Saving under a name already in the list overwrites the setting without adding a
                ' second combo entry or changing the combo text.
                If cboChtProjects.Items.Contains(wReturn) = False Then
                    cboChtProjects.Items.Add(wReturn)
                    cboChtProjects.Text = wReturn
                End If
            End If

        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
''' <summary>
''' The record key is found by the prefixed project name. The combo entry is removed only when a key
''' was found and DeleteSystemSetting reports True.
''' </summary>
Private Sub btnChtDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnChtDelete.Click
Dim wSelection As String = ""

    wSelection = cboChtProjects.Text

    Try

        If wSelection.Length > 0 Then
            If MessageBox.Show("Do you want to remove this Chart project from the list?", "Delete Selection?",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                '-- get key
                Dim wKey As String = gBase.KeyIDByNavigator(gBase._tblSysSettings, _chtSettingsKey & wSelection)
                If wKey.Length > 0 Then
                    If gBase.DeleteSystemSetting(wKey) = True Then
                        cboChtProjects.Items.Remove(wSelection)
                        cboChtProjects.Text = ""
                    End If
                End If

            End If
        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")
    End Try

End Sub
''' <summary>
''' Picks defaults from the type list the chosen value field belongs to. The numeric list is checked
''' first and sets 2 decimals, then the integer list sets 0. For fields in _datFldList or
''' _cboCalFldList, a "SUM" calc type becomes "COUNT"; other calc types are left alone.
''' </summary>
Private Sub cboChtValueFld_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChtValueFld.DropDownClosed
Dim wSelection As String = cboChtValueFld.Text

    Try

        If wSelection.Length > 0 Then
            If _numFldList.Contains(wSelection) = True Then
                txtChtNumDec.Text = "2"
            Else
                If _intFldList.Contains(wSelection) = True Then
                    txtChtNumDec.Text = "0"
                Else
                    If _datFldList.Contains(wSelection) = True Or _cboCalFldList.Contains(wSelection) = True Then
                        If cboChtCalcType.Text = "SUM" Then cboChtCalcType.Text = "COUNT"
                    End If
                End If
            End If
        End If

    Catch ex As Exception
        WriteToLog(ex, False, "")
    End Try

End Sub
Private Sub btnChtView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnChtView.Click

    '-- validates the data requirements and calls the CHART printing routine
    ValidateChart()
End Sub
''' <summary>
''' Checks run in a fixed order: display field, value field, decimals, calc type, then title. The
''' first failure shows a message and exits, so nothing is printed.
''' </summary>
Private Sub ValidateChart()

    '-- checks for values and calls the CHART print routine

    Try

        If cboChtDisplayFld.Text.Length = 0 Then
            cboChtDisplayFld.Select()
            MessageBox.Show("Please choose the field that will be used to display the Chart Labels.", "No Field", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub
        End If

        If cboChtValueFld.Text.Length = 0 Then
            cboChtValueFld.Select()
            MessageBox.Show("Please choose the field that has the Values.", "No Field", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub
        End If

        If txtChtNumDec.Text.Length = 0 Then
            txtChtTitle.Select()
            MessageBox.Show("Please enter the number of decimals to display in the Values.", "No Value", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub
        Else
            If IsNumeric(txtChtNumDec.Text) = False Then
                MessageBox.Show("Please enter a valid number (0, 1, 2).", "Not A Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' FormatNumber with 0 decimals rounds the entry, so "1.6" is stored back as "2".
                txtChtNumDec.Text = FormatNumber(txtChtNumDec.Text, 0)
            End If
        End If

        If cboChtCalcType.Text.Length = 0 Then
            cboChtCalcType.Select()
            MessageBox.Show("Please choose how to calculate the data.", "No Value", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub
        End If

        ' The chart type and bar-chart color defaults are written to the form before the title
        ' check. They therefore stay on the form even if that check then stops the print.
        If cboChtType.Text.Length = 0 Then cboChtType.Text = "Bar Chart"

        If cboChtType.Text = "Bar Chart" Then
            If cboChtColors.Text.Length = 0 Then cboChtColors.Text = gCharts.BARCHART_COLORS_DEFAULT
        End If

        If txtChtTitle.Text.Length = 0 Then
            txtChtTitle.Select()
            MessageBox.Show("Please enter a Title for this Chart.", "No Title", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub
        End If

        '-- set up option values
        Dim additionalValue As String = "0"
        If chkChtSortByDisplayFld.Checked = True Then additionalValue = "1"

        Dim margins As String = PrintSettingMargins()

        '-- save the current values
        _chtOptions = ReadProjectInfo()
        If _chtOptions.Length > 0 Then _chtOptions = _chtOptions.Replace("|", "#")

        _selectedOption = PrintDialogOption.Chart

        '-- print a Report
        gBase.RunPrintOption(_tableName, If(_curRow Is Nothing, "", _curRow(mData.FLD_KEYID).ToString), _selectedOption, margins, 0, _chtOptions)

    Catch ex As Exception
        WriteToLog(ex, False, "")

    End Try

End Sub

#End Region

#Region "Calendar Functions"
Private Sub btnCalPreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalPreview.Click

    ' The preview flag is set before validation. ValidateCalendar does not read it itself; it
    ' stays in the dialog's state.
    _showPreview = True

    ValidateCalendar()

End Sub
Private Sub btnCalPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalPrint.Click

    ' Same path as preview, with the flag cleared.
    _showPreview = False

    ValidateCalendar()

End Sub
''' <summary>
''' Requires a date field and a subject field, showing a message and focusing the combo for the
''' first one missing. It then packs the titles, fonts, fields and footers into _calendarSettings
''' and closes the dialog with OK.
''' </summary>
Private Sub ValidateCalendar()

    Dim margins As String = PrintSettingMargins()

    Dim orientation As Integer = 0
    Dim isUserDefined As Boolean = False

    Dim dateField As String = cboCalDateFlds.Text
    Dim textField As String = cboCalTextFlds.Text

    Try

        If rBtnL.Checked = True Then _
            orientation = 1

        If dateField.Length = 0 Then
            MessageBox.Show("Please choose a Date Field.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cboCalDateFlds.Select()

            Exit Sub
        End If

        If textField.Length = 0 Then
            MessageBox.Show("Please choose a Subject Field.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cboCalTextFlds.Select()

            Exit Sub
        End If

        '-- string the values
        Dim calTitle1 As String = txtCalTitle1.Text
        ' The second saved title comes from txtCalTitle3. txtCalTitle2 holds the fixed "Month -
        ' Year" sample set in SetupCalendarInterface, and only its font and color are used, for
        ' the title font.
        Dim calTitle2 As String = txtCalTitle3.Text
        Dim calTitleFont As String = gText.ConvertFontToText(txtCalTitle2.Font, txtCalTitle2.ForeColor.ToString)
        Dim calGridFont As String = gText.ConvertFontToText(txtCalSample.Font, txtCalSample.ForeColor.ToString)

        Dim footerChoices As String = ""
        Dim f1 As String
        Dim f2 As String
        Dim f3 As String
        ' isUserDefined is reset by each call. Example: "Page Number" gives "pageno". When the
        ' combo shows _userDefinedTag, the flag comes back True and the footer becomes the text
        ' typed in the matching box.
        f1 = ConvertFooterStringForSaving(cboCalF1.Text, isUserDefined)
        If isUserDefined Then f1 = txtCalF1.Text
        f2 = ConvertFooterStringForSaving(cboCalF2.Text, isUserDefined)
        If isUserDefined Then f2 = txtCalF2.Text
        f3 = ConvertFooterStringForSaving(cboCalF3.Text, isUserDefined)
        If isUserDefined Then f3 = txtCalF3.Text
        footerChoices = f1 & "|" & f2 & "|" & f3

        ' Seven "#" parts, the last holding three "|" footer parts. Example: "Sales#Dept#<title
        ' font>#<grid font>#DueDate#Subject#pageno||shortdate".
        _calendarSettings = calTitle1 & "#" & calTitle2 & "#" & calTitleFont & "#" & calGridFont & "#" &
                            dateField & "#" & textField & "#" & footerChoices

        '-- set option
        _selectedOption = PrintDialogOption.Calendar

        '-- set flag so the main form doesn't try to close the dialog when "Reports" is hit
        _isClosing = True

        '-- cause the dialog to close
        DialogResult = System.Windows.Forms.DialogResult.OK

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
''' <summary>
''' Restores the calendar controls from this table's user preferences. Orientation "1" selects
''' landscape and anything else portrait. It fills the date and subject combos from the field lists
''' and all three footer combos from _footerChoices, then sets the titles, fonts and saved footers.
''' </summary>
Private Sub SetupCalendarInterface()

    '-- sets up the interface for the CALENDAR option
    Dim choices() As String = _footerChoices.Split("|")
    Dim usrPref As String = ""

    Try

        usrPref = gPrefs.UserPrefRead(_tableName, "CalendarOrientation", False)
        If usrPref = "1" Then
            rBtnL.Checked = True
        Else
            rBtnP.Checked = True
        End If

        usrPref = gPrefs.UserPrefRead(_tableName, "CalendarDateField", False)

        '-- populate the DATE FIELDS combo with the list returned above
        With cboCalDateFlds
            .Items.Clear()
            ' A blank first item allows no selection, and it sorts to the top of the sorted list.
            ' The saved field is selected only if it is still in the list; otherwise the combo
            ' stays blank.
            .Items.Add("")
            .Sorted = True
            For Each item As String In _datFldList
                .Items.Add(item)
            Next
            If .Items.Contains(usrPref) = True Then .Text = usrPref
        End With

        usrPref = gPrefs.UserPrefRead(_tableName, "CalendarSubjectField", False)

        '-- populate the TEXT FIELDS combo with the list returned above
        With cboCalTextFlds
            .Items.Clear()
            .Items.Add("")
            .Sorted = True
            For Each item As String In _cboCalFldList
                .Items.Add(item)
            Next
            If .Items.Contains(usrPref) = True Then .Text = usrPref
        End With

        '-- populate the footer choices
        cboCalF1.Items.Clear()
        cboCalF2.Items.Clear()
        cboCalF3.Items.Clear()
        For Each item As String In choices
            cboCalF1.Items.Add(item)
            cboCalF2.Items.Add(item)
            cboCalF3.Items.Add(item)
        Next
        ' Footers are blanked first so ShowFooterText sets only the ones it has saved values for.
        cboCalF1.Text = ""
        cboCalF2.Text = ""
        cboCalF3.Text = ""

        '-- release memory
        choices = Nothing

        '-- set the title font properties
        txtCalTitle1.Font = _titleFont
        txtCalTitle2.Font = _titleFont
        txtCalTitle3.Font = _titleFont
        txtCalTitle1.Text = gPrefs.UserPrefRead(_tableName, "CalendarTitle1", False)
        txtCalTitle2.Text = "Month - Year"
        txtCalTitle3.Text = gPrefs.UserPrefRead(_tableName, "CalendarTitle2", False)

        '-- set the grid font preferences
        With txtCalSample
            .Text = "Sample"
            .Font = _gridFont
            .ReadOnly = True
        End With

        '-- setup the footer optional text boxes
        _footerText = gPrefs.UserPrefRead(_tableName, "CalendarFooterText", False)
        ShowFooterText()

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
''' <summary>
''' Splits _footerText on "|" and restores up to three footers. Upper-bound checks let one- or
''' two-part strings leave the later combos as they were. Example: "pageno|Draft" shows F1 as "Page
''' Number" and F2 as user-defined text "Draft", and leaves F3 untouched.
''' </summary>
Private Sub ShowFooterText()

    Dim currentValue As String = ""
    Dim textIsUserDefined As Boolean = False

    Try

        If _footerText.Length > 0 Then
            Dim values() As String = _footerText.Split("|")

            currentValue = ConvertFooterStringForDisplay(values(0), textIsUserDefined)
            If textIsUserDefined Then
                ' The combo is set before the text box. If its selection handler fires, it enables
                ' the box first and the text is filled in afterwards, rather than cleared.
                cboCalF1.Text = _userDefinedTag
                txtCalF1.Enabled = True
                txtCalF1.Text = currentValue
            Else
                cboCalF1.Text = currentValue
                txtCalF1.Text = ""
                txtCalF1.Enabled = False
            End If

            If values.GetUpperBound(0) > 0 Then
                currentValue = ConvertFooterStringForDisplay(values(1), textIsUserDefined)
                If textIsUserDefined Then
                    cboCalF2.Text = _userDefinedTag
                    txtCalF2.Enabled = True
                    txtCalF2.Text = currentValue
                Else
                    cboCalF2.Text = currentValue
                    txtCalF2.Text = ""
                    txtCalF2.Enabled = False
                End If

                If values.GetUpperBound(0) > 1 Then
                    currentValue = ConvertFooterStringForDisplay(values(2), textIsUserDefined)
                    If textIsUserDefined Then
                        cboCalF3.Text = _userDefinedTag
                        txtCalF3.Enabled = True
                        txtCalF3.Text = currentValue
                    Else
                        cboCalF3.Text = currentValue
                        txtCalF3.Text = ""
                        txtCalF3.Enabled = False
                    End If
                End If
            End If
        Else
            cboCalF1.Text = ""
            cboCalF2.Text = ""
            cboCalF3.Text = ""
        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
''' <summary>
''' Matches by substring because display strings carry the current date in parentheses. For example,
''' "Short Date (&lt;today&gt;)" contains "Short Date (" and maps to "shortdate". "" maps to "". Any
''' other text, _userDefinedTag included, is returned as is and flagged as user-defined.
''' </summary>
Private Function ConvertFooterStringForSaving(ByVal footerText As String, ByRef textIsUserDefined As Boolean) As String

    '-- format for saving
    Dim fromTag As String = ""

    Try
        textIsUserDefined = False

        Select Case True
            Case footerText.Contains("Page Number")
                fromTag = "pageno"

            Case footerText.Contains("Short Date (")
                fromTag = "shortdate"

            Case footerText.Contains("Short Date/Time (")
                fromTag = "shortdatetime"

            Case footerText.Contains("Long Date (")
                fromTag = "longdate"

            Case footerText.Contains("Long Date/Time (")
                fromTag = "longdatetime"

            Case footerText = ""
                '-- nothing

            Case Else  '-- must be a text value
                fromTag = footerText
                textIsUserDefined = True

        End Select

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

    Return fromTag

End Function
''' <summary>
''' Reverse of ConvertFooterStringForSaving. Date tags are shown with the date and time at the
''' moment of the call, not when they were saved. "shortdatetime" and "longdatetime" join Today's
''' date with Now's short time. Unknown tags are treated as user text and flagged.
''' </summary>
Private Function ConvertFooterStringForDisplay(ByVal footerText As String, ByRef textIsUserDefined As Boolean) As String

    '-- format for display
    Dim toText As String = ""
    textIsUserDefined = False

    Try
        Select Case footerText
            Case "pageno"
                toText = "Page Number"

            Case "shortdate"
                toText = "Short Date (" & Today.ToShortDateString & ")"

            Case "shortdatetime"
                toText = "Short Date/Time (" & Today.ToShortDateString & " " & Now.ToShortTimeString & ")"

            Case "longdate"
                toText = "Long Date (" & Today.ToLongDateString & ")"

            Case "longdatetime"
                toText = "Long Date/Time (" & Today.ToLongDateString & " " & Now.ToShortTimeString & ")"

            Case ""
                '-- nothing

            Case Else  '-- must be a text value
                toText = footerText
                textIsUserDefined = True

        End Select

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

    Return toText

End Function

#Region "Font Changes"
''' <summary>
''' The chosen font and color are applied to all three title boxes, starting from txtCalTitle1's
''' current values. Cancel leaves them unchanged, and the dialog is disposed in Finally either way.
''' </summary>
Private Sub btnCalTitleFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalTitleFont.Click

    '-- display a Font Picker dialog
    Dim dialog As New System.Windows.Forms.FontDialog
    With dialog
        Try
            .ShowApply = False
            .ShowColor = True
            .Font = txtCalTitle1.Font
            .Color = txtCalTitle1.ForeColor
            If .ShowDialog() <> DialogResult.Cancel Then
                txtCalTitle1.Font = .Font
                txtCalTitle1.ForeColor = .Color
                txtCalTitle2.ForeColor = .Color
                txtCalTitle2.Font = .Font
                txtCalTitle3.ForeColor = .Color
                txtCalTitle3.Font = .Font
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            dialog.Dispose()

        End Try
    End With

End Sub
''' <summary>
''' The sample box's font and color are what ValidateCalendar saves as the grid font.
''' </summary>
Private Sub btnCalGridFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalGridFont.Click

    '-- set the Grid Display Font preferences
    Dim dialog As New System.Windows.Forms.FontDialog
    With dialog
        Try
            .ShowApply = False
            .ShowColor = True
            .Font = txtCalSample.Font
            .Color = txtCalSample.ForeColor
            If .ShowDialog() <> DialogResult.Cancel Then
                txtCalSample.Font = .Font
                txtCalSample.ForeColor = .Color
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            dialog.Dispose()

        End Try
    End With

End Sub
#End Region
#Region "Footer Optional Texts"
''' <summary>
''' The footer text box is usable only while the user-defined entry is selected. Any other choice
''' clears the box, so old typed text is not saved by ValidateCalendar.
''' </summary>
Private Sub cboCalF1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCalF1.SelectedIndexChanged

    Dim wSelection As String = cboCalF1.Text

    Try
        If wSelection = _userDefinedTag Then
            txtCalF1.Enabled = True
        Else
            txtCalF1.Text = ""
            txtCalF1.Enabled = False
        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
''' <summary>
''' Same rule as footer 1, for footer 2 and txtCalF2.
''' </summary>
Private Sub cboCalF2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCalF2.SelectedIndexChanged

    Dim wSelection As String = cboCalF2.Text

    Try
        If wSelection = _userDefinedTag Then
            txtCalF2.Enabled = True
        Else
            txtCalF2.Text = ""
            txtCalF2.Enabled = False
        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
''' <summary>
''' Same rule as footer 1, for footer 3 and txtCalF3.
''' </summary>
Private Sub cboCalF3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCalF3.SelectedIndexChanged

    Dim wSelection As String = cboCalF3.Text

    Try
        If wSelection = _userDefinedTag Then
            txtCalF3.Enabled = True
        Else
            txtCalF3.Text = ""
            txtCalF3.Enabled = False
        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
#End Region

#End Region

#Region "View Repair Functions"
''' <summary>
''' Builds the view key prefix, for example "VIEW-Orders: ", and lists the undeleted System_Settings
''' IDs that start with it. Single quotes are doubled so the prefix stays inside the SQL literal.
''' The prefix is stripped from each ID before it is added, so "VIEW-Orders: Late" is listed as
''' "Late", with duplicates skipped. The last view used is then reselected and loaded when it is
''' still in the list.
''' </summary>
Private Sub SetupViewInterface()

    '-- loads the interface for the VIEW REPAIR option
    Dim wLastLoaded As String = ""
    Dim curSetting As String
    Dim sortList As System.Collections.ArrayList

    Try
        _viewSettingsKey = "VIEW-" & _tableName & ": "
        wLastLoaded = gPrefs.UserPrefRead(_tableName, "LastCustomView", False)

        With cboViewList
            .Items.Clear()
            .Items.Add("")

            Dim qry As String = "System_Settings_ID LIKE '" & _viewSettingsKey.Replace("'", "''") & "%' AND IsDeleted = 'No'"
            sortList = gBase.ReadFieldList("System_Settings", "System_Settings_ID", qry, "", False, False)

            If sortList IsNot Nothing Then
                For Each curSetting In sortList
                    curSetting = curSetting.Replace(_viewSettingsKey, "").Trim
                    If .Items.Contains(curSetting) = False Then .Items.Add(curSetting)
                Next

                sortList.Clear()

            End If

            If wLastLoaded.Length > 0 Then
                If .Items.Contains(wLastLoaded) = True Then
                    .Text = wLastLoaded

                    ' Loads the query boxes for the restored selection, as a dropdown pick would.
                    Call LoadSelectedViewProject()

                End If
            End If

        End With

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
Private Sub cboViewList_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboViewList.DropDownClosed

    '-- loads the selected project on the interface
    Call LoadSelectedViewProject()

End Sub
''' <summary>
''' A blank selection or an empty setting leaves all three boxes unchanged.
''' </summary>
Private Sub LoadSelectedViewProject()

    Dim curSelection As String = cboViewList.Text

    Try
        If curSelection.Length > 0 Then
            Dim viewInfo As String = gBase.ReadSystemSetting(_viewSettingsKey & curSelection, False, False)
            If viewInfo.Length > 0 Then
                ' A saved view is "query|calculated fields|group by". Text with no "|" is a bare
                ' query. Parts the view does not hold are left empty.
                txtViewCalc.Text = ""
                txtViewGrp.Text = ""
                If viewInfo.Contains(Chr(124)) Then
                    Dim values() As String = viewInfo.Split(Chr(124))
                    If values.Length = 3 Then
                        txtViewQry.Text = values(0)
                        txtViewCalc.Text = values(1)
                        txtViewGrp.Text = values(2)
                    ElseIf values.Length = 2 Then
                        txtViewQry.Text = values(0)
                        txtViewCalc.Text = values(1)
                    Else
                        txtViewQry.Text = values(0)
                    End If
                    values = Nothing
                Else
                    '-- straight Query
                    txtViewQry.Text = viewInfo

                End If
            End If
        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
''' <summary>
''' Builds the final query from the query text plus optional calculated fields and group-by text. A
''' query containing "@" first goes through the prompt, and cancelling it ends here. The rows are
''' then shaped by the web report setup dialog into HTML, which is written to a temp .html file and
''' opened.
''' </summary>
Private Sub btnWebPgView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnWebPgView.Click

    '-- builds a web report based on the current dataview;
    Dim currentConnection As String = mData.CurrentConnectionString
    Dim wQry As String = txtViewQry.Text

    Try
        If wQry.Length > 0 Then
            If txtViewCalc.Text.Length > 0 Then
                wQry = mData.InsertCalculatedFields(wQry, txtViewCalc.Text)
            End If

            If txtViewGrp.Text.Length > 0 Then
                wQry = mData.InsertGroupByText(wQry, txtViewGrp.Text)
            End If

            '-- check for query prompts
            If wQry.Length > 0 Then

                ' Any "@" anywhere in the query text triggers the prompt.
                If wQry.Contains("@") Then
                    If mData.ShowQueryPrompt(wQry, currentConnection, "", "Edit Query", "") = False Then Exit Sub
                End If

                Dim wTable As DataTable = gData.ReadDataTable(currentConnection, wQry, "", "", "", "", "", "", "", 0, False)

                If wTable IsNot Nothing Then

                    Dim reportTitle As String = ""
                    Dim reportDetail As String = ""
                    Dim reportSize As String = ""
                    Dim reportFooter As String = ""
                    Dim sortBy As String = ""
                    Dim openInBrowser As String = ""
                    Dim createPDF As String = ""

                    Dim dlg As dlgWebReport = New dlgWebReport
                    If dlg.ShowWebReportSetup(wTable, sortBy, reportSize, reportFooter, reportTitle, reportDetail, openInBrowser, createPDF) = True Then

                        ' The setup dialog's "Yes"/other answers for browser and PDF are turned
                        ' into Booleans here.
                        Dim htmlText As String = gText.ConvertDataTableToHTML(wTable, reportTitle, reportDetail, sortBy, reportSize, reportFooter, openInBrowser = "Yes", createPDF = "Yes")
                        If htmlText.Length > 0 Then

                            Dim htmlFile As String = gFiles.CreateTempDirTempFile(".html", "", "")
                            If htmlFile.Length > 0 Then
                                '-- write the string to a temp file
                                IO.File.WriteAllText(htmlFile, htmlText)

                                '-- open the web page
                                If IO.File.Exists(htmlFile) Then gFiles.LaunchFile(htmlFile, 0, False)

                            End If

                        End If
                    End If

                    dlg.Dispose()
                    dlg = Nothing
                    wTable = Nothing

                End If
            End If
        Else
            MessageBox.Show("Please click 'Edit Filter' to create a valid Data Query.", "No Data Query", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    Catch ex As Exception
        WriteToLog(ex, True, "")

    End Try

End Sub
#End Region

End Class
