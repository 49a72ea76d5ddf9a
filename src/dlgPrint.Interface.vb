Partial Class dlgPrint
    Inherits baseDlg

#Region " Calling Functions "
    '---------------------------------------------------------------
    Friend Property CurrentPrinterSettings() As Drawing.Printing.PrinterSettings
        '---------------------------------------------------------------
        Get
            ' The getter never returns Nothing: if the field has been cleared, a new
            ' PrinterSettings takes its place. A new PrinterSettings starts from the system
            ' default printer.
            If (_prtSettings Is Nothing) Then _prtSettings = New Printing.PrinterSettings
            Return _prtSettings
        End Get
        Set(ByVal value As Drawing.Printing.PrinterSettings)
            ' Assigning Nothing is allowed, but it is replaced at once with new settings, so a
            ' caller reading the property back always gets an object.
            _prtSettings = value
            If (_prtSettings Is Nothing) Then _prtSettings = New Printing.PrinterSettings
        End Set
    End Property
    '---------------------------------------------------------------
    Friend Property CurrentPageSettings() As Drawing.Printing.PageSettings
        '---------------------------------------------------------------
        Get
            ' Works like the printer property: a cleared field is replaced with new PageSettings
            ' before it is returned, so Margins can be read without a Nothing check.
            If (_pgSettings Is Nothing) Then _pgSettings = New Printing.PageSettings
            Return _pgSettings
        End Get
        Set(ByVal value As Drawing.Printing.PageSettings)
            ' A Nothing value is swapped for new PageSettings straight away, so the getter and
            ' SetupInterface never see Nothing.
            _pgSettings = value
            If (_pgSettings Is Nothing) Then _pgSettings = New Printing.PageSettings
        End Set
    End Property
    '---------------------------------------------------------------
    Friend Function ShowPrintOptions(ByRef curRow As DataRow, _
                                    ByRef returnParams() As Object, _
                                    tableName As String, fldNames As String, fldTypes As String, fldFmts As String, _
                                    labelTemplate As String) As Integer
        '---------------------------------------------------------------
        Dim iReturn As Integer = 0
        ' Set to 1 when rBtnL is checked and 0 otherwise, the same values SaveSettings stores
        ' under CalendarOrientation. Only the Calendar return set passes it back.
        Dim iOrientation As Integer = 0

        ' Any exception is logged and not rethrown, and the caller gets iReturn as it stood when
        ' the failure happened.
        Try
            _myName = "dlgPrint."

            ' The method keeps the caller's row but never assigns to curRow, so ByRef does not
            ' change the caller's variable.
            _curRow = curRow
            _tableName = tableName

            ' Split the field lists
            _flds = fldNames.Split("|")
            ' The type and format lists are split the same way as the names. An empty input string
            ' yields a one-element array holding an empty string, not an empty array.
            _typs = fldTypes.Split("|")
            _fmts = fldFmts.Split("|")

            ' Label default template
            _defLabelTemplate = labelTemplate
            ' True only when the caller passed a row. Nothing means there is no current record.
            _hasSingleRow = (_curRow IsNot Nothing)

            ' Restore the user's preference
            _saveSelections = gPrefs.PrefPrintSelections
            ' Setting Checked raises CheckedChanged, but that handler writes the preference only
            ' once _isLoaded is True.
            chkPrintSelections.Checked = _saveSelections

            _allowEnterToCloseForm = False	'	to allow cr to be entered in text boxes
            ' Cleared for this run. The closing handlers set it to True just before they set
            ' DialogResult.
            _isClosing = False

            ' Setup must run before ShowDialog, because it fills the report and label lists and
            ' restores saved margins and selections that the user then edits.
            SetupInterface()

            ' Paired with LocateMeSave below, which runs after the dialog has closed.
            gForms.LocateMe(Me, False, "", False, False)

            ' Return parameters are built only for an OK result. On Cancel, iReturn stays 0 and
            ' returnParams is left exactly as the caller passed it.
            If (Me.ShowDialog() = DialogResult.OK) Then
                ' Save the return setting
                iReturn = _selectedOption
                ' rBtnL is read for every OK result. The text options instead return
                ' _textRptOrientation, which the chosen menu item set.
                If (Me.rBtnL.Checked) Then iOrientation = 1

                ' Now create the return parameters
                Select Case _selectedOption
                ' Each option fills returnParams with its own layout, so the caller must read it
                ' according to the option code returned. Reports gives (0) the checked
                ' single-record names, (1) the checked multi-record names, (2) the preview flag
                ' and (3) the mailbox flag.
                Case PrintDialogOption.Reports
                    ' Both lists start empty, so an unchecked list is returned as an empty
                    ' ArrayList rather than Nothing.
                    Dim singleReports As New ArrayList
                    Dim forms As New ArrayList

                    With Me.lstCurrentRecord
                        If .CheckedItems.Count > 0 Then
                            For Each item As String In .CheckedItems()
                                singleReports.Add(item)
                            Next
                        End If
                    End With

                    With Me.lstReports
                        If .CheckedItems.Count > 0 Then
                            For Each s As String In .CheckedItems()
                                forms.Add(s)
                            Next
                        End If
                    End With

                    ' ReDim without Preserve throws away whatever array the caller passed in and
                    ' allocates four slots, indexes 0 to 3.
                    ReDim returnParams(3)
                    returnParams(0) = singleReports
                    returnParams(1) = forms
                    returnParams(2) = _showPreview
                    returnParams(3) = _addToMailbox

                ' Calendar gives the margins string, the 0 or 1 orientation, the calendar settings
                ' string and the preview flag.
                Case PrintDialogOption.Calendar
                    ReDim returnParams(3)
                    returnParams(0) = PrintSettingMargins()
                    returnParams(1) = iOrientation
                    returnParams(2) = _calendarSettings
                    returnParams(3) = _showPreview

                ' Labels returns ten values in this fixed order, all filled by ValidateLabels.
                ' Index 5 is the starting label number and index 7 is the colour as an ARGB
                ' integer.
                Case PrintDialogOption.Labels
                    ReDim returnParams(9)
                    returnParams(0) = PrintSettingMargins()
                    returnParams(1) = _showPreview
                    returnParams(2) = _finalLabelTemplate
                    returnParams(3) = _labelNoCopies
                    returnParams(4) = _labelType
                    returnParams(5) = _firstLabelIndex
                    returnParams(6) = _labelFont
                    returnParams(7) = _labelForeColor
                    returnParams(8) = _labelUnique
                    returnParams(9) = _labelCurRecord

                ' Both text options share one two-slot layout. The returned option code tells the
                ' current record apart from all records, and slot 1 is the 0 or 1 set by the menu
                ' item.
                Case PrintDialogOption.TextCurrentRecord, PrintDialogOption.TextAllRecords
                    ReDim returnParams(1)
                    returnParams(0) = PrintSettingMargins()
                    returnParams(1) = _textRptOrientation
                End Select
            End If


            ' Settings are saved whether the dialog closed with OK or was cancelled, so edits made
            ' in the dialog persist either way.
            SaveSettings()
            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            gLogs.WriteErrorLog("ShowPrintOptions" & vbCrLf & ex.Message & vbCrLf & ex.ToString(), True, False)
        End Try

        ' Stays 0 when the dialog did not close with OK. Otherwise it is the _selectedOption code
        ' that a closing handler set.
        Return iReturn

    End Function
