' Lets the user edit lookup lists and security settings, and pick which data-entry form to
' customise. ShowSetupWizard drives the flow: it sets the module checkboxes, builds the list of
' tables `_listTables`, fills the form picker and calls ReadSettings, which loads each table's
' list boxes from custom lookup settings. It then shows the dialog modally. Edits set per-tab
' change flags that EnableDisableButtons turns into enabled save buttons. SaveSettings and
' SaveListValues write the lists back under the same keys ReadSettings uses. While the embedded
' form editor reports unsaved changes, UpdateUIIsChanged locks OK, Cancel and closing.
Imports System.ComponentModel

Partial Friend Class dlgSetup
    Inherits baseDlg

    ''' <summary>
    ''' Any of the three module checkboxes rewrites all three gApp flags from the current checkbox
    ''' states. The `_isLoaded` guard stops this while ShowSetupWizard is still setting the
    ''' checkboxes from those same flags.
    ''' </summary>
    Private Sub chkIT_CheckedChanged(sender As Object, e As EventArgs) Handles chkIT.CheckedChanged, chkRA.CheckedChanged, chkPA.CheckedChanged
        On Error Resume Next
        If _isLoaded Then
            gApp.IssueTrackingEnabled = chkIT.Checked
            gApp.RiskAssessmentEnabled = chkRA.Checked
            gApp.ProcessAuditEnabled = chkPA.Checked
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog closes with DialogResult.OK. Errors are logged and leave
    ''' the result False.
    ''' </summary>
    Friend Function ShowSetupWizard() As Boolean
        ShowSetupWizard = False
        Try
            chkRA.Checked = gApp.ProcessAuditEnabled
            chkIT.Checked = gApp.IssueTrackingEnabled
            chkRA.Checked = gApp.RiskAssessmentEnabled
            chkPA.Checked = gApp.ProcessAuditEnabled
            _backcolorDark = gPrefs.PrefFormBackColor
            _isClosing = False
            ' `_listTables` must be built before ReadSettings runs, because ReadSettings and the
            ' save loop both iterate it. The three core tables are always present; process-audit
            ' and corrective-action tables are added only when their module is enabled.
            _listTables = New List(Of String)
            _listTables.Add(_auditTblName)
            _listTables.Add(_fieldWorkTblName)
            _listTables.Add(_findingsTblName)
            If gApp.ProcessAuditEnabled Then _listTables.Add(_PATblName)
            If gApp.IssueTrackingEnabled Then _listTables.Add(_CorrectiveActionsTblName)

            ShowInTaskbar = True
            Me.Icon = fMain.Icon
            ' Form picker entries follow the enabled modules, so the list has five to eight
            ' entries. The first entry is selected by text.
            With cboFormName
                .Items.Clear()
                .Sorted = False
                .Items.Add("Audit Activity Form")
                .Items.Add("Programs, Checklists & Workpapers")
                .Items.Add("Findings Form")
                If gApp.IssueTrackingEnabled Then .Items.Add("Corrective Actions Form")
                .Items.Add("Image Form")
                If gApp.ProcessAuditEnabled Then
                    .Items.Add("Process Form")
                    .Items.Add("Risk Form")
                    .Items.Add("Control Form")
                End If
                .Text = "Audit Activity Form"
            End With

            ReadCustomSettings(_findingsTblName, "")
            ReadCustomSettings(_fieldWorkTblName, "Program")
            ReadCustomSettings(_fieldWorkTblName, "Risk")
            ReadCustomSettings(_fieldWorkTblName, "Control")
            ReadCustomSettings(_auditTblName, "")

            ' ReadSettings needs `_listTables`, which is built above. UpdateUIIsChanged(False)
            ' then unlocks OK, Cancel and closing before the dialog opens.
            ShowHelpText()
            ReadSettings()
            UpdateUIIsChanged(False)

            gForms.LocateMe(Me, False, "", False, False)
            ' `_isLoaded` is set only after every checkbox and list has been filled, so the
            ' CheckedChanged handlers ignore the programmatic changes above.
            _isLoaded = True
            ' ShowDialog blocks here until the dialog closes. All editing and saving happens
            ' inside this call.
            If Me.ShowDialog() = DialogResult.OK Then
                ShowSetupWizard = True
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            _findingFields = Nothing
            _findingLabels = Nothing
            _findingVisible = Nothing
            _imagesFields = Nothing
            _imagesLabels = Nothing
            _imagesVisible = Nothing
            _PAFieldsProcess = Nothing
            _PALabelsProcess = Nothing
            _PAVisibleProcess = Nothing
            _fieldworkFieldsProgram = Nothing
            _fieldworkLabelsProgram = Nothing
            _fieldworkVisibleProgram = Nothing
            _PAFieldsRisk = Nothing
            _PALabelsRisk = Nothing
            _PAVisibleRisk = Nothing
            _PAFieldsControl = Nothing
            _PALabelsControl = Nothing
            _PAVisibleControl = Nothing
            _auditFields = Nothing
            _auditLabels = Nothing
            _auditVisible = Nothing
            _listTables = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Saves general settings first, then each table in `_listTables` order. It stops at the first
    ''' table whose list save fails, so later tables stay unsaved. With On Error Resume Next, any
    ''' other error is skipped and the loop goes on.
    ''' </summary>
    Private Sub btnSaveSettings_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim pos As Integer = 0

        SaveSettings("General")

        'save selected list boxes
        For pos = 0 To _listTables.Count - 1
            ' SaveSettings returns False only when SaveListValues fails (or throws) for that
            ' table.
            If SaveSettings(_listTables(pos)) = False Then Exit For
        Next

    End Sub

    Private Sub btnGeneralSave_Click(sender As Object, e As EventArgs) Handles btnGeneralSave.Click
        SaveSettings("General")
    End Sub

    Private Sub lblWebAddress_Click(sender As Object, e As EventArgs) Handles lblWebAddress.Click
        gUtils.OpenWebSite(gApp.AppWebAddress)
    End Sub

    Private Sub lblSupport_Click(sender As Object, e As EventArgs) Handles lblSupport.Click
        ' The email subject is built from the running assembly's name, so it follows whatever name
        ' the assembly is built under.
        gUtils.RequestSendEmail(gApp.AppEmailAddress, My.Application.Info.AssemblyName & " Request for Information", "", True)
    End Sub

    Private Sub btnReportSettings_Click(sender As Object, e As EventArgs) Handles btnReportSettings.Click
        gBase.ShowCustomReportSettings()
    End Sub

    Private Sub btnSecurity_Click(sender As Object, e As EventArgs) Handles btnSecurity.Click
        gBase.OpenNextPage(gBase._tblSysSecurity, "", False, "")
    End Sub

    Private Sub btnSQLServer_Click(sender As Object, e As EventArgs) Handles btnSQLServer.Click
        On Error Resume Next
        mData.PromptUserToUpdateServerInfo(False)
    End Sub

    Private Sub btnPrefs_Click(sender As Object, e As EventArgs) Handles btnPrefs.Click
        On Error Resume Next
        gPrefs.ShowPreferences(True)
    End Sub

    ''' <summary>
    ''' Shared by both security checkboxes. Windows login and the security button are usable only
    ''' while security is enabled. Turning security off also unchecks Windows login, which raises
    ''' this handler again; that second pass changes nothing new.
    ''' </summary>
    Private Sub SecurityCheckboxes_CheckedChanged(sender As Object, e As EventArgs) Handles chkSecurityEnable.CheckedChanged, chkSecurityWinLogin.CheckedChanged
        On Error Resume Next
        btnSecurity.Enabled = chkSecurityEnable.Checked
        chkSecurityWinLogin.Enabled = chkSecurityEnable.Checked
        If Not chkSecurityEnable.Checked Then chkSecurityWinLogin.Checked = False

        ' The general save button lights up only for user changes made after loading has finished.
        If _isLoaded Then _generalChanged = True
        EnableDisableButtons()
    End Sub

    Private Sub btnClearSettings_Click(sender As Object, e As EventArgs) Handles btnClearSettings.Click
        ' Help text is refreshed only when the custom options were actually cleared.
        If gBase.ClearCustomOptions() Then
            ShowHelpText()
        End If
    End Sub

    ''' <summary>
    ''' Fills the security controls, shows or hides module tabs, and loads every list box for the
    ''' tables in `_listTables`. The list boxes are wired to the double-click and right-click
    ''' handlers as they are filled.
    ''' </summary>
    Private Sub ReadSettings()
        Dim arrLKUP() As String = Nothing
        Dim tblName As String = ""
        Dim lookupFld As String = ""
        Dim settingKey As String = ""
        Dim isAdmin As Boolean = gBase.UserIsAdmin
        Dim netBiosEnabled As Boolean = False
        Dim isEnterprise As Boolean = True
        Dim arrList As ArrayList
        Dim pos As Integer = 0
        Dim pos2 As Integer = 0
        Dim pnlLists As TableLayoutPanel = Nothing
        Dim tableLayout As TableLayoutPanel = Nothing

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            netBiosEnabled = gBase.SecurityEnabled
            ' Security shows as enabled only when it is on and the current user is an admin.
            ' Non-admins see the checkbox disabled, which also stops SaveSettings from writing it.
            chkSecurityEnable.Checked = (netBiosEnabled And isAdmin)
            chkSecurityEnable.Enabled = isAdmin
            chkSecurityWinLogin.Enabled = (netBiosEnabled And isAdmin)
            ' The Windows-login checkbox is only touched when that option is stored as enabled.
            ' Otherwise it keeps its designer state.
            If gBase.SecurityWindowsLoginEnabled Then chkSecurityWinLogin.Checked = (netBiosEnabled And isAdmin)
            btnSecurity.Enabled = (netBiosEnabled And isAdmin)

            'set info relative to product type
            pnlSQLServer.Visible = gApp.LicenseIsEnterprise

            isEnterprise = gApp.ProcessAuditEnabled
            If isEnterprise Then
                ' Setting a page's Parent to TabControl1 shows it in the tab strip; setting it to
                ' Nothing removes it. Here the process-audit and audit-controls tabs follow the
                ' process-audit module.
                TabControl1.TabPages.Item("Process_Audits").Parent = TabControl1
                TabControl1.TabPages.Item("Audit_Controls").Parent = TabControl1
            Else
                TabControl1.TabPages.Item("Process_Audits").Parent = Nothing
                TabControl1.TabPages.Item("Audit_Controls").Parent = Nothing
            End If

            isEnterprise = gApp.IssueTrackingEnabled
            If isEnterprise Then
                TabControl1.TabPages.Item("Corrective_Actions").Parent = TabControl1
            Else
                TabControl1.TabPages.Item("Corrective_Actions").Parent = Nothing
            End If

            settingKey = gBase.ReadSystemSetting("OrgStructureHierarchy", False, False)
            ' Any stored value other than "1", including an empty one, leaves hierarchy unchecked.
            chkHierarchy.Checked = (settingKey = "1")

            lookupFld = gBase.LKUP_FILLIST

            For pos = 0 To _listTables.Count - 1

                tblName = _listTables.Item(pos)

                ' Maps each table to its "|"-joined list of list-box names and the panel holding
                ' those boxes. Unknown tables get an empty name and are skipped below.
                Select Case tblName
                    Case _auditTblName
                        settingKey = _auditListFields
                        tableLayout = pnlAudit
                    Case _PATblName
                        ' The process-audit panel holds three groups of lists, joined into one
                        ' "|"-separated key. Its lookups are read under the fieldwork table, where
                        ' SaveListValues saves them and the fieldwork editor reads them.
                        settingKey = _PAFldsControl & "|" & _PAFldsRisk & "|" & _PAFldsProcess
                        tableLayout = pnlProcessAudit
                        tblName = _fieldWorkTblName
                    Case _fieldWorkTblName
                        settingKey = _fieldWorkFldsWP
                        tableLayout = pnlFieldwork
                    Case _findingsTblName
                        settingKey = _findingsListFields
                        tableLayout = pnlFindings
                    Case _CorrectiveActionsTblName
                        settingKey = _CorrectiveActionsListFields
                        tableLayout = pnlCorrectiveActions
                    Case Else
                        tblName = ""
                End Select

                If tblName.Length > 0 Then
                    ' Splitting gives one list-box name per entry. For example, a key
                    ' "A|Control_B" gives "A", looked up in the tab's panel, and "Control_B",
                    ' looked up in pnlControls. Names with no matching control are skipped.
                    arrLKUP = settingKey.Split("|")
                    For pos2 = 0 To arrLKUP.GetUpperBound(0)
                        Dim listCtrl As Control = Nothing
                        If arrLKUP(pos2).StartsWith("Control_") Then
                            listCtrl = pnlControls.Controls.Item(arrLKUP(pos2))
                        Else
                            listCtrl = tableLayout.Controls.Item(arrLKUP(pos2))
                        End If
                        If Not listCtrl Is Nothing Then
                            Dim lstValues As ListBox = listCtrl
                            With lstValues
                                .Items.Clear()
                                ' Sorting is set before filling, so values show alphabetically
                                ' whatever order they were stored in.
                                .Sorted = True
                                arrList = gBase.SysLookupsCustomSetting(lookupFld, tblName, arrLKUP(pos2))
                                If Not arrList Is Nothing Then
                                    For Each value As String In arrList
                                        ' Empty stored values are dropped, so blank entries never
                                        ' appear in a list.
                                        If value.Length > 0 Then .Items.Add(value)
                                    Next
                                    arrList = Nothing
                                End If
                            End With
                            ' Double-click deletes the selected entry and right-click opens the
                            ' copy/paste menu.
                            AddHandler lstValues.DoubleClick, AddressOf ListBoxDoubleClick
                            AddHandler lstValues.MouseUp, AddressOf ListBoxShowMenu
                        End If
                    Next
                    arrLKUP = Nothing
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            arrLKUP = Nothing
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' Runs even after an error, so the cursor is restored and the save buttons match the
            ' change flags.
            EnableDisableButtons()
        End Try
    End Sub

    ''' <summary>
    ''' For "General", writes the two security flags and always returns True. For a table, it
    ''' returns SaveListValues' result and clears that tab's change flag only when the save
    ''' succeeded.
    ''' </summary>
    Private Function SaveSettings(tblName As String) As Boolean
        Dim value As String = ""
        SaveSettings = True

        Try

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            If tblName = "General" Then
                Dim val As String = "0"
                If chkSecurityEnable.Checked Then val = "1"
                ' Written only when the checkbox is enabled, which ReadSettings allows for admins
                ' only. Non-admin saves leave the stored security flags unchanged.
                If chkSecurityEnable.Enabled Then gBase.SaveSystemSetting("NetBIOS", val, False, "", False)

                val = "0"
                If chkSecurityWinLogin.Checked Then val = "1"
                If chkSecurityEnable.Enabled Then gBase.SaveSystemSetting("WinBIOS", val, False, "", False)

                _generalChanged = False

            Else
                SaveSettings = SaveListValues(tblName)

                Select Case tblName
                    Case _auditTblName
                        value = "0"
                        If chkHierarchy.Checked Then value = "1"
                        ' The hierarchy flag is written as "1" or "0" with every audit save,
                        ' whether or not the list save succeeded.
                        gBase.SaveSystemSetting("OrgStructureHierarchy", value, False, "", False)
                        If SaveSettings Then _auditChanged = False
                    ' Fieldwork and process-audit lists share one change flag, since both are
                    ' stored under the fieldwork table.
                    Case _fieldWorkTblName, _PATblName
                        If SaveSettings Then _fieldworkChanged = False
                    Case _findingsTblName
                        If SaveSettings Then _findingsChanged = False
                    Case _CorrectiveActionsTblName
                        If SaveSettings Then _CorrectiveActionsChanged = False
                End Select

            End If
            EnableDisableButtons()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Mirrors ReadSettings' table-to-panel mapping, so every list box is written under the same
    ''' table and key name it was read from. Returns False if any list fails to save or an error
    ''' occurs, but it still tries the remaining lists.
    ''' </summary>
    Private Function SaveListValues(tblName As String) As Boolean
        'no security check...anyone using this app has authorization to write list lookups
        SaveListValues = True

        Dim lookupFld As String = gBase.LKUP_FILLIST
        Dim settingKey As String = ""
        Dim arrLKUP() As String = Nothing
        Dim pnlLayout As TableLayoutPanel = Nothing
        Dim pnlLists As TableLayoutPanel = Nothing
        Dim isEnterprise As Boolean = gApp.ProcessAuditEnabled
        Dim pos2 As Integer = 0

        Try
            Select Case tblName
                Case _auditTblName
                    settingKey = _auditListFields
                    pnlLayout = pnlAudit

                Case _PATblName
                    settingKey = _PAFldsControl & "|" & _PAFldsRisk & "|" & _PAFldsProcess
                    pnlLayout = pnlProcessAudit
                    ' Saved under the fieldwork table, where ReadSettings and the editor read them.
                    tblName = _fieldWorkTblName

                Case _fieldWorkTblName
                    settingKey = _fieldWorkFldsWP
                    pnlLayout = pnlFieldwork

                Case _findingsTblName
                    settingKey = _findingsListFields
                    pnlLayout = pnlFindings

                Case _CorrectiveActionsTblName
                    settingKey = _CorrectiveActionsListFields
                    pnlLayout = pnlCorrectiveActions

                Case Else
                    tblName = ""
            End Select

            If tblName.Length > 0 Then
                arrLKUP = settingKey.Split("|")
                For pos2 = 0 To arrLKUP.GetUpperBound(0)
                    Dim listCtrl As Control = Nothing
                    If arrLKUP(pos2).StartsWith("Control_") Then
                        listCtrl = pnlControls.Controls.Item(arrLKUP(pos2))
                    Else
                        listCtrl = pnlLayout.Controls.Item(arrLKUP(pos2))
                    End If
                    If Not listCtrl Is Nothing Then
                        Dim olist As ListBox = listCtrl
                        Dim arrValues As New ArrayList
                        With olist
                            ' Every list box found is written, edited or not. For example, entries
                            ' "x" and "y" are saved as {"x","y"}, while an emptied list is saved
                            ' as the single marker value {"DELETE"}.
                            If .Items.Count > 0 Then
                                For pos As Integer = 0 To .Items.Count - 1
                                    arrValues.Add(.Items(pos).ToString)
                                Next
                            Else
                                'value is a lookup deletion value
                                arrValues.Add("DELETE")
                            End If
                            If Not gBase.SysSaveCustomSetting(lookupFld, tblName, arrLKUP(pos2), "", arrValues) Then
                                ' Underscores in the list-box name become spaces in the message,
                                ' so a box named "Audit_Type" is reported as "Audit Type".
                                System.Windows.Forms.MessageBox.Show("The data for the list of " & arrLKUP(pos2).Replace("_", " ") & " values was not successfully saved.", "Unknown Error", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                                SaveListValues = False
                            End If
                        End With
                        arrValues = Nothing
                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            SaveListValues = False
        Finally
            arrLKUP = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes the selected entry and marks the current tab's table as changed. This relies on the
    ''' selected tab's name matching the table-name fields, or on it being one of the two
    ''' process-audit tab names. A double-click with nothing selected changes nothing.
    ''' </summary>
    Private Sub ListBoxDoubleClick(sender As Object, e As EventArgs)
        On Error Resume Next

        With CType(sender, ListBox)
            If .SelectedIndex > -1 Then
                .Items.RemoveAt(.SelectedIndex)
                Select Case TabControl1.SelectedTab.Name
                    Case _auditTblName
                        _auditChanged = True
                    ' Both process-audit tabs map to the fieldwork flag, matching where
                    ' SaveListValues stores their lists.
                    Case _fieldWorkTblName, "Audit_Controls", "Process_Audits"
                        _fieldworkChanged = True
                    Case _findingsTblName
                        _findingsChanged = True
                    Case _CorrectiveActionsTblName
                        _CorrectiveActionsChanged = True
                End Select
            End If
        End With

        EnableDisableButtons()
    End Sub

    ''' <summary>
    ''' Each save button's state comes straight from its change flag. The fieldwork, controls and
    ''' risk-assessment buttons share `_fieldworkChanged`, so saving any one of them enables or
    ''' disables all three together.
    ''' </summary>
    Private Sub EnableDisableButtons()
        On Error Resume Next
        btnGeneralSave.Enabled = _generalChanged
        btnAuditSave.Enabled = _auditChanged
        btnFieldworkSave.Enabled = _fieldworkChanged
        btnControlsSave.Enabled = _fieldworkChanged
        btnRASave.Enabled = _fieldworkChanged
        btnFindingsSave.Enabled = _findingsChanged
        btnCorrectiveActionsSave.Enabled = _CorrectiveActionsChanged
    End Sub

    ''' <summary>
    ''' Gives the listed save buttons a light colour when enabled and a dark one when disabled. The
    ''' colour only updates when the Enabled value actually changes.
    ''' </summary>
    Private Sub SaveButtons_EnabledChanged(sender As Object, e As EventArgs) Handles btnAuditSave.EnabledChanged, btnFieldworkSave.EnabledChanged, btnFindingsSave.EnabledChanged, btnRASave.EnabledChanged
        Dim myBtn As Button = sender
        If myBtn.Enabled Then
            myBtn.BackColor = Color.WhiteSmoke
        Else
            myBtn.BackColor = Color.DarkGray
        End If
    End Sub

    ''' <summary>
    ''' Only the right mouse button opens the menu. The clicked list is remembered in
    ''' `_selectedList`, so the copy and paste items act on it.
    ''' </summary>
    Private Sub ListBoxShowMenu(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If e.Button = MouseButtons.Right Then
            Dim lstSelectedValue As ListBox = sender
            _selectedList = sender
            mnuLists.Show(lstSelectedValue, e.X, e.Y)
        End If

    End Sub

    Private Sub miListCopy_Click(sender As Object, e As EventArgs) Handles miListCopy.Click
        On Error Resume Next
        If Not _selectedList Is Nothing Then
            With _selectedList
                ' Copies the item text into a new list, so later edits to the source list box do
                ' not change what is pasted.
                _listItems = New List(Of String)
                Dim pos As Integer = 0
                For pos = 0 To .Items.Count - 1
                    _listItems.Add(.Items(pos).ToString)
                Next
            End With
        End If
    End Sub

    Private Sub miListPaste_Click(sender As Object, e As EventArgs) Handles miListPaste.Click
        On Error Resume Next
        ' Paste needs both a clicked list and a prior copy. Copying an empty list leaves nothing
        ' to paste.
        If Not _selectedList Is Nothing And Not _listItems Is Nothing Then
            If _listItems.Count > 0 Then
                With _selectedList
                    Dim pos As Integer = 0
                    For pos = 0 To _listItems.Count - 1
                        ' Entries already present are skipped, so pasting the same list twice adds
                        ' nothing the second time. The tab is marked changed only when at least
                        ' one entry was actually added.
                        If Not .Items.Contains(_listItems.Item(pos)) Then
                            .Items.Add(_listItems.Item(pos))
                            Select Case TabControl1.SelectedTab.Name
                                Case _auditTblName
                                    _auditChanged = True
                                Case _fieldWorkTblName, "Audit_Controls", "Process_Audits"
                                    _fieldworkChanged = True
                                Case _findingsTblName
                                    _findingsChanged = True
                                Case _CorrectiveActionsTblName
                                    _CorrectiveActionsChanged = True
                            End Select
                        End If
                    Next
                    EnableDisableButtons()
                End With
            End If
        End If
    End Sub

#Region "Form Editor Control"
    ''' <summary>
    ''' Loads field names, default and custom labels, visibility, groups and required flags from a
    ''' table object into the form editor. The application object is closed again afterwards. The
    ''' editor is hidden while loading and always shown again in Finally, even when the table is not
    ''' recognised or loading fails.
    ''' </summary>
    Private Sub LoadFormEditor(tableName As String, Optional sectionTag As String = "")
        Dim isNewObject As Boolean = False
        Dim pos As Integer = 0

        Try
            CtrlCustomOpts1.Visible = False
            Select Case tableName
                Case _auditTblName
                    Dim obj As objAuditActivity = gBase.ReferenceToTableObject(isNewObject, tableName)
                    If obj IsNot Nothing Then
                        obj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(obj._fldNames, obj._fldLabelsDef, obj._fldVisibleDef, obj._fldGroups, obj._fldRequired, obj._fldLabels, obj._fldVisible, obj._fldRequiredXNH, obj._tableName, sectionTag, obj._formTitle)
                        End With
                        gApp.CloseAppObject(tableName)
                    End If

                Case _fieldWorkTblName
                    Dim obj As objFieldwork = gBase.ReferenceToTableObject(isNewObject, tableName)
                    If obj IsNot Nothing Then
                        ' Fieldwork lays out its form by section tag instead of calling
                        ' InitializeDesign. The tag is also added to the title: a form title "T"
                        ' with tag "Risk" becomes "T Risk".
                        obj.ChangeUIFormatByWPType(sectionTag, False)
                        Dim title As String = obj._formTitle & " " & sectionTag
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(obj._fldNames, obj._fldLabelsDef, obj._fldVisibleDef, obj._fldGroups, obj._fldRequired, obj._fldLabels, obj._fldVisible, obj._fldRequiredXNH, obj._tableName, sectionTag, title)
                        End With
                        gApp.CloseAppObject(tableName)
                    End If

                Case _findingsTblName
                    Dim obj As objFindings = gBase.ReferenceToTableObject(isNewObject, tableName)
                    If obj IsNot Nothing Then
                        obj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(obj._fldNames, obj._fldLabelsDef, obj._fldVisibleDef, obj._fldGroups, obj._fldRequired, obj._fldLabels, obj._fldVisible, obj._fldRequiredXNH, obj._tableName, sectionTag, obj._formTitle)
                        End With
                        gApp.CloseAppObject(tableName)
                    End If

                Case _CorrectiveActionsTblName
                    Dim obj As objCorrectiveActions = gBase.ReferenceToTableObject(isNewObject, tableName)
                    If obj IsNot Nothing Then
                        obj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(obj._fldNames, obj._fldLabelsDef, obj._fldVisibleDef, obj._fldGroups, obj._fldRequired, obj._fldLabels, obj._fldVisible, obj._fldRequiredXNH, obj._tableName, sectionTag, obj._formTitle)
                        End With
                        gApp.CloseAppObject(tableName)
                    End If

                Case _imagesTblName
                    Dim obj As objImages = gBase.ReferenceToTableObject(isNewObject, tableName)
                    If obj IsNot Nothing Then
                        obj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(obj._fldNames, obj._fldLabelsDef, obj._fldVisibleDef, obj._fldGroups, obj._fldRequired, obj._fldLabels, obj._fldVisible, obj._fldRequiredXNH, obj._tableName, sectionTag, obj._formTitle)
                        End With
                        gApp.CloseAppObject(tableName)
                    End If

                Case Else
            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            CtrlCustomOpts1.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' The editor raises this with True while it holds unsaved changes. That locks closing and
    ''' navigation until it raises False.
    ''' </summary>
    Private Sub CtrlCustomOpts1__IsChanged(hasChanges As Boolean) Handles CtrlCustomOpts1._IsChanged
        UpdateUIIsChanged(hasChanges)
    End Sub

    ''' <summary>
    ''' A True argument turns on the change labels and disables OK, Cancel, the form picker, preview
    ''' and clear. It also clears `_allowClose`, which the Closing handler uses to cancel any close
    ''' attempt.
    ''' </summary>
    Private Sub UpdateUIIsChanged(ByVal disableUI As Boolean)
        On Error Resume Next
        _allowClose = Not disableUI
        btnOK.Enabled = Not disableUI
        btnCancel.Enabled = Not disableUI
        cboFormName.Enabled = Not disableUI
        lblChg1.Visible = disableUI
        lblChg2.Visible = disableUI
        lblChg3.Visible = disableUI
        btnPreview.Enabled = Not disableUI
        btnClearSettings.Enabled = Not disableUI
    End Sub

    Private Sub dlgSetup_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next
        ' Every close is cancelled while the form editor has unsaved changes, including the
        ' window's own close button.
        If Not _allowClose Then
            e.Cancel = True
        Else

        End If
    End Sub

    ''' <summary>
    ''' Passes the editor's saved table, section, field names, labels and visibility on to
    ''' FieldOptionsUpdated unchanged.
    ''' </summary>
    Private Sub CtrlCustomOpts1__OptionsUpdated(settingsWereUpdated As Boolean, tableName As String, sectionTag As String, fldNames As String, customLabels As String, customVisible As String) Handles CtrlCustomOpts1._OptionsUpdated
        FieldOptionsUpdated(settingsWereUpdated, tableName, sectionTag, fldNames, customLabels, customVisible)
    End Sub

#End Region

End Class
