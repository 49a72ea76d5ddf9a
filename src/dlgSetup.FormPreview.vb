' Lets the user pick a form in cboFormName, shows help text for it, preview it, and edit the value
' lists and field settings behind it. TableBySelectedForm turns the combo caption into a table
' name and a workpaper type. ShowHelpText and PreviewForm both use that pair. ReadCustomSettings
' and FieldOptionsUpdated fill the same shared per-table arrays of field names, labels and
' visibility flags from pipe-delimited strings, and both then call UpdateListBoxControls. The
' add-item handlers take the list box and label names from the clicked button's name, add any new
' value the user types, set a per-section changed flag and call EnableDisableButtons. The save
' handlers call SaveSettings and disable their save button only when it returns True.
Imports System.Data.OleDb
Imports DataReports
Imports System.Data.SQLite

Partial Friend Class dlgSetup
    Inherits baseDlg

    '-- added 4/24/2018
    Private Sub FieldOptionsUpdated(ByVal settingsWereUpdated As Boolean, ByVal tableName As String, ByVal sectionTag As String, ByVal fldNames As String, ByVal customLabels As String, ByVal customVisible As String)
        ' Takes the result of a field-options edit as three pipe-delimited strings (names, labels,
        ' visibility) that line up index by index. Nothing happens unless settingsWereUpdated is
        ' True. tableName picks which set of shared arrays is replaced, and for the fieldwork
        ' table sectionTag picks the section. Any exception is logged, not passed to the caller.
        Dim I As Integer = 0
        Try
            If (settingsWereUpdated) Then
                Select Case tableName
                    Case _auditTblName
                        ' Splitting on the pipe always gives at least one element, so an empty
                        ' fldNames becomes a one-item array holding an empty string.
                        _auditFields = fldNames.Split("|")
                        _auditLabels = customLabels.Split("|")
                        _auditVisible = customVisible.Split("|")

                        'Update Category lists in the workspace, if needed
                        Dim settingName As String = ""
                        ' The loop runs over _auditFields and reads _auditLabels at the same
                        ' index, so the labels string needs at least as many entries. For example,
                        ' names "Audit_Title|Primary_Category" with labels "Title|Division" set
                        ' gApp.OrgPrimaryCategory to "Division" on the second pass. With fewer
                        ' labels the index throws, the catch logs it and the remaining entries are
                        ' not processed.
                        For I = 0 To _auditFields.GetUpperBound(0)
                            Dim lblText As String = _auditLabels(I)
                            Dim fldName As String = _auditFields(I)
                            ' Only the three category fields do anything here: each copies its
                            ' custom label into the matching gApp property and names the custom
                            ' setting to persist.
                            Select Case fldName
                                Case "Primary_Category"
                                    settingName = "Audit: Primary Category Name"
                                    gApp.OrgPrimaryCategory = lblText
                                Case "Secondary_Category"
                                    settingName = "Audit: Secondary Category Name"
                                    gApp.OrgSecondaryCategory = lblText
                                Case "Additional_Category"
                                    settingName = "Audit: Additional Category Name"
                                    gApp.OrgAdditionalCategory = lblText
                                Case Else
                                    ' Blanking both values for every other field makes the save
                                    ' check below skip it.
                                    lblText = ""
                                    settingName = ""
                            End Select

                            ' An empty label for a category still reaches its gApp property above
                            ' but is not written as a custom setting.
                            If lblText.Length > 0 And settingName.Length > 0 Then
                                ' A failed save is logged with the setting name and value, and the
                                ' loop goes on to the next field.
                                If Not gBase.SysSaveCustomSetting(settingName, "<Custom Setting>", "<No Field>", lblText, Nothing) Then
                                    gLogs.WriteErrorLog("Error saving Custom Setting " & settingName & " Field Value " & lblText & ".", "Unknown Error in gBase.SysSaveCustomSetting()", True)
                                End If
                            End If
                        Next
                    ' Fieldwork arrays are kept per section. A sectionTag other than Process,
                    ' Program, Risk or Control changes no array, but the list boxes are still
                    ' refreshed below.
                    Case _fieldWorkTblName
                        Select Case sectionTag
                            Case "Process"
                                _PAFieldsProcess = fldNames.Split("|")
                                _PALabelsProcess = customLabels.Split("|")
                                _PAVisibleProcess = customVisible.Split("|")
                            Case "Program"
                                _fieldworkFieldsProgram = fldNames.Split("|")
                                _fieldworkLabelsProgram = customLabels.Split("|")
                                _fieldworkVisibleProgram = customVisible.Split("|")
                            Case "Risk"
                                _PAFieldsRisk = fldNames.Split("|")
                                _PALabelsRisk = customLabels.Split("|")
                                _PAVisibleRisk = customVisible.Split("|")
                            Case "Control"
                                _PAFieldsControl = fldNames.Split("|")
                                _PALabelsControl = customLabels.Split("|")
                                _PAVisibleControl = customVisible.Split("|")
                        End Select
                    Case _findingsTblName
                        _findingFields = fldNames.Split("|")
                        _findingLabels = customLabels.Split("|")
                        _findingVisible = customVisible.Split("|")
                    Case _CorrectiveActionsTblName
                        _actionPlanFields = fldNames.Split("|")
                        _actionPlanLabels = customLabels.Split("|")
                        _actionPlanVisible = customVisible.Split("|")
                    Case _imagesTblName
                        _imagesFields = fldNames.Split("|")
                        _imagesLabels = customLabels.Split("|")
                        _imagesVisible = customVisible.Split("|")
                    ' Unmatched table names change no arrays but still reach
                    ' UpdateListBoxControls.
                    Case Else
                End Select
                'Update the FrontEnd listboxes (if we are working with the current table, which due "If" statement above only happens if the settings are updated)
                UpdateListBoxControls(tableName, sectionTag)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Previews whichever form is currently selected in cboFormName.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        PreviewForm()
    End Sub
    ''' <summary>
    ''' Resolves the selected form to a table and asks gBase.ReferenceToTableObject for its table
    ''' object. It calls InitializeDesign before ViewRecord so the object can show its form. If the
    ''' reference comes back Nothing, there is silently no preview.
    ''' </summary>
    Private Sub PreviewForm()
        Dim canClose As Boolean = False
        Dim tblName As String = ""
        Dim workpaperType As String = ""

        tblName = TableBySelectedForm(workpaperType)
        Try
            Select Case tblName 'table specific actions
                Case _auditTblName
                    Dim objAudit As objAuditActivity = CType(gBase.ReferenceToTableObject(canClose, tblName), objAuditActivity)
                    If objAudit IsNot Nothing Then
                        objAudit.InitializeDesign()
                        objAudit.ViewRecord("", Nothing)
                    End If
                Case _fieldWorkTblName
                    Dim objFieldwork As objFieldwork = CType(gBase.ReferenceToTableObject(canClose, tblName), objFieldwork)
                    If objFieldwork IsNot Nothing Then
                        objFieldwork.InitializeDesign()
                        ' Fieldwork forms differ by Workpaper_Type, so a new record is created and
                        ' given the type from the combo before viewing. For example, "Risk Form"
                        ' gives "Risk" and the Programs caption gives "Program".
                        Dim dr As DataRow = objFieldwork.CreateNewRecord(True, False)
                        dr("Workpaper_Type") = workpaperType
                        objFieldwork.ViewRecord("", dr)
                    End If
                Case _findingsTblName
                    Dim objFindings As objFindings = CType(gBase.ReferenceToTableObject(canClose, tblName), objFindings)
                    If objFindings IsNot Nothing Then
                        objFindings.InitializeDesign()
                        objFindings.ViewRecord("", Nothing)
                    End If
                Case _CorrectiveActionsTblName
                    Dim objCorrectiveActions As objCorrectiveActions = CType(gBase.ReferenceToTableObject(canClose, tblName), objCorrectiveActions)
                    If objCorrectiveActions IsNot Nothing Then
                        objCorrectiveActions.InitializeDesign()
                        objCorrectiveActions.ViewRecord("", Nothing)
                    End If

                Case _imagesTblName
                    Dim objImages As objImages = CType(gBase.ReferenceToTableObject(canClose, tblName), objImages)
                    If objImages IsNot Nothing Then
                        objImages.InitializeDesign()
                        objImages.ViewRecord("", Nothing)
                    End If
                ' Any other table name previews nothing.
                Case Else
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub

    ''' <summary>
    ''' Errors raised while refreshing the help text and settings are skipped, so closing the
    ''' drop-down never raises to the user.
    ''' </summary>
    Private Sub cboFormName_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormName.DropDownClosed
        On Error Resume Next
        ShowHelpText()
    End Sub
    ''' <summary>
    ''' Refreshes the title and help labels for the selected form, then reloads that form's settings
    ''' and editor. Under On Error Resume Next a failing statement is skipped and the next one still
    ''' runs.
    ''' </summary>
    Private Sub ShowHelpText()
        On Error Resume Next
        Dim tblName As String = ""
        Dim workpaperType As String = ""
        Dim msg As String = ""
        Dim partMsg As String = ""

        ' This must run before the title is set, because a blank combo is rewritten to "Audit
        ' Activity Form" inside TableBySelectedForm and the title reads the updated text.
        tblName = TableBySelectedForm(workpaperType)

        lblFormTitle.Text = "About " & cboFormName.Text

        'Write the Help text
        Select Case tblName
            Case _auditTblName
                msg = "There are three fields on the Audit Activity Form that display your Organization Structure" & vbCrLf & vbCrLf & _
                        "Primary Category (required), Secondary Category (required) And Additional Category (Not required)."
            Case _findingsTblName
                msg = "The Findings records are displayed on the second tab under each Audit."
            Case _CorrectiveActionsTblName
                msg = "Corrective Actions are found on the bottom of each Findings record."
            Case _imagesTblName
                msg = "The Images are displayed on the third tab under each Audit."
            ' TableBySelectedForm sends every unrecognised caption to the fieldwork table, so this
            ' branch holds the fieldwork text.
            Case Else
                'fieldwork table
                msg = "The '" & workpaperType & "' Form will display on the 'Fieldwork' tab under each AuditCUSTOMTEXT"
                Select Case workpaperType
                    Case "Process"
                        partMsg = "." & vbCrLf & "Add more information about the Process form here."
                    Case "Risk"
                        partMsg = "." & vbCrLf & "Add more information about the Risk form here."
                    Case "Control"
                        partMsg = "." & vbCrLf & "Add more information about the Control form here."
                End Select
                ' For "Risk", the text becomes "...under each Audit." followed by a line break and
                ' the Risk sentence.
                msg = msg.Replace("CUSTOMTEXT", partMsg)
        End Select


        lblFormHelp.Text = msg

        '--show settings for the form -- added 4/24/2018
        ReadCustomSettings(tblName, workpaperType) 'this should cause the list box values to be populated
        ' This runs after ReadCustomSettings, so the editor gets the same table and workpaper type
        ' whose arrays were just reloaded.
        LoadFormEditor(tblName, workpaperType)
    End Sub
    ''' <summary>
    ''' Maps the combo caption to a table name and returns the workpaper type through the ByRef
    ''' argument. Five captions are matched exactly; every other caption is treated as a fieldwork
    ''' form. If an exception is logged, the result is an empty string and workpaperType is left as
    ''' the caller passed it.
    ''' </summary>
    Private Function TableBySelectedForm(ByRef workpaperType As String) As String
        Dim result As String = ""
        Dim form As String = cboFormName.Text
        Dim tblName As String = ""
        Dim wpt As String = ""
        Try
            Select Case form
                ' A blank selection defaults to the audit form and writes that caption back into
                ' the combo.
                Case "Audit Activity Form", ""
                    tblName = _auditTblName
                    cboFormName.Text = "Audit Activity Form"
                Case "Programs, Checklists & Workpapers"
                    tblName = _fieldWorkTblName
                    ' The programs caption does not end in "Form", so its type is fixed here
                    ' instead of being derived.
                    wpt = "Program"
                Case "Findings Form"
                    tblName = _findingsTblName
                Case "Corrective Actions Form"
                    tblName = _CorrectiveActionsTblName
                Case "Image Form"
                    tblName = _imagesTblName
                Case Else
                    'might be a fieldwork form
                    tblName = _fieldWorkTblName
                    ' Every "Form" in the caption is removed and the rest trimmed, so "Control
                    ' Form" gives "Control". A caption with no "Form" passes through trimmed, for
                    ' example "Other" stays "Other".
                    wpt = form.Replace("Form", "").Trim 'let it select any workpaper_type as long as it ends in "Form"
            End Select
            ' Both outputs are assigned only after the Select finishes, so a logged exception
            ' leaves them unset.
            result = tblName
            workpaperType = wpt
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Loads the table object, prepares it, and copies its _fldNames, _fldLabels and _fldVisible
    ''' strings into the shared arrays for that table (and for fieldwork, that section). It then
    ''' releases the object through gApp.CloseAppObject. The split must happen before the close,
    ''' since the strings are read from the object.
    ''' </summary>
    Private Sub ReadCustomSettings(tableName As String, Optional sectionTag As String = "")
        Dim canClose As Boolean = False
        Try
            Select Case tableName
                Case _auditTblName
                    Dim objAuditActivity As objAuditActivity = CType(gBase.ReferenceToTableObject(canClose, tableName), objAuditActivity)
                    If objAuditActivity IsNot Nothing Then
                        objAuditActivity.InitializeDesign()

                        _auditFields = objAuditActivity._fldNames.Split("|")
                        _auditLabels = objAuditActivity._fldLabels.Split("|")
                        _auditVisible = objAuditActivity._fldVisible.Split("|")

                        gApp.CloseAppObject(tableName)
                    End If
                Case _fieldWorkTblName
                    Dim objFieldwork As objFieldwork = CType(gBase.ReferenceToTableObject(canClose, tableName), objFieldwork)
                    If objFieldwork IsNot Nothing Then
                        ' Fieldwork applies the section tag through ChangeUIFormatByWPType instead
                        ' of InitializeDesign, before its three strings are read.
                        objFieldwork.ChangeUIFormatByWPType(sectionTag, False)

                        ' An unmatched sectionTag copies nothing, but the fieldwork object is
                        ' still closed below.
                        Select Case sectionTag 'ENH-1000 - Added more programs to the list box making.
                            Case "Process"
                                _PAFieldsProcess = objFieldwork._fldNames.Split("|")
                                _PALabelsProcess = objFieldwork._fldLabels.Split("|")
                                _PAVisibleProcess = objFieldwork._fldVisible.Split("|")
                            Case "Program"
                                _fieldworkFieldsProgram = objFieldwork._fldNames.Split("|")
                                _fieldworkLabelsProgram = objFieldwork._fldLabels.Split("|")
                                _fieldworkVisibleProgram = objFieldwork._fldVisible.Split("|")
                            Case "Risk"
                                _PAFieldsRisk = objFieldwork._fldNames.Split("|")
                                _PALabelsRisk = objFieldwork._fldLabels.Split("|")
                                _PAVisibleRisk = objFieldwork._fldVisible.Split("|")
                            Case "Control"
                                _PAFieldsControl = objFieldwork._fldNames.Split("|")
                                _PALabelsControl = objFieldwork._fldLabels.Split("|")
                                _PAVisibleControl = objFieldwork._fldVisible.Split("|")
                        End Select

                        gApp.CloseAppObject(tableName)
                    End If

                Case _findingsTblName
                    Dim objFindings As objFindings = CType(gBase.ReferenceToTableObject(canClose, tableName), objFindings)
                    If objFindings IsNot Nothing Then
                        objFindings.InitializeDesign()

                        _findingFields = objFindings._fldNames.Split("|")
                        _findingLabels = objFindings._fldLabels.Split("|")
                        _findingVisible = objFindings._fldVisible.Split("|")

                        gApp.CloseAppObject(tableName)
                    End If
                Case _CorrectiveActionsTblName
                    Dim objCorrectiveActions As objCorrectiveActions = CType(gBase.ReferenceToTableObject(canClose, tableName), objCorrectiveActions)
                    If objCorrectiveActions IsNot Nothing Then
                        objCorrectiveActions.InitializeDesign()

                        _actionPlanFields = objCorrectiveActions._fldNames.Split("|")
                        _actionPlanLabels = objCorrectiveActions._fldLabels.Split("|")
                        _actionPlanVisible = objCorrectiveActions._fldVisible.Split("|")

                        gApp.CloseAppObject(tableName)
                    End If
                Case _imagesTblName
                    Dim objImages As objImages = CType(gBase.ReferenceToTableObject(canClose, tableName), objImages)
                    If objImages IsNot Nothing Then
                        objImages.InitializeDesign()

                        _imagesFields = objImages._fldNames.Split("|")
                        _imagesLabels = objImages._fldLabels.Split("|")
                        _imagesVisible = objImages._fldVisible.Split("|")

                        gApp.CloseAppObject(tableName)
                    End If
                ' A table name outside the five known ones does nothing here.
                Case Else
                    'This is a fieldwork overlay table, ignore it, silently
            End Select

            ' This runs for every table name, including unmatched ones and ones whose table object
            ' came back Nothing. In those cases the list boxes are refreshed from whatever the
            ' arrays already held.
            UpdateListBoxControls(tableName, sectionTag)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub
    ''' <summary>
    ''' If SaveSettings returns False, the button stays enabled. Under On Error Resume Next, an
    ''' exception from it is ignored.
    ''' </summary>
    Private Sub btnAuditSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuditSave.Click
        On Error Resume Next

        If SaveSettings(_auditTblName) Then
            btnAuditSave.Enabled = False
        Else
            'nothing to save
        End If
    End Sub

    ''' <summary>
    ''' Hierarchical values in the Secondary and Additional lists are stored as "parent : child".
    ''' The _isLoaded guard ignores changes made while the dialog loads. The _cancelChecked guard
    ''' ignores the change this handler makes when it puts the box back.
    ''' </summary>
    Private Sub chkHierarchy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHierarchy.CheckedChanged
        On Error Resume Next
        If _isLoaded And Not _cancelChecked Then
            Dim I As Integer = 0
            Dim tstValue As String = ""
            ' Only the first Secondary_Category item is sampled to decide whether the lists
            ' currently hold hierarchical values.
            If Secondary_Category.Items.Count > 0 Then  '---- Added a check so as it does not throw error when the list box is empty here.
                tstValue = Me.Secondary_Category.Items(0).ToString
            End If
            ' Turning hierarchy off while the lists look hierarchical asks first, because
            ' confirming rewrites both lists in place.
            If Not chkHierarchy.Checked And tstValue.Contains(" : ") Then
                If MessageBox.Show("It appears you are turning off the option to enforce hierarchy in the Org Structure lists. Doing so will update the " & _
                "" & lblSecondary_Category.Text & " and " & lblAdditional_Category.Text & " lists.  Do you want to continue?", "Remove Hierachy?", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    With Me.Secondary_Category
                        For I = 0 To .Items.Count - 1
                            Dim theText As String = .Items(I).ToString
                            If theText.Contains(" : ") Then
                                ' Keeps the text after the last colon, trimmed: "Finance :
                                ' Payroll" becomes "Payroll" and "Finance : Payroll : East"
                                ' becomes "East". Items without " : " are left as they are.
                                .Items(I) = theText.Substring(theText.LastIndexOf(":") + 1).Trim
                            End If
                        Next
                    End With
                    With Me.Additional_Category
                        For I = 0 To .Items.Count - 1
                            Dim theText As String = .Items(I).ToString
                            If theText.Contains(" : ") Then
                                .Items(I) = theText.Substring(theText.LastIndexOf(":") + 1).Trim
                            End If
                        Next
                    End With
                Else
                    ' With the flag set, the nested CheckedChanged raised by the next line skips
                    ' the whole body. The outer call clears the flag at its end.
                    _cancelChecked = True 'this will trigger the change event, so set the value before changing it again
                    chkHierarchy.Checked = True
                End If

            ElseIf chkHierarchy.Checked And tstValue.Length > 0 And Not tstValue.Contains(" : ") Then
                ' Turning hierarchy on over flat values only informs the user; no items are
                ' changed.
                MessageBox.Show("Please note that all values in the " & lblSecondary_Category.Text & " and " & lblAdditional_Category.Text & " lists will need to be re-entered in order to establish the list hierarchy.", _
                "Updates Required", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            ' Reached on every path through the guarded block, including the one where the box was
            ' put back, so the audit settings are marked changed and the buttons refreshed each
            ' time.
            _auditChanged = True
            EnableDisableButtons()

            _cancelChecked = False
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the audit list buttons. Removing "btn" from the button name gives the
    ''' list box name, and "lbl" plus that gives the label used in the prompt, both looked up in
    ''' pnlAudit. For example, btnAudit_Status uses list Audit_Status and label lblAudit_Status,
    ''' falling back to the text "Audit Status".
    ''' </summary>
    Private Sub AuditButtonsAddItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrimary_Category.Click, btnSecondary_Category.Click, _
        btnAdditional_Category.Click, btnAudit_Status.Click, btnAudit_Type.Click, btnAudit_Rating.Click, btnAudit_Manager.Click, btnAudit_InCharge.Click

        Dim btn As Button = CType(sender, Button)
        Dim objLb As ListBox
        Dim ctlName As String = btn.Name.Replace("btn", "")
        Dim fieldTxt As String = ctlName.Replace("_", " ")  'default
        Dim useHierarchy As Boolean = chkHierarchy.Checked
        Dim newItem As String = ""
        Dim parentItem As String = ""

        Try

            Dim tmp As Control = pnlAudit.Controls("lbl" & ctlName)
            If tmp IsNot Nothing Then fieldTxt = tmp.Text

            ' The list is looked up before the prompt, so if no list of that name exists the user
            ' is never asked.
            tmp = pnlAudit.Controls(ctlName)
            If tmp IsNot Nothing Then
                objLb = CType(tmp, ListBox)
                With objLb
                    Select Case ctlName
                        ' Secondary depends on Primary, and Additional depends on Secondary. With
                        ' hierarchy on, a parent must be selected and its text becomes the prefix
                        ' of the new value.
                        Case "Secondary_Category", "Additional_Category"
                            'get the parent list 
                            Dim controlParentName As String = "Primary_Category"
                            If ctlName = "Additional_Category" Then controlParentName = "Secondary_Category"
                            tmp = pnlAudit.Controls(controlParentName)
                            If tmp IsNot Nothing Then
                                Dim parent As ListBox = CType(tmp, ListBox)
                                ' With hierarchy off, any parent selection is ignored and
                                ' parentItem stays empty, so the value is stored flat.
                                If parent.SelectedIndex > -1 Then
                                    If useHierarchy Then
                                        parentItem = parent.SelectedItem.ToString
                                        newItem = parentItem & " : " & newItem
                                    End If
                                Else
                                    'required to select parent, so quit
                                    If useHierarchy Then
                                        controlParentName = controlParentName.Replace("_", " ")
                                        MessageBox.Show("Please select the " & controlParentName & ".", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        ' Exit Try skips the prompt, but the Finally block still
                                        ' runs EnableDisableButtons.
                                        Exit Try '<<<< leaving Try/Catch *****
                                    End If
                                End If
                            End If
                        Case Else
                            'not validation required for other fields
                    End Select

                    ' InputBox returns an empty string on Cancel or a blank entry, so the length
                    ' check below ignores both.
                    newItem = InputBox("Enter a New " & fieldTxt & ":", "Add List Value", "", -1, -1)
                    If newItem.Length > 0 Then
                        ' With parent "Finance" selected and "Payroll" typed, the stored value is
                        ' "Finance : Payroll", the format the hierarchy checkbox handler tests
                        ' for.
                        If parentItem.Length > 0 Then newItem = parentItem & " : " & newItem
                        ' The duplicate check compares the full prefixed text, so the same child
                        ' under two different parents is two separate items.
                        If Not .Items.Contains(newItem) Then
                            .Items.Add(newItem)
                            ' Only a value that was actually added sets the flag; a duplicate
                            ' changes nothing, though Finally still refreshes the buttons.
                            _auditChanged = True
                        End If
                    End If

                End With
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            EnableDisableButtons()
        End Try
    End Sub

    ''' <summary>
    ''' The fieldwork save button is disabled only when SaveSettings reports that something was
    ''' saved.
    ''' </summary>
    Private Sub FieldworkSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFieldworkSave.Click
        On Error Resume Next

        If SaveSettings(_fieldWorkTblName) Then
            btnFieldworkSave.Enabled = False

        Else
            'nothing to save
        End If
    End Sub
    ''' <summary>
    ''' Adds a value to the workpaper status, editor or approval list in pnlFieldwork. Unlike the
    ''' audit handler, it prompts before looking up the list, so a missing list quietly discards the
    ''' typed value.
    ''' </summary>
    Private Sub FieldworkButtonsAddItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWorkpaper_Status.Click, _
        btnWorkpaper_InReview_Editor.Click, btnWorkpaper_Approval_Level.Click
        Dim btn As Button = CType(sender, Button)
        Dim objLb As ListBox
        Dim ctlName As String = btn.Name.Replace("btn", "")
        Dim fieldTxt As String = ctlName.Replace("_", " ")  'default
        Dim newItem As String = ""
        Try

            Dim tmp As Control = pnlFieldwork.Controls("lbl" & ctlName)
            If tmp IsNot Nothing Then fieldTxt = tmp.Text

            newItem = InputBox("Enter a new " & fieldTxt & ":", "Add List Value", "", -1, -1)
            If newItem.Length > 0 Then
                tmp = pnlFieldwork.Controls(ctlName)
                If tmp IsNot Nothing Then
                    objLb = CType(tmp, ListBox) 'reference our list
                    With objLb
                        If Not .Items.Contains(newItem) Then
                            .Items.Add(newItem)
                            ' Only a new value marks the fieldwork settings changed; duplicates
                            ' are ignored.
                            _fieldworkChanged = True
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            EnableDisableButtons()
        End Try
    End Sub

    ''' <summary>
    ''' The risk-assessment and controls save buttons share one SaveSettings call for _PATblName, so
    ''' a successful save disables both.
    ''' </summary>
    Private Sub RAFieldProcRiskSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRASave.Click, btnControlsSave.Click
        On Error Resume Next

        If SaveSettings(_PATblName) Then
            btnRASave.Enabled = False
            btnControlsSave.Enabled = False
        Else
            'nothing to save
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the control, process and risk list buttons (the list is on the button's
    ''' panel). Blank, cancelled and duplicate entries are ignored.
    ''' </summary>
    Private Sub RAControlsAddItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnControl_Key.Click, btnProcess_Subject.Click, btnProcess_SubProcess.Click, btnRisk_Group.Click, btnRisk_Category.Click, _
        btnControl_In_Scope.Click, btnControl_Specialized_Skills.Click, btnControl_Operator.Click, btnControl_Objective.Click, _
        btnControl_Frequency.Click, btnControl_Name.Click, btnControl_COSO_Reference.Click, btnControl_Assertions.Click, btnControl_Type.Click, btnControl_Method.Click, btnControl_Category.Click, btnControl_Group.Click
        ' The label and list are looked up through btn.Parent, not a fixed panel, so each list
        ' must sit in the same container as its button.
        Dim btn As Button = CType(sender, Button)
        Dim objLb As ListBox
        Dim ctlName As String = btn.Name.Replace("btn", "")
        Dim fieldTxt As String = ctlName.Replace("_", " ")  'default
        Dim newItem As String = ""
        Try

            Dim tmp As Control = btn.Parent.Controls("lbl" & ctlName)
            If tmp IsNot Nothing Then fieldTxt = tmp.Text

            newItem = InputBox("Enter a new " & fieldTxt & ":", "Add List Value", "", -1, -1)
            If newItem.Length > 0 Then
                tmp = btn.Parent.Controls(ctlName)
                If tmp IsNot Nothing Then
                    objLb = CType(tmp, ListBox) 'reference our list
                    With objLb
                        If Not .Items.Contains(newItem) Then
                            .Items.Add(newItem)
                            ' These lists mark the shared _fieldworkChanged flag, the same one
                            ' FieldworkButtonsAddItem sets, not a separate flag of their own.
                            _fieldworkChanged = True
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            EnableDisableButtons()
        End Try
    End Sub

    ''' <summary>
    ''' The findings save button is disabled only after SaveSettings returns True.
    ''' </summary>
    Private Sub btnFindingsSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindingsSave.Click
        On Error Resume Next

        If SaveSettings(_findingsTblName) Then
            btnFindingsSave.Enabled = False
        Else
            'nothing to save
        End If
    End Sub

    ''' <summary>
    ''' Adds a value to the finding category, type or group list in pnlFindings. It prompts before
    ''' looking up the list and ignores blank, cancelled and duplicate entries.
    ''' </summary>
    Private Sub FindingsButtonsAddItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinding_Category.Click, _
        btnFinding_Type.Click, btnFinding_Group.Click

        Dim btn As Button = CType(sender, Button)
        Dim objLb As ListBox
        Dim ctlName As String = btn.Name.Replace("btn", "")
        Dim fieldTxt As String = ctlName.Replace("_", " ")  'default
        Dim newItem As String = ""

        Try

            Dim tmp As Control = pnlFindings.Controls("lbl" & ctlName)
            If tmp IsNot Nothing Then fieldTxt = tmp.Text

            newItem = InputBox("Enter a new " & fieldTxt & ":", "Add List Value", "", -1, -1)
            If newItem.Length > 0 Then
                tmp = pnlFindings.Controls(ctlName)
                If tmp IsNot Nothing Then
                    objLb = CType(tmp, ListBox) 'reference our list
                    With objLb
                        If Not .Items.Contains(newItem) Then
                            .Items.Add(newItem)
                            ' A new value marks the findings settings changed, which
                            ' EnableDisableButtons in the Finally block then reflects.
                            _findingsChanged = True
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            EnableDisableButtons()
        End Try
    End Sub

    ''' <summary>
    ''' The corrective actions save button is disabled only after SaveSettings returns True.
    ''' </summary>
    Private Sub btnCorrectiveActionsSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCorrectiveActionsSave.Click
        On Error Resume Next

        If SaveSettings(_CorrectiveActionsTblName) Then
            btnCorrectiveActionsSave.Enabled = False
        Else
            'nothing to save
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the corrective action list buttons. The lists and labels are looked up in
    ''' pnlCorrectiveActions.
    ''' </summary>
    Private Sub CorrectiveActionsButtonsAddItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPerson_Assigned.Click, btnAction_Status.Click

        ' As in the other add handlers, the prompt comes before the list lookup, and only a new,
        ' non-blank value sets the flag.
        Dim btn As Button = CType(sender, Button)
        Dim objLb As ListBox
        Dim ctlName As String = btn.Name.Replace("btn", "")
        Dim fieldTxt As String = ctlName.Replace("_", " ")  'default
        Dim newItem As String = ""
        Try

            Dim tmp As Control = pnlCorrectiveActions.Controls("lbl" & ctlName)
            If tmp IsNot Nothing Then fieldTxt = tmp.Text

            newItem = InputBox("Enter a new " & fieldTxt & ":", "Add List Value", "", -1, -1)
            If newItem.Length > 0 Then
                tmp = pnlCorrectiveActions.Controls(ctlName)
                If tmp IsNot Nothing Then
                    objLb = CType(tmp, ListBox) 'reference our list
                    With objLb
                        If Not .Items.Contains(newItem) Then
                            .Items.Add(newItem)
                            ' _CorrectiveActionsChanged tracks corrective-action list edits on its
                            ' own, apart from the audit, fieldwork and findings flags.
                            _CorrectiveActionsChanged = True
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            EnableDisableButtons()
        End Try
    End Sub


End Class