#End Region

#Region " Interface Functions "
    '---------------------------------------------------------------
    Private Sub SetupInterface()
        '---------------------------------------------------------------
        Dim forms As ArrayList = Nothing
        Dim singleReports As ArrayList = Nothing
        Dim PrintMargins() As String = Nothing
        Dim userPref As String = ""
        ' The minimum height for each report list once it has items. A shorter list is stretched
        ' to this height and is never shrunk.
        Dim itmCount As Integer = 164
        Dim firstItem As Integer = 0
        Dim x As Integer = 0


        Try
            _backcolorDark = gPrefs.PrefFormBackColor
            DoubleBuffered = True

            ' Set the default margins
            userPref = gPrefs.UserPrefRead(_tableName, "PrintMargins", False)
            ' The saved value is split and read back in the order right, left, top, bottom, and
            ' each piece is converted implicitly to Integer. If there are fewer than four pieces
            ' or a piece is not numeric, an exception is thrown, and the Catch skips all the
            ' remaining setup.
            If (userPref.Length > 0) Then
                PrintMargins = userPref.Split("|")
                ' Going through the property makes sure _pgSettings is not Nothing before its
                ' Margins are written.
                _pgSettings = CurrentPageSettings

                _pgSettings.Margins.Right = PrintMargins(0)
                _pgSettings.Margins.Left = PrintMargins(1)
                _pgSettings.Margins.Top = PrintMargins(2)
                _pgSettings.Margins.Bottom = PrintMargins(3)

                PrintMargins = Nothing
            End If


            ' ActiveReports fills both lists by reference. When it returns False, both are
            ' replaced with empty lists so the Count checks below can run without a Nothing check.
            If (gBase.ActiveReports(singleReports, forms, _tableName, False, False, "") = False) Then
                ' one of them is empty, need to create both
                singleReports = New ArrayList
                forms = New ArrayList
            End If

            ' With no table name, none of the list, label, chart, calendar, view or tab setup
            ' below runs.
            If _tableName.Length > 0 Then

                ' Create a separate list of reports for the single reports.
                Me.lblSngReports.Text = "Select One or More Reports to Print"
                With Me.lstCurrentRecord
                    .Items.Clear()
                    ' Sorted is set before items are added, so the indexes used below refer to the
                    ' sorted order.
                    .Sorted = True
                    .CheckOnClick = True
                    If (singleReports.Count > 0) Then
                        For Each s As String In singleReports
                            .Items.Add(s)
                        Next
                        singleReports.Clear()
                    End If

                    If (.Items.Count = 0) Then
                        Me.lblSngReports.Text = "No SINGLE Reports Available"
                    Else
                        Me.lblSngReports.Text = "Choose One or More SINGLE RECORD Reports to Print"
                        firstItem = 0
                        ' Saved selections are restored only when the user chose to keep them.
                        ' Names no longer in the list are skipped. Example: saved "C|A" against
                        ' sorted items A, B, C checks indexes 2 and 0, and TopIndex becomes 2, the
                        ' first saved name found, not the lowest index.
                        If Me._saveSelections Then
                            userPref = gPrefs.UserPrefRead(_tableName, "SingleReports", False)
                            If (userPref.Length > 0) Then
                                PrintMargins = userPref.Split("|")
                                firstItem = -1
                                For Each s As String In PrintMargins
                                    If (.Items.Contains(s)) Then
                                        For x = 0 To .Items.Count - 1
                                            If (.Items.Item(x).ToString = s) Then
                                                If (firstItem = -1) Then firstItem = x
                                                .SetItemChecked(x, True)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                                PrintMargins = Nothing
                            End If
                            ' When the option is on but nothing was saved, firstItem is still 0
                            ' and the list shows from the top.
                            .TopIndex = firstItem
                        End If

                        If (.Height < itmCount) Then
                            .Height = itmCount
                        End If
                    End If
                End With


                ' Now do the same thing with the REPORTs
                With Me.lstReports
                    ' Follows the same steps as lstCurrentRecord, but the saved selection comes
                    ' from the AllReports key.
                    .Items.Clear()
                    .Sorted = True
                    .CheckOnClick = True

                    If (forms.Count > 0) Then
                        For Each s As String In forms
                            .Items.Add(s)
                        Next
                        forms.Clear()
                    End If

                    If (.Items.Count = 0) Then
                        Me.lblFullReports.Text = "No REPORTS Available"
                    Else
                        Me.lblFullReports.Text = "Choose One or More MULTIPLE RECORD Reports to Print"
                        firstItem = 0
                        If Me._saveSelections Then
                            userPref = gPrefs.UserPrefRead(_tableName, "AllReports", False)
                            If (userPref.Length > 0) Then
                                PrintMargins = userPref.Split("|")
                                firstItem = -1
                                For Each s As String In PrintMargins
                                    If (.Items.Contains(s)) Then
                                        For x = 0 To .Items.Count - 1
                                            If (.Items.Item(x).ToString = s) Then
                                                If (firstItem = -1) Then firstItem = x
                                                .SetItemChecked(x, True)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                                PrintMargins = Nothing
                            End If
                            .TopIndex = firstItem
                        End If

                        If (.Height < itmCount) Then
                            .Height = itmCount
                        End If
                    End If
                End With

                ' now do printer settings
                SetupLabelInterface()

                ' Chart, calendar and view setup follow label setup, and like it they run only
                ' when a table name was given.
                SetupChartInterface()

                SetupCalendarInterface()

                SetupViewInterface()

                ' The system labels table always opens on the Labels tab. Every other table
                ' reopens the tab caption that SaveSettings stored under PrintTabSelected.
                Select Case _tableName
                    Case gBase._tblSysLabels
                        userPref = "Labels"

                    Case Else
                        userPref = gPrefs.UserPrefRead(Me._tableName, "PrintTabSelected", False)
                End Select


                ' set the tab that was selected last time
                With TabControl1
                    ' Tabs are matched by caption. An empty or unknown caption selects nothing
                    ' here, so the control keeps its current tab.
                    For Each tb As TabPage In .TabPages
                        If (tb.Text = userPref) Then
                            .SelectedTab = tb
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            ' The error is logged and not rethrown, so the dialog still opens with whatever setup
            ' finished before the failure.
            gLogs.WriteToLog(ex, True, "")
        Finally
            PrintMargins = Nothing
            If (forms IsNot Nothing) Then
                forms.Clear()
                forms = Nothing
            End If
        End Try

    End Sub
    '---------------------------------------------------------------
    Private Sub SaveSettings()
        '---------------------------------------------------------------
        Dim itm As String = ""
        Dim n As Integer = 0

        Try
            ' Save the print selections
            _saveSelections = Me.chkPrintSelections.Checked
            gPrefs.PrefPrintSelections = _saveSelections

            ' Selections are written only when keeping them is enabled. Otherwise the
            ' SingleReports and AllReports values saved earlier stay as they were.
            If _saveSelections Then
                ' selected single record reports
                With Me.lstCurrentRecord
                    If .CheckedItems.Count > 0 Then
                        For n = 0 To .CheckedItems.Count - 1
                            ' Each checked name gets a trailing pipe, which TrimEnd removes
                            ' afterwards. With nothing checked, the saved value is empty and the
                            ' old selection is cleared. Pipes are used because SetupInterface
                            ' splits on the same character.
                            itm &= .CheckedItems(n).ToString & "|"
                        Next
                    End If
                End With
                itm = itm.TrimEnd("|")

                gPrefs.UserPrefSave(_tableName, "SingleReports", itm, False)

                ' selected multi-record reports
                itm = ""
                With Me.lstReports
                    If .CheckedItems.Count > 0 Then
                        For n = 0 To .CheckedItems.Count - 1
                            itm &= .CheckedItems(n).ToString & "|"
                        Next
                    End If
                End With
                itm = itm.TrimEnd("|")

                gPrefs.UserPrefSave(_tableName, "AllReports", itm, False)
            End If

            ' save the other settings
            SaveLabelPrintSettings()

            ' chart settings
            itm = "0"
            ' Checkbox states are stored as the strings "0" and "1", the same format used for the
            ' label options.
            If Me.chkChtExcludeEmpty.Checked Then itm = "1"
            gPrefs.UserPrefSave(_tableName, "ExcludeEmptyValues", itm, False)

            gPrefs.UserPrefSave(_tableName, "ChartType", Me.cboChtType.Text, False)

            itm = "0"
            If Me.chkChtSortByDisplayFld.Checked Then itm = "1"
            gPrefs.UserPrefSave(_tableName, "SortByDisplayFld", itm, False)

            itm = "0"
            If Me.chkChtIncludeCount.Checked Then itm = "1"
            gPrefs.UserPrefSave(_tableName, "IncludeCountsOnLegend", itm, False)

            itm = "0"
            If Me.chkChtPercentTotal.Checked Then itm = "1"
            gPrefs.UserPrefSave(_tableName, "IncludePercentAndTotal", itm, False)

            gPrefs.UserPrefSave(_tableName, "BarColor", Me.cboChtColors.Text, False)
            ' LastProject is overwritten only when a project name is shown. An empty combo keeps
            ' the name saved earlier.
            If (Me.cboChtProjects.Text.Length > 0) Then
                gPrefs.UserPrefSave(_tableName, "LastProject", Me.cboChtProjects.Text, False)
            End If
            gPrefs.UserPrefSave(_tableName, "DisplayTextField", Me.cboChtDisplayFld.Text, False)
            gPrefs.UserPrefSave(_tableName, "ValueField", Me.cboChtValueFld.Text, False)

            gPrefs.UserPrefSave(_tableName, "ChartTitle", Me.txtChtTitle.Text, False)
            gPrefs.UserPrefSave(_tableName, "NumberDecimals", Me.txtChtNumDec.Text, False)
            gPrefs.UserPrefSave(_tableName, "CalculationType", Me.cboChtCalcType.Text, False)

            itm = "0"
            If Me.rBtnL.Checked Then itm = "1"
            gPrefs.UserPrefSave(_tableName, "CalendarOrientation", itm, False)

            gPrefs.UserPrefSave(_tableName, "CalendarDateField", Me.cboCalDateFlds.Text, False)
            gPrefs.UserPrefSave(_tableName, "CalendarSubjectField", Me.cboCalTextFlds.Text, False)

            Dim f1 As String = ""
            Dim f2 As String = ""
            Dim f3 As String = ""
            Dim usesFld As Boolean = False

            ' footer text - make a list of all
            ' correct the field names for the tables
            f1 = ConvertFooterStringForSaving(Me.cboCalF1.Text, usesFld)
            ' ConvertFooterStringForSaving sets usesFld by reference. When it is True, the free
            ' text from the matching text box is saved instead of the combo text. The three
            ' footers are then joined as f1|f2|f3, so each keeps its position.
            If (usesFld) Then f1 = Me.txtCalF1.Text
            f2 = ConvertFooterStringForSaving(Me.cboCalF2.Text, usesFld)
            If (usesFld) Then f2 = Me.txtCalF2.Text
            f3 = ConvertFooterStringForSaving(Me.cboCalF3.Text, usesFld)
            If (usesFld) Then f3 = Me.txtCalF3.Text

            _footerText = f1 & "|" & f2 & "|" & f3
            gPrefs.UserPrefSave(_tableName, "CalendarFooterText", _footerText, False)

            gPrefs.UserPrefSave(_tableName, "CalendarTitle1", Me.txtCalTitle1.Text, False)
            gPrefs.UserPrefSave(_tableName, "CalendarTitle2", Me.txtCalTitle3.Text, False)

            ' save the last tab selected
            itm = TabControl1.SelectedTab.Text
            ' This caption is what SetupInterface matches against the tab pages on the next call.
            gPrefs.UserPrefSave(_tableName, "PrintTabSelected", itm, False)

            ' save the default margins
            itm = PrintSettingMargins()
            ' Saved under the key that SetupInterface splits into four margins when it starts.
            gPrefs.UserPrefSave(_tableName, "PrintMargins", itm, False)

            ' save the last view
            itm = cboViewList.Text
            gPrefs.UserPrefSave(_tableName, "LastCustomView", itm, False)

        Catch ex As Exception
            ' A failure stops the saves that remain. Values already written stay saved, and the
            ' label settings were saved earlier with their own handler.
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub
    '---------------------------------------------------------------
    Private Sub dlgPrint_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '---------------------------------------------------------------
        On Error Resume Next

        ' The split field arrays are dropped as the form closes. ShowPrintOptions splits them
        ' again on every call, so a reused dialog gets fresh lists.
        _flds = Nothing
        _typs = Nothing
        _fmts = Nothing

    End Sub
    '---------------------------------------------------------------
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '---------------------------------------------------------------
        On Error Resume Next
        ' Setting DialogResult on a modal form closes it. ShowPrintOptions then builds no return
        ' parameters but still saves the settings.
        DialogResult = DialogResult.Cancel
    End Sub
    '---------------------------------------------------------------
    Private Sub chkPrintSelections_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintSelections.CheckedChanged
        '---------------------------------------------------------------
        If (_isLoaded) Then
            ' The _isLoaded test keeps the assignment made while loading from writing the
            ' preference. After loading, each toggle is stored at once.
            _saveSelections = Me.chkPrintSelections.Checked

            gPrefs.PrefPrintSelections = _saveSelections
        End If
    End Sub
