' Hosts a scheduling control in a window built in code and answers the control's requests through
' two shared table objects: one for the item table and, when items belong to a parent table, one
' for that parent. The table names, field names and filters in the Friend fields must be set
' before ShowSchedule runs, because it passes them to the control and the data loader reads them.
' ShowSchedule gets the table objects, decides whether the items are children of a parent table,
' builds the form and initializes the control. The control then raises events that come back here
' to load rows, save rows, open records, edit colors and close the page. Every field is Shared, so
' ShowSchedule brings an open window to the front instead of building a second one.
Imports Spyder8

Friend NotInheritable Class gPlanner
	' provide access to the Item Task List objects
       Private Shared _connString As String = CurrentConnectionString
       ''' <summary>
       ''' Passed to each ReferenceToTableObject call made here.
       ''' </summary>
       Private Shared _wasInit As Boolean = False
		''' <summary>
		''' _tObj serves the item table and _pObj serves the parent table. _pObj is only acquired
		''' when the items turn out to be children of a parent table.
		''' </summary>
		Private Shared _tObj, _pObj As objTbl
       Private Shared _childIsSaving As Boolean = False

       ' Project Tasks Color sorting parameters:
       Private Shared _clrsDisabled As Boolean = False
       ''' <summary>
       ''' Pipe-separated color values and labels handed to the control. ReadTaskListColors fills
       ''' them from user preferences or from the scheduler status defaults.
       ''' </summary>
       Private Shared _clrInts As String = ""
       Private Shared _clrLbls As String = ""

       Friend Shared _projectNameField As String = ""
       Friend Shared _descriptionField As String = ""
       Friend Shared _startDateField As String = ""
       Friend Shared _endDateField As String = ""
       Friend Shared _colorField As String = ""

       Friend Shared _levelField As String = ""
       Friend Shared _assignedFlds As String = ""

       Friend Shared _parentKeyField As String = ""
       Friend Shared _itemTblName As String = ""
       ''' <summary>
       ''' When this is 10 or more, ShowSchedule asks for confirmation before loading.
       ''' </summary>
       Friend Shared _begRecordCount As Integer = 0
       Friend Shared _parentFilter As String = ""
       Friend Shared _childFilter As String = ""

       Friend Shared _parentStartDateField As String = ""
       Friend Shared _parentEndDateField As String = ""
       Friend Shared _parentTableName As String = ""
       Friend Shared _sortText As String = ""

       ''' <summary>
       ''' Both status lists hold six pipe-separated entries, matched one-for-one by position.
       ''' </summary>
       Friend Shared PLANNER_STATUS_LIST As String = "10-Not Started|20-In Progress|30-In Review|40-On Hold|50-Complete|99-Cancelled"
       Friend Shared PLANNER_STATUS_COLOR As String = "-128|-8323200|-8323073|-16744193|-32576|-4499086"
       Friend Shared PLANNER_STATUS_FIELD As String = "Task_Status"

       Private Shared _isChildTable As Boolean = False
       Private Shared _sDlg As Form = Nothing
       Private Shared _scheduleIsOpen As Boolean = False
       Private Shared _scheduleFilter As String = ""

       ''' <summary>
       ''' Because the field is WithEvents, assigning a new control attaches the Handles methods
       ''' below, and setting it to Nothing on close detaches them.
       ''' </summary>
       Private Shared WithEvents _cSched As ctrlSched

       Private Shared Sub _cSched__ClosePage(ByRef schedTable As DataTable, hasChanges As Boolean) Handles _cSched._ClosePage
           CloseSchedulePage(schedTable, hasChanges)
       End Sub

       ''' <summary>
       ''' Batch editing is turned off first so the add, edit, copy or delete runs as a single
       ''' interactive change. Success means AddEditRecord returned a non-empty key.
       ''' </summary>
       Private Shared Sub _cSched__RequestAddEditRecord(ByRef saveSuccess As Boolean, keyValue As String, isNewRecord As Boolean, isDeletedRecord As Boolean, isCopyRecord As Boolean, parentKeyID As String, parentName As String) Handles _cSched._RequestAddEditRecord
           _tObj._isBatchEditing = False

           Dim cKey As String = _tObj.AddEditRecord(keyValue, isNewRecord, isCopyRecord, isDeletedRecord, parentKeyID, parentName, True, True)
           saveSuccess = cKey.Length > 0
       End Sub

       Private Shared Sub _cSched__RequestLoadData(ByRef dtTbl As System.Data.DataTable) Handles _cSched._RequestLoadData
           dtTbl = LoadScheduleData()
       End Sub

       ''' <summary>
       ''' Parent rows go to the parent object and all other rows go to the item object. A save
       ''' counts as successful when the returned index is not negative. If the matching object is
       ''' Nothing, saveSuccess keeps the value the caller passed in.
       ''' </summary>
       Private Shared Sub _cSched__RequestSaveDataRow(ByRef saveSuccess As Boolean, ByRef dRow As DataRow, isNewRecord As Boolean, updateUI As Boolean, isParentRow As Boolean) Handles _cSched._RequestSaveDataRow
           If isParentRow Then
               If _pObj IsNot Nothing Then
                   Dim i As Integer = _pObj.SaveDataRow(dRow, isNewRecord, False, True)
                   saveSuccess = i > -1
               End If
           Else
               If _tObj IsNot Nothing Then
                   ' When updateUI is False the row is saved as part of a batch. Afterwards batch
                   ' editing is switched off again.
                   _tObj._isBatchEditing = Not updateUI
                   Dim i As Integer = _tObj.SaveDataRow(dRow, isNewRecord, False, True)
                   saveSuccess = i > -1
                   _tObj._isBatchEditing = False
               End If
           End If
       End Sub

       ''' <summary>
       ''' Opens the record identified by keyVal through the item table object.
       ''' </summary>
       Private Shared Sub _cSched__RequestViewReadOnlyForm(keyVal As String, navigatorValue As String) Handles _cSched._RequestViewReadOnlyForm
           If _tObj IsNot Nothing Then
               _tObj.ViewRecord(keyVal, Nothing)
           End If
       End Sub

       Private Shared Sub _cSched__RequestShowColorDialog(allowEdit As Boolean) Handles _cSched._RequestShowColorDialog
           ShowTaskColorDialog(allowEdit)
       End Sub

       Friend Shared Sub ShowSchedule()
           Try
               ' The table objects are taken again when another database was opened, as
               ' that closes the ones held here.
               If _tObj Is Nothing OrElse _tObj._connString <> mData.CurrentConnectionString Then
                   _tObj = gBase.ReferenceToTableObject(_wasInit, _itemTblName)
               End If
               ' Child mode needs both a parent table on the item object and a configured parent
               ' key field. If either is empty, the schedule loads the item table on its own.
               _isChildTable = _tObj._parentTable.Length > 0 And _parentKeyField.Length > 0
               _tObj.SchedulerIsOpen = True

               If _isChildTable Then
                   ' The parent object is refreshed under the same connection check as the item
                   ' object.
                   If _pObj Is Nothing OrElse _pObj._connString <> mData.CurrentConnectionString Then
                       _pObj = gBase.ReferenceToTableObject(_wasInit, _parentTableName)
                   End If
               End If
               ' If there is no form, or it was closed, the open flag is cleared so a new one is built.
               If _sDlg Is Nothing OrElse _sDlg.IsDisposed Then
                   _scheduleIsOpen = False
               End If
               ' For example, a count of 25 shows the prompt, and answering No leaves before any
               ' form or control is created.
               If _begRecordCount >= 10 Then
                   Dim msg As String = "There are " & FormatNumber(_begRecordCount, 0) & " scheduling records about to be loaded into the scheduler.  Are you sure you want to work with that many items at one time?"
                   Dim ans As DialogResult = MessageBox.Show(msg, "Scheduler Performance Alert", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                   If ans = DialogResult.No Then
                       Exit Sub
                   End If
               End If

               If _scheduleIsOpen Then
                   _sDlg.BringToFront()
               Else
                   ' A fresh form and control are built each time. Assigning _cSched here wires up
                   ' its event handlers.
                   _sDlg = New Form
                   _cSched = New ctrlSched
                   With _sDlg
                       .Height = 600
                       .Width = 900
                       .AutoScaleMode = AutoScaleMode.None
                       .FormBorderStyle = FormBorderStyle.Sizable
                       Dim fontnm As String = "Arial"
                       .Font = New Font(fontnm, 9, FontStyle.Regular)

                       .BackColor = Color.White
                       .ForeColor = Color.Black

                       .Text = "Project Schedule"
                   End With

                   _sDlg.Controls.Add(_cSched)
                   With _cSched
                       .Top = 0
                       .Left = 0
                       ' The control is sized slightly smaller than the form so it fits inside the
                       ' border and caption.
                       .Width = _sDlg.Width - 24
                       .Height = _sDlg.Height - 48
                       ' Casting -1 sets every anchor flag, so the control stretches on all four
                       ' sides as the form is resized.
                       .Anchor = CType(-1, AnchorStyles)
                       .Visible = True

                       ' Colors are read before InitializeControl so the control has its color
                       ' settings from the first load.
                       ReadTaskListColors()
                       .SetColorParameters(_colorField, _clrLbls, _clrInts)

                       '' Setting the search Filter to a blank String is how _cSched determines whether 
                       '' specifically show All Records - default behavior & how the LoadData event is triggered
                       '' to get into this project's code to run a special read of the Table records
                       _scheduleFilter = ""

                       ' Only a successful initialization positions the window and marks it open.
                       ' On failure the flag stays False, so the next call builds a new form.
                       If .InitializeControl(True, _itemTblName, _parentFilter, _descriptionField, _projectNameField, _startDateField, _endDateField, _colorField, _levelField, _parentTableName, _parentStartDateField,
                           _parentEndDateField, _parentKeyField, _projectNameField, _assignedFlds) Then

                           LocateMe(_sDlg, True, "", False, False)
                           _scheduleIsOpen = True
                       End If
                   End With
               End If

           Catch ex As Exception
               WriteToLog(ex, True, "")
           End Try
       End Sub

       ''' <summary>
       ''' The window position is saved before closing. The control is then removed and shut down
       ''' before the form closes, and both references are cleared so the next ShowSchedule builds
       ''' new ones.
       ''' </summary>
       Private Shared Sub CloseSchedulePage(ByRef schedTable As DataTable, ByVal hasChanges As Boolean)
           Try
               If _sDlg IsNot Nothing Then
                   gForms.LocateMeSave(_sDlg, "")
                   If _cSched IsNot Nothing Then
                       _sDlg.Controls.Remove(_cSched)
                       _cSched.CloseControl()
                       _cSched = Nothing
                   End If

                   _sDlg.Close()
                   _sDlg = Nothing
               End If

               _scheduleIsOpen = False
               _tObj.SchedulerIsOpen = False

               ' After changes, the parent navigator is reloaded when a parent object exists.
               ' Otherwise the item worksheet is re-filtered on its current parent key, with
               ' quotes doubled, so a key O'Brien becomes 'O''Brien'.
               If hasChanges Then
                   If _pObj IsNot Nothing Then
                       _pObj.LoadNavigator(True, True, 0, "", "", True, False)
                   Else
                       Dim parentKey As String = _tObj._sheet.CurrentParentKeyID
                       If parentKey.Length > 0 Then
                           _tObj.ReloadWorksheetByFilter(_parentKeyField & " = '" & parentKey.Replace("'", "''") & "'", parentKey, False, "")
                       End If
                   End If
               End If
           Catch ex As Exception
               WriteToLog(ex, True, "")
           End Try
       End Sub

       ''' <summary>
       ''' Returns Nothing if reading fails, because the result is preset before the Try.
       ''' </summary>
       Private Shared Function LoadScheduleData() As DataTable
           LoadScheduleData = Nothing

           Dim filterStr As String = _parentFilter

           Try
               If _isChildTable Then
                   ' In child mode, the key IDs of the parent rows matching _parentFilter are
                   ' turned into a filter on the item table's parent key field. If no keys are
                   ' found, the plain _parentFilter is used.
                   Dim pList As ArrayList = ReadFieldList(_tObj._parentTable, FLD_KEYID, _parentFilter, "", False, False)
                   If pList IsNot Nothing Then
                       If pList.Count > 0 Then
                           Dim pStr As String = ""
                           Dim r As Integer = 0

                           ' _connString is captured once, when the class is first initialized. It
                           ' picks the IN list form for SQL Server or SQLite connections and an OR
                           ' chain for the others.
                           If IsConnStrSQL(_connString) Or IsConnStrSQLite(_connString) Then
                               Dim lastRow As Integer = pList.Count - 1
                               For r = 0 To lastRow
                                   pStr &= "'" & pList.Item(r).ToString.Replace("'", "''") & "', "
                               Next

                               ' For keys a and b, "'a', 'b', " is trimmed to "'a', 'b'," and the
                               ' trailing comma is then dropped.
                               pStr = pStr.Trim
                               pStr = pStr.TrimEnd(","c)
                               filterStr = _parentKeyField & " IN (" & pStr & ") AND IsDeleted = 'No'"
                           Else
                               Dim lastRow As Integer = pList.Count - 1
                               For r = 0 To lastRow
                                   pStr &= _parentKeyField & " = '" & pList.Item(r).ToString.Replace("'", "''") & "' OR "
                               Next

                               ' "P = 'a' OR P = 'b' OR " is trimmed, and then the final OR is cut
                               ' off before the text is wrapped in parentheses.
                               pStr = pStr.Trim
                               If pStr.EndsWith("OR") Then
                                   pStr = pStr.Substring(0, pStr.Length - 2)
                               End If
                               filterStr = "(" & pStr & ") AND IsDeleted = 'No'"
                           End If
                           pList.Clear()
                       End If
                   End If
               End If

               ' The child filter is ANDed on in its own parentheses so any OR inside it cannot
               ' widen the parent condition.
               If _childFilter.Length > 0 Then
                   If filterStr.Length > 0 Then filterStr += " AND "
                   filterStr += "(" & _childFilter & ")"
               End If

               LoadScheduleData = ReadTableData(_itemTblName, False, 0, filterStr, _sortText, False, False)
               If LoadScheduleData IsNot Nothing Then
                   If _isChildTable Then
                       ' Every occurrence of the parent key field name is replaced with FLD_KEYID,
                       ' which turns the item filter into one that matches the parent rows by
                       ' their key.
                       _scheduleFilter = filterStr.Replace(_parentKeyField, FLD_KEYID)
                   End If
               End If
           Catch ex As Exception
               WriteToLog(ex, True, "")
           End Try
       End Function

       Private Shared Sub ReadTaskListColors()
           ' Any failing preference read is skipped, which leaves the value reset just above. The
           ' three values are cleared first so settings from an earlier table do not carry over.
           On Error Resume Next
           _clrsDisabled = False
           _clrInts = ""
           _clrLbls = ""
           If _colorField.Length > 0 Then
               Dim s As String = UserPrefRead(_itemTblName, "TaskColorFieldDisabled", False)
               _clrsDisabled = (s = "1")
               _clrLbls = UserPrefRead(_itemTblName, "TaskColorFieldLabels", False)
               _clrInts = UserPrefRead(_itemTblName, "TaskColorDisplayInts", False)
           End If

           ' When no labels are stored, both labels and colors fall back to the scheduler status
           ' defaults, replacing any stored color values.
           If _clrLbls.Length = 0 Then
               _clrLbls = SchedulerStatusList
               _clrInts = SchedulerStatusColors
           End If
       End Sub

       ''' <summary>
       ''' Does nothing unless a color field is configured. With showEditDialog set, the shared
       ''' color values are saved to user preferences after the dialog confirms, and they are pushed
       ''' into an open schedule right away. Otherwise the colors are only displayed.
       ''' </summary>
       Friend Shared Sub ShowTaskColorDialog(showEditDialog As Boolean)
           Dim myDialog As dlgNavColors = Nothing
           Dim stepList As New ArrayList

           Try
               If _tObj Is Nothing Then
                   _tObj = gBase.ReferenceToTableObject(_wasInit, _itemTblName)
               End If

               If _colorField.Length > 0 Then
                   ReadTaskListColors()

                   ' The dialog's list of steps always comes from the scheduler status list,
                   ' whatever labels are stored.
                   Dim inputList() As String = SchedulerStatusList.Split("|"c)
                   For Each s As String In inputList
                       stepList.Add(s)
                   Next
                   inputList = Nothing

                   myDialog = New dlgNavColors

                   If showEditDialog Then
                       If myDialog.PromptForNavColors(stepList, _clrLbls,
                           _clrInts, _clrsDisabled, _colorField, _colorField, _itemTblName, False, False) Then

                           ' The disabled flag is stored as "1" or "0", which matches the "1" test
                           ' in ReadTaskListColors.
                           Dim t As String = "0"
                           If _clrsDisabled Then
                               t = "1"
                           End If
                           UserPrefSave(_itemTblName, "TaskColorFieldDisabled", t, False)
                           UserPrefSave(_itemTblName, "TaskColorFieldLabels", _clrLbls, False)
                           UserPrefSave(_itemTblName, "TaskColorDisplayInts", _clrInts, False)

                           If _scheduleIsOpen Then
                               _cSched.SetColorParameters(_colorField, _clrLbls, _clrInts)
                           End If
                       End If
                   Else
                       myDialog.DisplayNavColors(_clrLbls, _clrInts, _colorField)
                   End If
               End If
           Catch ex As Exception
               WriteToLog(ex, True, "")
           Finally
               myDialog = Nothing
           End Try
       End Sub

   End Class
