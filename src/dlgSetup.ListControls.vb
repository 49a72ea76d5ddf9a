' Refreshes the setup dialog's field captions, buttons and drop-downs from parallel arrays of
' field names, visibility flags and labels, and handles the OK and Cancel exits.
' UpdateListBoxControls walks each section's field array and keeps only names found in a
' pipe-delimited list. For each kept name it finds controls by name on that section's panel and
' sets caption, enabled state and colours. It calls SplitMultipleLabels, which may rewrite
' neighbouring entries of the label array in place. OK runs TryOKClick, then ValidateInput, which
' saves General and the table templates through SaveAllSettings once the dialog has loaded; Cancel
' lists tabs whose change flags are set and asks before closing, and both exits set _isClosing
' before DialogResult.
Partial Friend Class dlgSetup
    Inherits baseDlg

    '---------------------------------------------------------------------------------------------------
    ' Members
    '---------------------------------------------------------------------------------------------------


    Private Sub UpdateListBoxControls(Optional tableName As String = "", Optional sectionTag As String = "")
        ' Sections are chosen by tableName: an empty name refreshes the audit, fieldwork and
        ' findings panels together, while the corrective actions panel is refreshed only on an
        ' exact match. Within fieldwork, sectionTag picks the arrays and panels; a tag other than
        ' "Process", "Program", "Risk" or "Control" leaves fieldwork untouched. listFields is
        ' reassigned before each loop that reads it.
        Dim listFields As String = ""
        ' Shared loop counter; every section restarts it at 0, so no value carries from one
        ' section to the next.
        Dim i As Integer = 0

        '---------------------------------------------------------------------------------------------------
        ' Update both the parent panel and the list box control
        '---------------------------------------------------------------------------------------------------
        Try
            ' Or evaluates both comparisons; an exact match on the audit table name or an empty
            ' tableName enters this section.
            If tableName = _auditTblName Or tableName.Length = 0 Then

                ' Do the audit list box controls
                listFields = "|" & _auditListFields & "|"
                ' _auditFields, _auditVisible and _auditLabels are read as parallel arrays sharing
                ' index i, so the latter two need at least as many elements as the first.
                If _auditFields IsNot Nothing Then
                    ' GetUpperBound(0) is the last index, so the loop is inclusive; an array with
                    ' upper bound -1 runs no iterations.
                    For i = 0 To _auditFields.GetUpperBound(0)
                        Dim sFld As String = _auditFields(i)
                        ' Wrapping both the list and the name in pipes makes this a whole-name
                        ' match: with listFields "|Status|Type|", field "Stat" tests for "|Stat|"
                        ' and is skipped, while "Type" is found.
                        If listFields.Contains("|" & sFld & "|") Then
                            ' Controls are found on pnlAudit by name: "lbl" plus the field name
                            ' for the caption, "btn" plus the field name for the button, and the
                            ' bare field name for the drop-down. If the label is missing, the
                            ' button and drop-down for that field are left untouched as well.
                            Dim ctl As Control = pnlAudit.Controls("lbl" & sFld)
                            If ctl IsNot Nothing Then
                                ' Only the exact string "x" enables the field; any other value,
                                ' including "X" or an empty entry, disables the label, button and
                                ' drop-down together.
                                Dim bEnabled As Boolean = _auditVisible(i) = "x"
                                Dim ForeClr As Color = btnAuditColor.ForeColor
                                ' When the whole dialog is disabled the captions turn gray
                                ' whatever the field's own state; otherwise they take the fore
                                ' colour of btnAuditColor.
                                If Not Me.Enabled Then ForeClr = Color.Gray

                                ' Check for multiple labels
                                SplitMultipleLabels(_auditLabels, i)

                                ' Read after SplitMultipleLabels because that call may have
                                ' rewritten this entry, e.g. "Owner / Reviewer" becomes "Owner"
                                ' with "Reviewer" moved into the next entry, which its own
                                ' iteration then shows.
                                ctl.Text = _auditLabels(i)
                                ctl.Enabled = bEnabled
                                ctl.ForeColor = ForeClr
                                Dim btn As Control = pnlAudit.Controls("btn" & sFld)
                                If btn IsNot Nothing Then
                                    btn.Enabled = bEnabled
                                    btn.ForeColor = ForeClr
                                    ' Disabled buttons get a fixed LightGray background; enabled
                                    ' ones copy the back colour of btnAuditColor, so changing that
                                    ' button's colour changes every enabled audit field button on
                                    ' the next refresh.
                                    If bEnabled Then btn.BackColor = btnAuditColor.BackColor Else btn.BackColor = Color.LightGray
                                End If

                                ' Also do the drop-down list control
                                Dim dd As Control = pnlAudit.Controls(sFld)
                                If dd IsNot Nothing Then
                                    dd.Enabled = bEnabled
                                    dd.ForeColor = ForeClr
                                End If
                            End If

                        End If
                    Next
                End If
            End If

            '-----------------------------------------------------------------------------------------------
            ' Do all fields relevant to fieldwork list box controls
            '-----------------------------------------------------------------------------------------------
            If tableName = _fieldWorkTblName Or tableName.Length = 0 Then

                ' This list filters the Process/control and Program loops; the Process/risk and
                ' Risk loops later extend it with their own field lists.
                listFields = "|" & _fieldWorkFldsWP & "|"

                ' Controls and risks may show 1 or 2 fields, but the fields should not be mapped
                '   to each other or they'll get unmapped when user selects another object.
                '---------------------------------------------------------------------------------------------------
                ' Process / control
                '---------------------------------------------------------------------------------------------------
                If sectionTag = "Process" Then
                    ' The "Process" tag is handled twice: here on pnlFieldwork with fieldwork
                    ' colours and the work-paper list alone, and again below on pnlProcessAudit
                    ' with risk colours and a wider list. Both passes call SplitMultipleLabels on
                    ' _PALabelsProcess, so the second pass sees labels already split by the first.
                    If _PAFieldsProcess IsNot Nothing Then
                        For i = 0 To _PAFieldsProcess.GetUpperBound(0)
                            Dim sFld As String = _PAFieldsProcess(i)
                            If listFields.Contains("|" & sFld & "|") Then
                                Dim ctl As Control = pnlFieldwork.Controls("lbl" & sFld)
                                If ctl IsNot Nothing Then
                                    ' Visibility and labels come from _PAVisibleProcess and
                                    ' _PALabelsProcess, indexed in step with _PAFieldsProcess.
                                    Dim bEnabled As Boolean = _PAVisibleProcess(i) = "x"
                                    Dim cForeClr As Color = btnFieldworkColor.ForeColor
                                    If Not Me.Enabled Then cForeClr = Color.Gray

                                    ' Check for multiple labels
                                    SplitMultipleLabels(_PALabelsProcess, i)

                                    ctl.Text = _PALabelsProcess(i)
                                    ctl.Enabled = bEnabled
                                    ctl.ForeColor = cForeClr
                                    Dim btn As Control = pnlFieldwork.Controls("btn" & sFld)
                                    If btn IsNot Nothing Then
                                        btn.Enabled = bEnabled
                                        btn.ForeColor = cForeClr
                                        If bEnabled Then btn.BackColor = btnFieldworkColor.BackColor Else btn.BackColor = Color.LightGray
                                    End If

                                    ' Also do the drop-down list control
                                    Dim dd As Control = pnlFieldwork.Controls(sFld)
                                    If dd IsNot Nothing Then
                                        dd.Enabled = bEnabled
                                        dd.ForeColor = cForeClr
                                    End If
                                End If

                            End If
                        Next
                    End If

                End If
                '---------------------------------------------------------------------------------------------------
                ' Program / risk
                '---------------------------------------------------------------------------------------------------
                If sectionTag = "Program" Then
                    ' These flags record whether Fieldwork_Group and Fieldwork_Category were found
                    ' disabled; they stay False if the field is not in the list or has no label
                    ' control.
                    Dim bSetStandardLibraryHiddenFields As Boolean = False
                    Dim bSetStandardLibraryHiddenFields2 As Boolean = False

                    ' Same value as set above, reassigned so this block does not depend on the
                    ' Process blocks before it.
                    listFields = "|" & _fieldWorkFldsWP & "|"
                    If _fieldworkFieldsProgram IsNot Nothing Then
                        For i = 0 To _fieldworkFieldsProgram.GetUpperBound(0)
                            Dim sFld As String = _fieldworkFieldsProgram(i)
                            If listFields.Contains("|" & sFld & "|") Then
                                Dim ctl As Control = pnlFieldwork.Controls("lbl" & sFld)
                                If ctl IsNot Nothing Then
                                    Dim bEnabled As Boolean = _fieldworkVisibleProgram(i) = "x"
                                    Dim cForeClr As Color = btnFieldworkColor.ForeColor
                                    If Not Me.Enabled Then cForeClr = Color.Gray

                                    ' Check for multiple labels
                                    SplitMultipleLabels(_fieldworkLabelsProgram, i)

                                    ctl.Text = _fieldworkLabelsProgram(i)
                                    ctl.Enabled = bEnabled
                                    ctl.ForeColor = cForeClr
                                    Dim btn As Control = pnlFieldwork.Controls("btn" & sFld)
                                    If btn IsNot Nothing Then
                                        btn.Enabled = bEnabled
                                        btn.ForeColor = cForeClr
                                        If bEnabled Then btn.BackColor = btnFieldworkColor.BackColor Else btn.BackColor = Color.LightGray
                                    End If

                                    ' Also do the drop-down list control
                                    Dim dd As Control = pnlFieldwork.Controls(sFld)
                                    If dd IsNot Nothing Then
                                        dd.Enabled = bEnabled
                                        dd.ForeColor = cForeClr
                                    End If

                                    ' Only fields whose label control exists reach this check, so
                                    ' a disabled Group or Category with no label does not mark it
                                    ' hidden.
                                    If sFld = "Fieldwork_Group" Then
                                        bSetStandardLibraryHiddenFields = Not (bEnabled)
                                    ElseIf sFld = "Fieldwork_Category" Then
                                        bSetStandardLibraryHiddenFields2 = Not (bEnabled)
                                    End If
                                End If


                            End If
                        Next
                        Dim sField As String = ""
                        If bSetStandardLibraryHiddenFields Then sField = "Group"

                        If bSetStandardLibraryHiddenFields2 Then
                            If sField.Length > 0 Then sField &= "|Category" Else sField = "Category"
                        End If
                        ' Saved only when the Program form has these fields. The result is
                        ' "Group", "Category", "Group|Category", or an empty string when neither
                        ' field is disabled.
                        If _fieldworkFieldsProgram.Contains("Fieldwork_Group") OrElse _fieldworkFieldsProgram.Contains("Fieldwork_Category") Then gBase.SaveSystemSetting("StandardLibraryHiddenFields", sField, False, "", False)
                    End If
                End If
                '---------------------------------------------------------------------------------------------------
                ' Process / risk
                '---------------------------------------------------------------------------------------------------
                If sectionTag = "Process" Then

                    ' The filter adds _PAFldsProcess, so process fields outside the work-paper
                    ' list can still be shown here; work-paper "A|B" and process "C" give
                    ' "|A|B|C|", matching A, B and C.
                    listFields = "|" & _fieldWorkFldsWP & "|" & _PAFldsProcess & "|"
                    If _PAFieldsProcess IsNot Nothing Then
                        For i = 0 To _PAFieldsProcess.GetUpperBound(0)
                            Dim sFld As String = _PAFieldsProcess(i)
                            If listFields.Contains("|" & sFld & "|") Then
                                ' Same naming scheme as above but looked up on pnlProcessAudit, so
                                ' a field name present on both panels is updated separately on
                                ' each.
                                Dim ctl As Control = pnlProcessAudit.Controls("lbl" & sFld)
                                If ctl IsNot Nothing Then
                                    Dim bEnabled As Boolean = _PAVisibleProcess(i) = "x"
                                    ' Process captions on pnlProcessAudit use the btnRiskColor
                                    ' colours, not the fieldwork ones.
                                    Dim rForeClr As Color = btnRiskColor.ForeColor
                                    If Not Me.Enabled Then rForeClr = Color.Gray

                                    ' Check for multiple labels
                                    SplitMultipleLabels(_PALabelsProcess, i)

                                    ctl.Text = _PALabelsProcess(i)
                                    ctl.Enabled = bEnabled
                                    ctl.ForeColor = rForeClr
                                    Dim btn As Control = pnlProcessAudit.Controls("btn" & sFld)
                                    If btn IsNot Nothing Then
                                        btn.Enabled = bEnabled
                                        btn.ForeColor = rForeClr
                                        If bEnabled Then btn.BackColor = btnRiskColor.BackColor Else btn.BackColor = Color.LightGray
                                    End If

                                    ' Also do the drop-down list control
                                    Dim dd As Control = pnlProcessAudit.Controls(sFld)
                                    If dd IsNot Nothing Then
                                        dd.Enabled = bEnabled
                                        dd.ForeColor = rForeClr
                                    End If
                                End If

                            End If
                        Next
                    End If

                End If
                '---------------------------------------------------------------------------------------------------
                ' Risk
                '---------------------------------------------------------------------------------------------------
                If sectionTag = "Risk" Then

                    ' Risk fields are filtered by the work-paper list plus _PAFldsRisk and drawn
                    ' on pnlProcessAudit, the same panel as the Process/risk pass, with
                    ' _PAVisibleRisk and _PALabelsRisk indexed by position in _PAFieldsRisk.
                    listFields = "|" & _fieldWorkFldsWP & "|" & _PAFldsRisk & "|"
                    If _PAFieldsRisk IsNot Nothing Then
                        For i = 0 To _PAFieldsRisk.GetUpperBound(0)
                            Dim sFld As String = _PAFieldsRisk(i)
                            If listFields.Contains("|" & sFld & "|") Then
                                Dim ctl As Control = pnlProcessAudit.Controls("lbl" & sFld)
                                If ctl IsNot Nothing Then
                                    Dim bEnabled As Boolean = _PAVisibleRisk(i) = "x"
                                    Dim rForeClr As Color = btnRiskColor.ForeColor
                                    If Not Me.Enabled Then rForeClr = Color.Gray

                                    ' Check for multiple labels
                                    SplitMultipleLabels(_PALabelsRisk, i)

                                    ctl.Text = _PALabelsRisk(i)
                                    ctl.Enabled = bEnabled
                                    ctl.ForeColor = rForeClr
                                    Dim btn As Control = pnlProcessAudit.Controls("btn" & sFld)
                                    If btn IsNot Nothing Then
                                        btn.Enabled = bEnabled
                                        btn.ForeColor = rForeClr
                                        If bEnabled Then btn.BackColor = btnRiskColor.BackColor Else btn.BackColor = Color.LightGray
                                    End If

                                    ' Also do the drop-down list control
                                    Dim dd As Control = pnlProcessAudit.Controls(sFld)
                                    If dd IsNot Nothing Then
                                        dd.Enabled = bEnabled
                                        dd.ForeColor = rForeClr
                                    End If
                                End If

                            End If
                        Next
                    End If

                End If
                '---------------------------------------------------------------------------------------------------
                ' Control
                '---------------------------------------------------------------------------------------------------
                If sectionTag = "Control" Then
                    ' Control fields are filtered by _PAFldsControl and coloured with
                    ' btnFieldworkColor.
                    listFields = "|" & _PAFldsControl & "|"
                    If _PAFieldsControl IsNot Nothing Then
                        For i = 0 To _PAFieldsControl.GetUpperBound(0)
                            Dim sFld As String = _PAFieldsControl(i)
                            If listFields.Contains("|" & sFld & "|") Then
                                ' Control fields live on their own panel, pnlControls, and use
                                ' _PAVisibleControl and _PALabelsControl indexed in step with
                                ' _PAFieldsControl.
                                Dim ctl As Control = pnlControls.Controls("lbl" & sFld)
                                If ctl IsNot Nothing Then
                                    Dim bEnabled As Boolean = _PAVisibleControl(i) = "x"
                                    ' Starting from Gray and switching to the fieldwork colour
                                    ' when the dialog is enabled gives the same result as the
                                    ' other sections' pattern of starting from the button colour.
                                    Dim rForeClr As Color = Color.Gray
                                    If Me.Enabled Then rForeClr = btnFieldworkColor.ForeColor

                                    ' Check for multiple labels
                                    SplitMultipleLabels(_PALabelsControl, i)

                                    ctl.Text = _PALabelsControl(i)
                                    ctl.Enabled = bEnabled
                                    ctl.ForeColor = rForeClr
                                    Dim btn As Control = pnlControls.Controls("btn" & sFld)
                                    If btn IsNot Nothing Then
                                        btn.Enabled = bEnabled
                                        btn.ForeColor = rForeClr
                                        If bEnabled Then btn.BackColor = btnFieldworkColor.BackColor Else btn.BackColor = Color.LightGray
                                    End If

                                    ' Also do the drop-down list control
                                    Dim dd As Control = pnlControls.Controls(sFld)
                                    If dd IsNot Nothing Then
                                        dd.Enabled = bEnabled
                                        dd.ForeColor = rForeClr
                                    End If
                                End If

                            End If
                        Next
                    End If

                End If

            End If

            ' ---------------------------------------------------------------------------
            ' Do all fields relevant  to list box controls
            '-----------------------------------------------------------------------------------------------
            If tableName = _findingsTblName Or tableName.Length = 0 Then

                ' Findings use _findingsListFields as their only filter, with _findingVisible and
                ' _findingLabels indexed in step with _findingFields.
                listFields = "|" & _findingsListFields & "|"
                If _findingFields IsNot Nothing Then

                    For i = 0 To _findingFields.GetUpperBound(0)
                        Dim sFld As String = _findingFields(i)
                        If listFields.Contains("|" & sFld & "|") Then
                            Dim ctl As Control = pnlFindings.Controls("lbl" & sFld)
                            If ctl IsNot Nothing Then
                                Dim bEnabled As Boolean = _findingVisible(i) = "x"
                                Dim findingForeClr As Color = btnFindingsColor.ForeColor
                                If Not Me.Enabled Then findingForeClr = Color.Gray

                                ' Check for multiple labels
                                SplitMultipleLabels(_findingLabels, i)

                                ctl.Text = _findingLabels(i)
                                ctl.Enabled = bEnabled
                                ctl.ForeColor = findingForeClr
                                Dim btn As Control = pnlFindings.Controls("btn" & sFld)
                                If btn IsNot Nothing Then
                                    btn.Enabled = bEnabled
                                    btn.ForeColor = findingForeClr
                                    If bEnabled Then btn.BackColor = btnFindingsColor.BackColor Else btn.BackColor = Color.LightGray
                                End If

                                ' Also do the drop-down list control
                                Dim dd As Control = pnlFindings.Controls(sFld)
                                ' Only Enabled changes on the findings drop-down; its fore colour
                                ' is left as it was, unlike the audit and fieldwork sections.
                                If dd IsNot Nothing Then
                                    dd.Enabled = bEnabled
                                End If
                            End If
                        End If
                    Next

                End If
            End If

            ' ---------------------------------------------------------------------------
            ' Do all corrective actions fields relevant  to list box controls
            '-----------------------------------------------------------------------------------------------
            If tableName = _CorrectiveActionsTblName Then
                ' The condition above has no empty-name alternative, so a call without tableName
                ' refreshes every other section but never this one.
                Dim caListFields As String = ""
                Dim caBtnForeClr As Color

                caListFields = "|" & _CorrectiveActionsListFields & "|"
                If _actionPlanFields IsNot Nothing Then
                    For i = 0 To _actionPlanFields.GetUpperBound(0)
                        Dim sFld As String = _actionPlanFields(i)
                        If caListFields.Contains("|" & sFld & "|") Then
                            Dim ctl As Control = pnlCorrectiveActions.Controls("lbl" & sFld)
                            If ctl IsNot Nothing Then
                                Dim bEnabled As Boolean = _actionPlanVisible(i) = "x"
                                ' Caption and button colours here come from btnActionPlan.
                                caBtnForeClr = btnActionPlan.ForeColor
                                If Not Me.Enabled Then caBtnForeClr = Color.Gray

                                ' Check for multiple labels
                                SplitMultipleLabels(_actionPlanLabels, i)

                                ctl.Text = _actionPlanLabels(i)
                                ctl.Enabled = bEnabled
                                ctl.ForeColor = caBtnForeClr
                                Dim btn As Control = pnlCorrectiveActions.Controls("btn" & sFld)
                                If btn IsNot Nothing Then
                                    btn.Enabled = bEnabled
                                    btn.ForeColor = caBtnForeClr
                                    If bEnabled Then btn.BackColor = btnActionPlan.BackColor Else btn.BackColor = Color.LightGray
                                End If

                                ' Also do the drop-down list control
                                Dim dd As Control = pnlCorrectiveActions.Controls(sFld)
                                ' As with findings, the drop-down only has Enabled set.
                                If dd IsNot Nothing Then dd.Enabled = bEnabled
                            End If
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ' Any exception ends the whole refresh, so sections after the failing one keep their
            ' previous state; it is logged with True, while SplitMultipleLabels logs with False.
            Call gLogs.WriteToLog(ex, True, "")

        End Try

    End Sub

    ''' <summary>
    ''' Splits a combined caption "First / Second" across two adjacent entries of lblArray in place,
    ''' so the caller's field array keeps the split labels for later reads and later refreshes. Only
    ''' the first " / " counts: "A / B / C" becomes "A" and "B / C". An exception is logged and
    ''' leaves the array with whatever changes were made before it.
    ''' </summary>
    Private Sub SplitMultipleLabels(ByRef lblArray() As String, idx As Integer)
        Try
            ' A forward split needs a next entry, so the last index never splits forward.
            If idx < lblArray.GetUpperBound(0) Then
                ' The next entry is overwritten only when it is empty or a copy of this one, so a
                ' distinct label already there is kept: ["Owner / Reviewer", ""] at index 0 gives
                ' ["Owner", "Reviewer"], while ["Owner / Reviewer", "Approver"] is left alone.
                If lblArray(idx).Contains(" / ") And (lblArray(idx + 1).Length = 0 Or lblArray(idx) = lblArray(idx + 1)) Then
                    Dim sOldLabel As String = lblArray(idx)
                    ' Text before the separator, trimmed; the +3 below skips the three characters
                    ' of " / " to take the text after it.
                    Dim sNewLabel As String = sOldLabel.Substring(0, sOldLabel.IndexOf(" / ")).Trim

                    lblArray(idx) = sNewLabel
                    lblArray(idx + 1) = sOldLabel.Substring(sOldLabel.IndexOf(" / ") + 3).Trim
                End If
            End If

            ' Check for blank label
            If lblArray(idx).Length = 0 AndAlso idx > 0 Then
                ' Backward split: an empty entry takes the second half of the previous entry when
                ' that one still holds " / ". For example, ["Owner / Reviewer", ""] at index 1
                ' also gives ["Owner", "Reviewer"]. Index 0 has no previous entry and is skipped.
                If lblArray(idx - 1).Length > 0 Then
                    If lblArray(idx - 1).Contains(" / ") Then
                        Dim sOldLabel As String = lblArray(idx - 1)
                        Dim sNewLabel As String = sOldLabel.Substring(0, sOldLabel.IndexOf(" / ")).Trim

                        lblArray(idx - 1) = sNewLabel
                        lblArray(idx) = sOldLabel.Substring(sOldLabel.IndexOf(" / ") + 3).Trim
                    End If
                End If
            End If
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to TryOKClick, which closes the dialog only when ValidateInput returns True.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Call TryOKClick()
    End Sub

    ''' <summary>
    ''' Setting DialogResult to Cancel closes a dialog shown with ShowDialog; answering No to the
    ''' prompt leaves it open with all edits intact.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Dim bCancel As Boolean = True
        Dim sUnsavedTabs As String = ""
        Try
            ' Did the user change anything?
            If _generalChanged Then sUnsavedTabs = "General Settings" & vbCrLf
            ' Each set change flag appends its tab name on its own line, and the last entry has no
            ' trailing line break; e.g. audit and findings changed gives "Audit Drop-Down Lists"
            ' and "Findings Lists" on two lines.
            If _auditChanged Then sUnsavedTabs &= "Audit Drop-Down Lists" & vbCrLf
            If _fieldworkChanged Then sUnsavedTabs &= "Fieldwork Drop-Down Lists" & vbCrLf
            If _findingsChanged Then sUnsavedTabs &= "Findings Lists" & vbCrLf
            If _CorrectiveActionsChanged Then sUnsavedTabs &= "Corrective Actions Lists"

            ' With no change flag set, the dialog closes without a prompt.
            If sUnsavedTabs.Length > 0 Then
                Dim usertext As String = "There are unsaved changes for: " & vbCrLf & vbCrLf & sUnsavedTabs & vbCrLf

                If MessageBox.Show(usertext & "Do you want to close the Setup Wizard without saving these changes?", _
                                   "Close?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then bCancel = False

            Else
                ' No changes
                bCancel = True
            End If

            ' _isClosing is set before DialogResult so it is already True when closing begins.
            If bCancel Then
                _isClosing = True
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saving and closing happen only on success; a False from ValidateInput leaves the dialog
    ''' open, and an exception is logged with the True flag.
    ''' </summary>
    Private Sub TryOKClick()
        Try
            If ValidateInput() Then
                _isClosing = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------
    ' Purpose	    : Save all changes made from General Information through to table templates
    '					of database
    ' Inputs	    : None
    ' Returns	    : True - success; False - save failed (error msgs shown)
    '---------------------------------------------------------------------------------------------------
    Private Function SaveAllSettings() As Boolean
        ' The result is General's save result, turned False by the first failing table. For
        ' example, General True then tables A and B with A failing gives False, and B is never
        ' saved. If General fails but every table saves, all tables are still saved and the result
        ' is still False.
        Dim bChangesMade As Boolean = False
        Dim i As Integer = 0

        Try
            ' General is always saved first and its result is kept. The table templates
            ' follow in _listTables order.
            bChangesMade = SaveSettings("General")

            ' Loop through table template array list elements
            ' Stop at the first one that failed
            For i = 0 To _listTables.Count - 1
                If Not SaveSettings(_listTables(i)) Then
                    bChangesMade = False
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' The exception is not logged here and shows only as a False result.
            bChangesMade = False

        End Try
        Return bChangesMade

    End Function

    ''' <summary>
    ''' Before _isLoaded is set nothing is saved and the input counts as valid, so OK can close the
    ''' dialog at once. Exceptions are logged through WriteErrorLog and count as invalid.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim bIsValid As Boolean = False
        Dim sMsg As String = ""

        Try
            If _isLoaded Then
                bIsValid = SaveAllSettings()
            Else
                bIsValid = True
            End If

        Catch ex As Exception
            bIsValid = False
            gLogs.WriteErrorLog("ValidateInput" & vbNewLine & ex.Message, ex.ToString, False)

        End Try

        Return bIsValid

    End Function

End Class