#End Region

#Region " General Printing / Preview "
    '---------------------------------------------------------------
    Private Sub btnReportsNone_Click(sender As Object, e As EventArgs) Handles btnReportsNone.Click
        '---------------------------------------------------------------
        Dim x As Integer = 0

        ' Only unchecks items. The stored selections change when the dialog closes and
        ' SaveSettings runs with keeping enabled.
        With Me.lstCurrentRecord
            For x = 0 To .Items.Count - 1
                .SetItemChecked(x, False)
            Next
        End With

        With Me.lstReports
            For x = 0 To .Items.Count - 1
                .SetItemChecked(x, False)
            Next
        End With

    End Sub
    '---------------------------------------------------------------
    Private Sub btnRptPreview_Click(sender As Object, e As EventArgs) Handles btnRptPreview.Click
        '---------------------------------------------------------------
        _showPreview = True
        ' The three report buttons differ only in these two flags, which ShowPrintOptions returns
        ' as returnParams(2) and (3). Preview and mailbox are never both True.
        _addToMailbox = False
        ValidateReports()
    End Sub
    '---------------------------------------------------------------
    Private Sub btnRptPrint_Click(sender As Object, e As EventArgs) Handles btnRptPrint.Click
        '---------------------------------------------------------------
        _showPreview = False
        _addToMailbox = False

        ValidateReports()
    End Sub
    '---------------------------------------------------------------
    Private Sub btnRptMailbox_Click(sender As Object, e As EventArgs) Handles btnRptMailbox.Click
        '---------------------------------------------------------------
        _showPreview = False
        _addToMailbox = True

        ValidateReports()

    End Sub
    '---------------------------------------------------------------
    Private Sub ValidateReports()
        '---------------------------------------------------------------

        Try

            ' Either list may supply the selection. Setting DialogResult to OK closes the modal
            ' dialog, and ShowPrintOptions then reads _selectedOption. With nothing checked, the
            ' message shows and the dialog stays open.
            If (Me.lstCurrentRecord.CheckedItems.Count > 0 Or Me.lstReports.CheckedItems.Count > 0) Then
                _selectedOption = PrintDialogOption.Reports
                _isClosing = True
                DialogResult = DialogResult.OK
            Else
                ' Give the user a chance to modify the printer settings or just abort this
                MessageBox.Show("Please select at least ONE report to print.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
#End Region

#Region " Text file printing "
    '---------------------------------------------------------------
    Private Sub miTxtRptCurRecordP_Click(sender As Object, e As EventArgs) Handles miTxtRptCurRecordP.Click
        '---------------------------------------------------------------
        _selectedOption = PrintDialogOption.TextCurrentRecord
        ' The text report items run no validation. Each sets the option and an orientation of 0 or
        ' 1, then closes the dialog so ShowPrintOptions returns the margins and this value.
        _textRptOrientation = 0

        _isClosing = True
        DialogResult = DialogResult.OK
    End Sub
    '---------------------------------------------------------------
    Private Sub miTxtRptCurRecordL_Click(sender As Object, e As EventArgs) Handles miTxtRptCurRecordL.Click
        '---------------------------------------------------------------
        _selectedOption = PrintDialogOption.TextCurrentRecord
        _textRptOrientation = 1

        _isClosing = True
        DialogResult = DialogResult.OK
    End Sub
    '---------------------------------------------------------------
    Private Sub miTxtRptAllP_Click(sender As Object, e As EventArgs) Handles miTxtRptAllP.Click
        '---------------------------------------------------------------
        _selectedOption = PrintDialogOption.TextAllRecords
        ' The all-records counterpart of the current-record items, using the same orientation
        ' values.
        _textRptOrientation = 0

        _isClosing = True
        DialogResult = DialogResult.OK
    End Sub
    '---------------------------------------------------------------
    Private Sub miTxtRptAllL_Click(sender As Object, e As EventArgs) Handles miTxtRptAllL.Click
        '---------------------------------------------------------------
        _selectedOption = PrintDialogOption.TextAllRecords
        _textRptOrientation = 1

        _isClosing = True
        DialogResult = DialogResult.OK
    End Sub
#End Region

#Region " Label Printing "

    '---------------------------------------------------------------
    Private Sub btnLblPreview_Click(sender As Object, e As EventArgs) Handles btnLblPreview.Click
        '---------------------------------------------------------------
        _showPreview = True
        ' _addToMailbox is left alone here because the Labels return set has no mailbox slot.
        ValidateLabels()

    End Sub
    '---------------------------------------------------------------
    Private Sub btnLblPrint_Click(sender As Object, e As EventArgs) Handles btnLblPrint.Click
        '---------------------------------------------------------------
        _showPreview = False
        ValidateLabels()

    End Sub
    '---------------------------------------------------------------
    Private Sub ValidateLabels()
        '---------------------------------------------------------------

        Try

            ' create the final template
            _finalLabelTemplate = ReadLabelTemplate()
            ' An empty template means no field was picked and no text was typed, so the dialog
            ' stays open.
            If (_finalLabelTemplate.Length = 0) Then
                MessageBox.Show("Please Select at least field To print Or enter some text In one Of the textboxes.", "No Fields/Text Selected", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            ' how many labels do we need?
            _labelType = Me.cboLblType.Text
            ' cboLblType has an empty first item, so an empty choice is possible, and it is
            ' rejected here.
            If (_labelType.Length = 0) Then
                MessageBox.Show("Please choose the Type of Label.", "No Label Type", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Me.cboLblType.Select()
                Exit Sub
            End If

            If (Me.txtLblNum.Text.Length > 0) Then
                ' IsNumeric accepts text such as "2.5", which CInt rounds to 2. A value too large
                ' for Integer makes CInt throw, and the Catch logs it and leaves the dialog open.
                If (IsNumeric(Me.txtLblNum.Text)) Then
                    _labelNoCopies = CInt(Me.txtLblNum.Text)
                    Me.txtLblNum.Select()
                Else
                    MessageBox.Show("Please enter a valid number.", "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Me.txtLblNum.Select()
                    Exit Sub
                End If
            Else
                MessageBox.Show("Please enter the number of copies.", "Review Needed", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Me.txtLblNum.Select()
                Exit Sub
            End If

            ' This text is not checked before conversion. Empty or non-numeric text makes CInt
            ' throw, and the Catch logs it with the dialog still open.
            _firstLabelIndex = CInt(Me.cboLblNo.Text)

            ' Font and colour are taken from the sample box. SetupLabelInterface set it, and
            ' lblPreview, from the saved preferences.
            _labelFont = Me.txtLblSample.Font
            _labelForeColor = Me.txtLblSample.ForeColor.ToArgb
            _labelUnique = Me.chkLblUnique.Checked

            _labelCurRecord = Me.chkCurLbl.Checked

            ' The option is set only after every check has passed, so an early Exit Sub leaves
            ' _selectedOption unchanged and the dialog open.
            _selectedOption = PrintDialogOption.Labels


            _isClosing = True
            DialogResult = DialogResult.OK

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub
    '---------------------------------------------------------------
    Private Sub SetupLabelInterface()
        '---------------------------------------------------------------
        Dim itemList As ArrayList = Nothing
        Dim itms() As String = Nothing
        Dim UserPref As String = ""
        Dim FontSize As String = ""
        Dim fontStyle As String = ""
        Dim firstItem As Integer = 0
        Dim itmCount As Integer = 0

        Try

            ' All label setup depends on a table name. Without one, the label controls keep their
            ' designer values.
            If (_tableName.Length > 0) Then
                ' label instructions
                UserPref = gPrefs.UserPrefRead(_tableName, "LabelTemplate", False)
                If (UserPref.Length = 0) Then UserPref = _defLabelTemplate
                ParseDesignTemplate(UserPref)

                ' Runs after ParseDesignTemplate, so the preview is built from the template just
                ' loaded.
                UpdatePreview()

                ' does this table have a default template?
                Me.btnLblDefTemplate.Visible = (_defLabelTemplate.Length > 0)

                ' font settings
                UserPref = gPrefs.UserPrefRead(_tableName, "LabelFontName", False)
                ' Missing font preferences fall back to Arial, size 9 and style "0". CSng throws
                ' on size text that is not numeric, and the Catch then ends label setup.
                If (UserPref.Length = 0) Then UserPref = "Arial"

                FontSize = gPrefs.UserPrefRead(_tableName, "LabelFontSize", False)
                If (FontSize.Length = 0) Then FontSize = "9"

                fontStyle = gPrefs.UserPrefRead(_tableName, "LabelFontStyle", False)
                If (fontStyle.Length = 0) Then fontStyle = "0"

                Me.txtLblSample.Font = TranslateFontStyle(UserPref, CSng(FontSize), fontStyle)
                Me.lblPreview.Font = Me.txtLblSample.Font

                UserPref = gPrefs.UserPrefRead(_tableName, "LabelFontColor", False)
                ' The colour is stored as an ARGB integer string. With none saved, the ARGB value
                ' of black is used.
                If (UserPref.Length = 0) Then UserPref = Color.Black.ToArgb.ToString
                Me.txtLblSample.ForeColor = Color.FromArgb(CInt(UserPref))
                Me.lblPreview.ForeColor = Me.txtLblSample.ForeColor

                ' LabelIndex falls back to "1" when it is missing or not numeric, so cboLblNo
                ' starts with a number. LabelStartNo below may replace it, but only with a value
                ' present in the list.
                UserPref = gPrefs.UserPrefRead(_tableName, "LabelIndex", False)
                If UserPref.Length = 0 Then UserPref = "1"
                If (Not IsNumeric(UserPref)) Then UserPref = "1"
                Me.cboLblNo.Text = UserPref

                ' The same "1" fallback keeps the copy count numeric for ValidateLabels.
                UserPref = gPrefs.UserPrefRead(_tableName, "LabelCopyCount", False)
                If (UserPref.Length = 0) Then UserPref = "1"
                If Not IsNumeric(UserPref) Then UserPref = "1"
                Me.txtLblNum.Text = UserPref

                ' now create the items for the field list
                With Me.cboLblFields
                    .Items.Clear()
                    .Sorted = True
                    .Items.Add("")
                    For Each fld As String In _flds
                        ' Every field except the system fields is listed, after an empty first
                        ' entry. Wrapping the name in pipes makes only whole names match: with
                        ' system fields "ID|Created", the field ID is left out but IDX is kept,
                        ' because "|IDX|" does not occur.
                        If (Not _sysFlds.Contains("|" & fld & "|")) Then
                            .Items.Add(fld)
                        End If
                    Next
                End With

                ' fill the label type combo
                With Me.cboLblType
                    .Items.Clear()
                    .Sorted = True
                    .Items.Add("")
                    ' The types come from the fixed _allLabelTypes list. The empty entry added
                    ' above lets the type be cleared, and ValidateLabels rejects an empty type.
                    itms = _allLabelTypes.Split("|")
                    For Each itm As String In itms
                        .Items.Add(itm)
                    Next

                    ' now set the label type
                    UserPref = gPrefs.UserPrefRead(_tableName, "LabelType", False)
                    ' Mailing is the default. A saved type that is no longer in the list is
                    ' ignored, and the combo keeps its text.
                    If (UserPref.Length = 0) Then UserPref = "Mailing"
                    If (UserPref.Length > 0) Then
                        If (.Items.Contains(UserPref)) Then .Text = UserPref
                    End If
                End With

                ' now the label start positions
                With Me.cboLblNo
                    ' FillLabelNumbers runs only while the list holds one item or none, so a list
                    ' that is already filled is not filled again.
                    If Not (.Items.Count > 1) Then
                        Call FillLabelNumbers()
                    End If

                    ' SaveLabelPrintSettings writes cboLblNo.Text under both LabelIndex and
                    ' LabelStartNo, so the two keys normally hold the same value.
                    UserPref = gPrefs.UserPrefRead(_tableName, "LabelStartNo", False)
                    If (UserPref.Length = 0) Then UserPref = "1"

                    If (UserPref.Length > 0) Then
                        If (.Items.Contains(UserPref)) Then .Text = UserPref
                    End If
                End With

                UserPref = gPrefs.UserPrefRead(_tableName, "LabelUseCurrent", False)
                ' LabelUseCurrent is unchecked when missing, while LabelUnique below is checked
                ' when missing.
                Me.chkCurLbl.Checked = (UserPref = "1")

                UserPref = gPrefs.UserPrefRead(_tableName, "LabelUnique", False)
                If UserPref.Length = 0 Then UserPref = "1"
                Me.chkLblUnique.Checked = (UserPref = "1")

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            itms = Nothing
            If (itemList IsNot Nothing) Then
                itemList.Clear()
                itemList = Nothing
            End If
        End Try

    End Sub
    '---------------------------------------------------------------
    Friend Sub SaveLabelPrintSettings()
        Dim textLine As String = ""

        Try
            ' save the label template
            textLine = ReadLabelTemplate()
            textLine = textLine.Replace(vbCrLf, "|")

            gPrefs.UserPrefSave(_tableName, "LabelTemplate", textLine, False)

            gPrefs.UserPrefSave(_tableName, "LabelFontName", Me.txtLblSample.Font.Name, False)
            gPrefs.UserPrefSave(_tableName, "LabelFontSize", Me.txtLblSample.Font.Size.ToString, False)
            gPrefs.UserPrefSave(_tableName, "LabelFontStyle", Me.txtLblSample.Font.Style.ToString, False)
            gPrefs.UserPrefSave(_tableName, "LabelFontColor", Me.txtLblSample.ForeColor.ToArgb.ToString, False)
            ' The same combo text is stored under LabelIndex and LabelStartNo, which setup reads
            ' one after the other.
            gPrefs.UserPrefSave(_tableName, "LabelIndex", Me.cboLblNo.Text, False)
            gPrefs.UserPrefSave(_tableName, "LabelCopyCount", Me.txtLblNum.Text, False)
            gPrefs.UserPrefSave(_tableName, "LabelType", Me.cboLblType.Text, False)
            gPrefs.UserPrefSave(_tableName, "LabelStartNo", Me.cboLblNo.Text, False)

            ' Checkboxes are saved as "0" or "1", and setup treats only "1" as checked.
            textLine = "0"
            If (Me.chkCurLbl.Checked) Then textLine = "1"
            gPrefs.UserPrefSave(_tableName, "LabelUseCurrent", textLine, False)

            textLine = "0"
            If (Me.chkLblUnique.Checked) Then textLine = "1"
            gPrefs.UserPrefSave(_tableName, "LabelUnique", textLine, False)

        Catch ex As Exception
            ' Because this method handles its own errors, a failure here is logged and
            ' SaveSettings still goes on to save the chart and calendar settings.
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
#End Region


End Class
