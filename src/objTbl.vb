''' <summary>
''' The base of every table object. A subclass fills the pipe-delimited design strings in
''' InitializeDesign; this class turns them into the table's reads and saves (with the design's
''' checks and calculations), its worksheet page and its record editor, and calls the subclass's
''' hooks at each step.
''' </summary>
Friend Class objTbl

#Region "Design"
    ''' <summary>
    ''' The design strings are pipe-delimited and positional: entry N of each refers to field N of
    ''' _fldNames.
    ''' </summary>
    Friend _tableName As String = ""
    Friend _fldNames As String = ""
    Friend _fldLabels As String = ""
    Friend _fldTypes As String = ""
    Friend _fldLengths As String = ""
    Friend _fldFormats As String = ""
    Friend _fldCalcs As String = ""
    Friend _fldControls As String = ""
    Friend _fldButtons As String = ""
    Friend _fldWidths As String = ""
    Friend _fldGroups As String = ""
    Friend _fldSections As String = ""
    Friend _fldRequired As String = ""
    Friend _fldVisible As String = ""
    Friend _fldLabelsDef As String = ""
    Friend _fldVisibleDef As String = ""
    Friend _fldRequiredXNH As String = ""
    ''' <summary>
    ''' AddEditRecord and ShowEditor return this field's value, and the delete prompt shows it.
    ''' </summary>
    Friend _navigatorFld As String = ""
    ''' <summary>
    ''' SaveDataRow refuses a row whose value in this field already exists under another key; an
    ''' empty name turns the check off.
    ''' </summary>
    Friend _dupCheckFld As String = ""
    ''' <summary>
    ''' CopyRecord appends "(Copy)" to this field.
    ''' </summary>
    Friend _copyField As String = ""
    Friend _colorFld As String = ""
    Friend _colorFields As String = ""
    ''' <summary>
    ''' When set, SaveDataRow fills this field on new rows where it is empty, using NextAutoNumber.
    ''' </summary>
    Friend _autoNumField As String = ""
    Friend _autoNumStart As Integer = 0
    ''' <summary>
    ''' When True, CopyRecord clears the number so the copy gets the next one.
    ''' </summary>
    Friend _autoNumIncrementOnCopy As Boolean = True
    Friend _column2Field As String = ""
    Friend _restartColumn1Field As String = ""
    Friend _defaultColumnWidth As Integer = 320
    Friend _defaultColumnWidth2 As Integer = 280
    Friend _defSort As String = ""
    Friend _formTitle As String = ""
    Friend _filterFields As String = ""
    Friend _typeAheadFields As String = ""
    Friend _crossLinkFld As String = ""
    Friend _condFmtValueField As String = ""
    Friend _condFmtFieldValues As String = ""
    Friend _condFmtFieldColors As String = ""
    Friend _condFmtLockFieldValues As Boolean = False
    Friend _storageFolderSetting As String = ""
    Friend _storageField As String = ""
    Friend _allowEnterToTabDown As Boolean = False
    ''' <summary>
    ''' When False and the design has a parent key field, SaveDataRow refuses rows whose parent key
    ''' is empty.
    ''' </summary>
    Friend _allowEditWithoutParentKey As Boolean = True
    Friend _parentTable As String = ""
    Friend _parentKeyFld As String = ""
    Friend _parentNavFld As String = ""
    Friend _childTables As String = ""
    Friend _optionBtns As String = ""
    Friend _optionSheetBtns As String = ""
    Friend _newItemOptions As String = ""
    Friend _altSectionKey As String = ""
    ''' <summary>
    ''' Schema-only table. CreateNewRecord takes new rows from it, so each new row has exactly the
    ''' design's columns.
    ''' </summary>
    Friend _newTbl As DataTable = Nothing
#End Region

#Region "State"
    ''' <summary>
    ''' The key column. Every read, duplicate filter, delete filter and sheet selection in this
    ''' class uses it.
    ''' </summary>
    Friend _keyFld As String = mData.FLD_KEYID
    ''' <summary>
    ''' Set by IsInitialized and refreshed by AddEditRecord and ViewRecord. The saves, deletes and
    ''' aggregate reads use it.
    ''' </summary>
    Friend _connString As String = ""
    ''' <summary>
    ''' The editor's field control. It exists only while an editor is open, and ShowEditor sets it
    ''' back to Nothing on closing.
    ''' </summary>
    Friend _cFlds As ctrlFlds = Nothing
    Friend _fEdit As Form = Nothing
    Friend _fPage As Form = Nothing
    Friend _sheet As ctrlSheet = Nothing
    Friend _altSheet As ctrlSheet = Nothing
    ''' <summary>
    ''' While True, a successful save does not reload the worksheet.
    ''' </summary>
    Friend _isBatchEditing As Boolean = False
    ''' <summary>
    ''' True only while SaveDataRow is running ValidateDataRow.
    ''' </summary>
    Friend _isValidatingDataEntry As Boolean = False
    ''' <summary>
    ''' EditorSave clears this before asking UpdateNewDataRow for the Save &amp; New row. A
    ''' non-empty value afterwards makes the copied row the next one and marks it as existing.
    ''' </summary>
    Friend _selectedRecordKeyID As String = ""
    Friend _lastParentKey As String = ""
    Friend _parentRecordKeyID As String = ""
    Friend SchedulerIsOpen As Boolean = False
    Private _designLoaded As Boolean = False
    ''' <summary>
    ''' _editorResult, _editorRow and _editorIsNew carry the open editor's state between ShowEditor,
    ''' LoadEditorRow and the button handlers.
    ''' </summary>
    Private _editorResult As String = ""
    Private _editorRow As DataRow = Nothing
    Private _editorIsNew As Boolean = False
#End Region

    ''' <summary>
    ''' Loads the design once (gApp asks right after creating the object), so the subclass's own
    ''' field initializers have run before InitializeDesign reads them.
    ''' </summary>
    Friend ReadOnly Property IsInitialized() As Boolean
        Get
            ' The design loads only on the first call. _designLoaded becomes True only if
            ' InitializeDesign set a table name, so a design that leaves _tableName empty is tried
            ' again on every call.
            If Not _designLoaded Then
                InitializeDesign()
                _connString = ActiveConnection()
                _designLoaded = _tableName.Length > 0
            End If
            Return _designLoaded
        End Get
    End Property

    Friend Sub CloseObject()
        Try
            ' The editor and the page are closed only if they still exist and are not disposed.
            ' After that the subclass's CloseTableObject runs.
            If _fEdit IsNot Nothing AndAlso Not _fEdit.IsDisposed Then _fEdit.Close()
            If _fPage IsNot Nothing AndAlso Not _fPage.IsDisposed Then _fPage.Close()
            CloseTableObject()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        ' These references are cleared outside the Try, so they end up Nothing even when closing
        ' throws.
        _fEdit = Nothing
        _fPage = Nothing
        _cFlds = Nothing
        _sheet = Nothing
    End Sub

#Region "Overridable hooks"
    ''' <summary>
    ''' Subclasses fill the design fields here. The base leaves _tableName empty, so IsInitialized
    ''' stays False for a plain objTbl.
    ''' </summary>
    Friend Overridable Sub InitializeDesign()
    End Sub

    Friend Overridable Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    Friend Overridable Sub ChangeUIFormat(ByRef dRow As DataRow, isNewRecord As Boolean)
    End Sub

    ''' <summary>
    ''' Fills the editor's lists: each visible cbo-refresh field through the table's comboList
    ''' action, and the remaining cbo-as and chklst fields from the system lookups.
    ''' </summary>
    Friend Overridable Sub FillLists(ByRef cFlds As ctrlFlds)
        Try
            Dim names() As String = _fldNames.Split("|"c)
            ' Controls and visibility are split using the name count, so index i matches field i.
            Dim controls() As String = mData.DesignParts(_fldControls, names.Length)
            Dim visible() As String = mData.DesignParts(_fldVisible, names.Length)
            Dim handledFields As New ArrayList
            For i As Integer = 0 To names.GetUpperBound(0)
                ' Only visible fields with a "cbo-refresh" or "cbo-refresh-" control are filled,
                ' through RunToolsOption with the comboList action. They are recorded so
                ' FillListBoxes leaves them alone.
                If visible(i) = "x" AndAlso (controls(i) = "cbo-refresh" OrElse controls(i) = "cbo-refresh-") Then
                    RunToolsOption(names(i), "", "", mCtrlAction.comboList, "")
                    handledFields.Add(names(i))
                End If
            Next
            FillListBoxes(cFlds, handledFields)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overridable Sub BeforeFormShow(ByRef cFlds As ctrlFlds, isNewRecord As Boolean)
    End Sub

    Friend Overridable Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        ' Only the color-list action does anything here, and the result is always False, meaning
        ' not handled.
        If ctrlAction = mCtrlAction.colorList Then gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
        Return False
    End Function

    Friend Overridable Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        ' The checks are done by gBase.ValidateInput, driven by the design's types, lengths,
        ' formats, required flags, calcs and controls.
        Return gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
    End Function

    Friend Overridable Sub RecordSaved(ByRef dRow As DataRow, ByVal isNewRecord As Boolean)
    End Sub

    Friend Overridable Sub UpdateNewDataRow(ByRef curRow As DataRow, isNewRecord As Boolean, isUsingSaveAddNew As Boolean)
    End Sub

    Friend Overridable Sub BeforeSavingCopiedRecord(ByRef copiedRow As DataRow, ByRef originalRow As DataRow, originalKeyID As String, copyNoOfCount As String)
    End Sub

    Friend Overridable Sub RowDeletedOrUndeleted(ByRef dRow As DataRow, isDeletedValue As String, purgeRecords As Boolean)
    End Sub

    Friend Overridable Sub RefreshConditionalFormattingFields()
    End Sub

    Friend Overridable Sub ConditionalFormattingUpdated(disableColors As String, fieldValues As String, fieldColors As String, fieldNames As String)
    End Sub

    Friend Overridable Sub LoadTableList(ByRef tableName As String, ByRef parentKeyID As String, ByRef parentName As String, fieldName As String)
    End Sub

    Friend Overridable Sub CloseTableObject()
    End Sub
#End Region

#Region "Reads"
    Friend Function ReadTableData(showMessage As Boolean, numberOfRows As Integer, filterText As String, sortText As String,
                                  Optional includeDeleted As Boolean = False, Optional b6 As Boolean = False, Optional b7 As Boolean = False) As DataTable
        ' An empty sort falls back to the design's default sort.
        If sortText.Length = 0 Then sortText = _defSort
        Return gBase.ReadTableData(_tableName, showMessage, numberOfRows, filterText, sortText, False, False)
    End Function

    ''' <summary>
    ''' The row with the key, or else the one whose navigator field holds navValue; Nothing when
    ''' there is none.
    ''' </summary>
    Friend Function ReadDataRow(keyID As String, navValue As String, fieldName As String, showMessage As Boolean) As DataRow
        Return gBase.ReadDataRow(_tableName, keyID, navValue, fieldName)
    End Function

    Friend Function ReadFieldValueByFilter(fieldName As String, filterText As String, showMessage As Boolean) As String
        Dim tbl As DataTable = gBase.ReadTableData(_tableName, showMessage, 1, filterText, "", False, False)
        ' The read asks for one row and only its field is used. Returns "" when there is no row or
        ' the table lacks the field.
        If tbl IsNot Nothing AndAlso tbl.Rows.Count > 0 AndAlso tbl.Columns.Contains(fieldName) Then Return tbl.Rows(0)(fieldName).ToString
        Return ""
    End Function

    ''' <summary>
    ''' An aggregate (MAX, MIN, SUM, COUNT, AVG) of a field over the rows the filter selects; ""
    ''' when no row has a value.
    ''' </summary>
    Friend Function ReadAggregateValue(fieldName As String, filterText As String, aggregate As String) As String
        ' For example, "MAX", "Reference_No" and an empty filter give "SELECT MAX(Reference_No) AS
        ' AggValue FROM Library_Users".
        Dim qry As String = "SELECT " & aggregate & "(" & fieldName & ") AS AggValue FROM " & _tableName
        If filterText.Length > 0 Then qry &= " WHERE " & filterText
        Dim tbl As DataTable = gData.ReadDataTable(_connString, qry, "", _tableName, "", "", "", "", "", 0, False)
        ' A NULL aggregate, such as MAX over an empty table, gives "".
        If tbl IsNot Nothing AndAlso tbl.Rows.Count > 0 AndAlso Not IsDBNull(tbl.Rows(0)(0)) Then Return tbl.Rows(0)(0).ToString
        Return ""
    End Function

    ''' <summary>
    ''' A new row of this table holding the design's defaults; a new key when asked.
    ''' </summary>
    Friend Function CreateNewRecord(createKey As Boolean, showMessage As Boolean) As DataRow
        ' The schema table is built here too when the subclass's InitializeDesign did not build
        ' it.
        If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, showMessage)
        Dim newRow As DataRow = _newTbl.NewRow
        ' The key is made only when createKey is set; otherwise SaveDataRow adds it on a new save.
        If createKey Then newRow(_keyFld) = mData.CreateUniqueID()
        gBase.ApplyFieldCalcs(newRow, _fldNames, _fldCalcs, True, True)
        Return newRow
    End Function
#End Region

#Region "Saves"
    ''' <summary>
    ''' Saves the row after the design's checks (ValidateDataRow, the parent key, the duplicate
    ''' check) and numbering; returns the rows saved, or -1 when refused or failed.
    ''' </summary>
    Friend Function SaveDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean, runChecks As Boolean) As Integer
        Dim rowsSaved As Integer = -1
        Try
            ' A new row without a key gets one before the checks, so the duplicate filter can
            ' exclude it and the sheet reload can select it.
            If isNewRecord AndAlso dRow(_keyFld).ToString.Length = 0 Then dRow(_keyFld) = mData.CreateUniqueID()
            ' Numbering applies only to new rows whose number is empty. A row that already has a
            ' number keeps it, and CopyRecord clears the number to get a fresh one.
            If isNewRecord AndAlso _autoNumField.Length > 0 AndAlso dRow(_autoNumField).ToString.Length = 0 Then dRow(_autoNumField) = NextAutoNumber()
            If runChecks Then
                ' The flag is set only around ValidateDataRow, so code it calls can tell it runs
                ' inside a save.
                _isValidatingDataEntry = True
                Dim isValid As Boolean = ValidateDataRow(dRow, isNewRecord, promptUser)
                _isValidatingDataEntry = False
                If Not isValid Then Return -1
                ' This check runs only when edits without a parent are not allowed. The message
                ' names the parent's navigator field by its label.
                If Not _allowEditWithoutParentKey AndAlso _parentKeyFld.Length > 0 AndAlso dRow(_parentKeyFld).ToString.Length = 0 Then
                    If promptUser Then MessageBox.Show("Please choose the " & gBase.FieldLabel(_parentNavFld, _fldNames, _fldLabels) & " this record belongs to.", "No Parent Record", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return -1
                End If
                If _dupCheckFld.Length > 0 AndAlso dRow(_dupCheckFld).ToString.Length > 0 Then
                    ' Quotes are doubled. For example, value O'Neil with key K1 gives "<field> =
                    ' 'O''Neil' AND <key> <> 'K1'". Excluding the row's own key lets an existing
                    ' record be saved again unchanged.
                    Dim dupFilter As String = _dupCheckFld & " = '" & dRow(_dupCheckFld).ToString.Replace("'", "''") & "' AND " & _keyFld & " <> '" & dRow(_keyFld).ToString.Replace("'", "''") & "'"
                    If ReadFieldValueByFilter(_keyFld, dupFilter, False).Length > 0 Then
                        If promptUser Then MessageBox.Show("A record with this " & gBase.FieldLabel(_dupCheckFld, _fldNames, _fldLabels) & " already exists:" & vbCrLf & dRow(_dupCheckFld).ToString, "Duplicate Record", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return -1
                    End If
                End If
            End If
            ' A result of 0 rows counts as failure and becomes -1, so callers only need to test
            ' for > 0.
            rowsSaved = gData.SaveDataRow(dRow, _connString, _tableName, _fldNames, _fldTypes, isNewRecord, promptUser)
            If rowsSaved > 0 Then
                ' The subclass's RecordSaved runs only after a successful save; objLibUsers
                ' refreshes its user cache there.
                RecordSaved(dRow, isNewRecord)
                ' The worksheet reloads and selects the saved key, unless batch editing is on or
                ' no sheet is open.
                If Not _isBatchEditing AndAlso _sheet IsNot Nothing Then _sheet.LoadData(False, dRow(_keyFld).ToString)
            Else
                rowsSaved = -1
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            rowsSaved = -1
        End Try
        Return rowsSaved
    End Function

    Friend Function SaveDataRowNoChecks(ByRef dRow As DataRow, isNewRecord As Boolean) As Boolean
        Return gData.SaveDataRow(dRow, _connString, _tableName, _fldNames, _fldTypes, isNewRecord, False) > 0
    End Function

    ''' <summary>
    ''' With a start of 1000000: no rows gives MAX "" and returns 1000000; MAX 1000004 returns
    ''' 1000005; MAX 5 is below the start and returns 1000000.
    ''' </summary>
    Private Function NextAutoNumber() As Long
        Dim lastVal As String = ReadAggregateValue(_autoNumField, "", "MAX")
        If IsNumeric(lastVal) AndAlso CLng(lastVal) >= _autoNumStart Then Return CLng(lastVal) + 1
        Return _autoNumStart
    End Function

    ''' <summary>
    ''' Marks the record deleted ("Yes") or restores it ("No"), or with purge removes it; the
    ''' subclass hears of it through RowDeletedOrUndeleted.
    ''' </summary>
    Friend Function DeleteRecord(keyID As String, isDeletedValue As String, purgeRecord As Boolean) As Boolean
        Return DeleteRow(ReadDataRow(keyID, "", "", False), isDeletedValue, purgeRecord)
    End Function

    Private Function DeleteRow(dRow As DataRow, isDeletedValue As String, purgeRecord As Boolean) As Boolean
        Try
            If dRow Is Nothing Then Return False
            Dim keyID As String = dRow(_keyFld).ToString
            Dim keyFilter As String = _keyFld & " = '" & keyID.Replace("'", "''") & "'"
            Dim rows As Integer
            ' A purge deletes the record by its key filter. Otherwise only IsDeleted changes, and
            ' the row is saved as an existing record with prompts on.
            If purgeRecord Then
                rows = gData.DeleteByQueryOrKey(_connString, _tableName, keyFilter, keyID, False, True)
            Else
                dRow("IsDeleted") = isDeletedValue
                rows = gData.SaveDataRow(dRow, _connString, _tableName, _fldNames, _fldTypes, False, True)
            End If
            ' The subclass hears of the change only when at least one row was changed.
            If rows > 0 Then RowDeletedOrUndeleted(dRow, isDeletedValue, purgeRecord)
            Return rows > 0
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Saves a copy of the record with a new key (and a new number, and "(Copy)" on the copy
    ''' field); returns the copy, or Nothing.
    ''' </summary>
    Friend Function CopyRecord(keyID As String, copyNoOfCount As String) As DataRow
        Try
            Dim origRow As DataRow = ReadDataRow(keyID, "", "", False)
            If origRow Is Nothing Then Return Nothing
            Dim newRow As DataRow = CreateNewRecord(True, False)
            ' Every column except the key is copied where the original has it, so the new key from
            ' CreateNewRecord stays.
            For Each col As DataColumn In newRow.Table.Columns
                If col.ColumnName <> _keyFld AndAlso origRow.Table.Columns.Contains(col.ColumnName) Then newRow(col.ColumnName) = origRow(col.ColumnName)
            Next
            ' The design's calcs run again over the copied values.
            gBase.ApplyFieldCalcs(newRow, _fldNames, _fldCalcs, True, False)
            ' With "Smith" in the copy field, count "1" gives "Smith (Copy)" and count "3" gives
            ' "Smith (Copy 3)".
            If _copyField.Length > 0 Then newRow(_copyField) = newRow(_copyField).ToString & " (Copy" & If(copyNoOfCount = "1", "", " " & copyNoOfCount) & ")"
            ' Clearing the number makes SaveDataRow assign the next one.
            If _autoNumField.Length > 0 AndAlso _autoNumIncrementOnCopy Then newRow(_autoNumField) = DBNull.Value
            BeforeSavingCopiedRecord(newRow, origRow, keyID, copyNoOfCount)
            ' The copy goes through the full checks with prompts, including the duplicate check. A
            ' refused save returns Nothing.
            If SaveDataRow(newRow, True, True, True) > 0 Then Return newRow
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return Nothing
    End Function
#End Region

#Region "Lists of the editor"
    ''' <summary>
    ''' Fills the editor's list controls that the subclass did not handle from the system lookups
    ''' of this table.
    ''' </summary>
    Friend Sub FillListBoxes(ByRef cFlds As ctrlFlds, handledFields As ArrayList)
        Try
            Dim names() As String = _fldNames.Split("|"c)
            Dim controls() As String = _fldControls.Split("|"c)
            ' The loop stops at the shorter of the two lists, so a short controls string cannot be
            ' indexed past its end.
            For i As Integer = 0 To Math.Min(names.GetUpperBound(0), controls.GetUpperBound(0))
                If handledFields IsNot Nothing AndAlso handledFields.Contains(names(i)) Then Continue For
                ' Fields whose control starts with "cbo-as" or "chklst", or is exactly "cbo", are
                ' filled from the system lookups for this table and field. An empty or missing
                ' list leaves the control unchanged.
                If controls(i).StartsWith("cbo-as") OrElse controls(i) = "cbo" OrElse controls(i).StartsWith("chklst") Then
                    Dim values As ArrayList = gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, _tableName, names(i))
                    If values IsNot Nothing AndAlso values.Count > 0 Then cFlds.FillComboListBox(values, names(i), True, True)
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Offers the values already entered in a type-ahead field as its text box's suggestions.
    ''' </summary>
    Friend Sub TypeAheadFillList(fieldName As String)
        Try
            ' Runs only while an editor is open and only for listed fields. Wrapping in pipes
            ' matches whole names, so "Name" does not match "First_Name".
            If _cFlds Is Nothing OrElse Not ("|" & _typeAheadFields & "|").Contains("|" & fieldName & "|") Then Exit Sub
            Dim txt As TextBox = TryCast(_cFlds.FindMyControl(fieldName), TextBox)
            ' Suggestions come from the field's values in active rows.
            Dim values As ArrayList = gBase.ReadFieldList(_tableName, fieldName, mData.FILTER_ACTIVE, "", False, False)
            If txt Is Nothing OrElse values Is Nothing Then Exit Sub
            Dim source As New AutoCompleteStringCollection
            Dim texts As New List(Of String)
            For Each v As Object In values
                texts.Add(v.ToString)
            Next
            source.AddRange(texts.ToArray)
            txt.AutoCompleteCustomSource = source
            txt.AutoCompleteSource = AutoCompleteSource.CustomSource
            txt.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file storage folder of a record's storage field, or the file it names.
    ''' </summary>
    Friend Sub StorageFolderInitiate(ByRef cFlds As ctrlFlds, parentKey As String, buttonTextOrAction As String, showMessage As Boolean)
        Try
            If _storageField.Length = 0 Then Exit Sub
            Dim storedPath As String = cFlds.GetFieldValue(_storageField)
            ' "OpenFile" with a stored path launches that path. Any other action, or an empty
            ' path, opens a file dialog starting at the stored path, and a chosen path goes into
            ' the editor field without being saved.
            If buttonTextOrAction = "OpenFile" AndAlso storedPath.Length > 0 Then
                gFiles.LaunchFile(storedPath, 0, False)
            Else
                Dim folder As String = gDialogs.ShowOpenDialog("Choose the File to Link", "*.*", storedPath, False)
                If folder.Length > 0 Then cFlds.SetFieldValue(folder, _storageField, "")
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
    End Sub
#End Region

#Region "Pages and the editor"
    ''' <summary>
    ''' Filters the worksheet of this table and reloads it.
    ''' </summary>
    Friend Sub ReloadWorksheetByFilter(filterText As String, parentKeyID As String, showAllRows As Boolean, sortText As String)
        If _sheet Is Nothing Then Exit Sub
        ' The parent key is remembered before filtering.
        _lastParentKey = parentKeyID
        _sheet.SetParentFilter(filterText, parentKeyID)
        If sortText.Length > 0 Then _sheet.SetSortOrder(sortText)
        _sheet.LoadData(False)
    End Sub

    ''' <summary>
    ''' Reloads the table's page (its navigator list of records).
    ''' </summary>
    Friend Sub LoadNavigator(reloadData As Boolean, keepSelection As Boolean, numberOfRows As Integer, filterText As String, selectKeyID As String, showDeleted As Boolean, showMessage As Boolean)
        ' Reloads the sheet and selects selectKeyID when a sheet is open.
        If _sheet IsNot Nothing Then _sheet.LoadData(False, selectKeyID)
    End Sub

    ''' <summary>
    ''' Opens the editor: a new record (with the parent's key and name), a copy, or an existing
    ''' record; with isDeletedRecord it marks the record deleted (or restores it) instead. Returns
    ''' the saved record's navigator value, or "" when nothing was saved.
    ''' </summary>
    Friend Function AddEditRecord(keyValue As String, isNewRecord As Boolean, isCopyRecord As Boolean, isDeletedRecord As Boolean,
                                  parentKeyID As String, parentName As String, isModal As Boolean, updateSheet As Boolean) As String
        Dim dRow As DataRow = Nothing
        Try
            ' The connection is read again on each call.
            _connString = ActiveConnection()
            If isDeletedRecord Then
                dRow = ReadDataRow(keyValue, "", "", False)
                If dRow Is Nothing Then Return ""
                ' A row with "Yes" is restored to "No"; any other value is marked "Yes".
                Dim newValue As String = If(dRow("IsDeleted").ToString = "Yes", "No", "Yes")
                If MessageBox.Show(If(newValue = "Yes", "Mark this record for deletion?", "Restore this deleted record?") & vbCrLf & dRow(_navigatorFld).ToString,
                                   _formTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return ""
                If Not DeleteRow(dRow, newValue, False) Then Return ""
                If _sheet IsNot Nothing Then _sheet.LoadData(False)
                ' After a delete or restore, the navigator value is returned even though no editor
                ' opened.
                Return dRow(_navigatorFld).ToString
            End If
            If isCopyRecord Then
                dRow = CopyRecord(keyValue, "1")
                If dRow Is Nothing Then Return ""
                ' CopyRecord has already saved the copy, so the editor opens it as an existing
                ' record.
                isNewRecord = False
            ElseIf isNewRecord OrElse keyValue.Length = 0 Then
                isNewRecord = True
                dRow = CreateNewRecord(True, False)
                If _parentKeyFld.Length > 0 AndAlso parentKeyID.Length > 0 Then
                    dRow(_parentKeyFld) = parentKeyID
                    ' The parent's name comes from the caller or, when that is empty, is read from
                    ' the parent table by key.
                    If _parentNavFld.Length > 0 Then dRow(_parentNavFld) = If(parentName.Length > 0, parentName, gBase.ReadFieldValueByKey(_parentTable, _parentNavFld, parentKeyID, False))
                End If
                UpdateNewDataRow(dRow, True, False)
            Else
                dRow = ReadDataRow(keyValue, "", "", True)
                If dRow Is Nothing Then Return ""
            End If
            ' The editor's parent key is remembered from the row being edited.
            If _parentKeyFld.Length > 0 Then _parentRecordKeyID = dRow(_parentKeyFld).ToString
            Return ShowEditor(dRow, isNewRecord, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Shows a record (by key, or the given row, or an empty new one) in the editor without saving.
    ''' </summary>
    Friend Function ViewRecord(keyID As String, dRow As DataRow) As Boolean
        Try
            _connString = ActiveConnection()
            ' With a key the row is read; with neither key nor row, a fresh unsaved row is shown.
            If dRow Is Nothing Then dRow = If(keyID.Length > 0, ReadDataRow(keyID, "", "", True), CreateNewRecord(True, False))
            If dRow Is Nothing Then Return False
            ShowEditor(dRow, keyID.Length = 0, True)
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The modal editor of one row: the design's fields with Save & Close, Save & New and Cancel,
    ''' the option buttons, and Print. Returns the navigator value of the last row saved.
    ''' </summary>
    Private Function ShowEditor(dRow As DataRow, isNewRecord As Boolean, viewOnly As Boolean) As String
        ' The result is reset so that an editor cancelled without any save returns "".
        _editorResult = ""
        ' The width is both column widths plus 80. For objLibUsers that is 380 + 300 + 80 = 760
        ' wide, and 640 tall.
        _fEdit = New Form With {.Text = If(_formTitle.Length > 0, _formTitle, _tableName.Replace("_", " ")), .StartPosition = FormStartPosition.Manual,
            .Name = _tableName & "-Editor", .ShowInTaskbar = False, .Size = New Size(_defaultColumnWidth + _defaultColumnWidth2 + 80, 640),
            .Font = New Font("Arial", 9.0!), .BackColor = gPrefs.PrefFormBackColor, .KeyPreview = True}
        If My.Application.OpenForms.Count > 0 Then _fEdit.Icon = My.Application.OpenForms(0).Icon
        ' The bar lays out right to left, so the first button added, Cancel, sits rightmost,
        ' followed by Save & Close, Save & New, Print and the option buttons.
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 38, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(4)}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = If(viewOnly, "Close", "Cancel"), .AutoSize = True, .DialogResult = DialogResult.Cancel}
        bar.Controls.Add(btnCancel)
        If Not viewOnly Then
            Dim btnSaveNew As New Button With {.Name = "btnSaveNew", .Text = "Save && New", .AutoSize = True}
            Dim btnSave As New Button With {.Name = "btnSave", .Text = "Save && Close", .AutoSize = True}
            AddHandler btnSave.Click, AddressOf EditorSave_Click
            AddHandler btnSaveNew.Click, AddressOf EditorSave_Click
            bar.Controls.AddRange({btnSave, btnSaveNew})
            Dim btnPrint As New Button With {.Name = "btnPrint", .Text = "Print", .AutoSize = True}
            AddHandler btnPrint.Click, AddressOf EditorPrint_Click
            bar.Controls.Add(btnPrint)
            ' Each option entry shows only the text before "//". Empty entries are skipped, so an
            ' empty _optionBtns adds no buttons.
            For Each optBtn As String In _optionBtns.Split("|"c)
                Dim caption As String = optBtn.Split({"//"}, StringSplitOptions.None)(0)
                If caption.Length = 0 Then Continue For
                Dim btnOption As New Button With {.Text = caption, .AutoSize = True, .BackColor = Color.LightYellow}
                AddHandler btnOption.Click, AddressOf EditorOption_Click
                bar.Controls.Add(btnOption)
            Next
        End If
        ' Cancel and the Esc key close the dialog with Cancel.
        _fEdit.CancelButton = btnCancel
        _fEdit.Controls.Add(bar)
        LoadEditorRow(dRow, isNewRecord, viewOnly)
        gForms.LocateMe(_fEdit, False, _tableName & "-Editor", False, True)
        ' This blocks until Cancel, or until Save & Close sets DialogResult to OK.
        _fEdit.ShowDialog()
        ' Once closed, the position is saved, the form is disposed and the editor references are
        ' cleared, so other methods see no open editor.
        gForms.LocateMeSave(_fEdit, _tableName & "-Editor")
        _fEdit.Dispose()
        _fEdit = Nothing
        _cFlds = Nothing
        Return _editorResult
    End Function

    ''' <summary>
    ''' Builds the editor's fields for the row (after the subclass's ChangeUIFormat), fills its
    ''' lists and shows the row's values.
    ''' </summary>
    Private Sub LoadEditorRow(dRow As DataRow, isNewRecord As Boolean, viewOnly As Boolean)
        ' ChangeUIFormat runs before the fields are built, so the subclass's design changes for
        ' this row take effect.
        ChangeUIFormat(dRow, isNewRecord)
        ' On Save & New the previous field control is removed and disposed before a new one
        ' replaces it.
        If _cFlds IsNot Nothing Then
            _fEdit.Controls.Remove(_cFlds)
            _cFlds.Dispose()
        End If
        _cFlds = New ctrlFlds With {.Dock = DockStyle.Fill}
        _fEdit.Controls.Add(_cFlds)
        _cFlds.BringToFront()
        _cFlds.LoadDesign(Me, viewOnly)
        ' The row is loaded before FillLists, so list code can read its values through _cFlds, and
        ' again after, so those values show in the filled lists.
        _cFlds.LoadRow(dRow)
        FillLists(_cFlds)
        _cFlds.LoadRow(dRow)
        BeforeFormShow(_cFlds, isNewRecord)
        ' The row and its new flag are kept for the Save and Print handlers.
        _editorRow = dRow
        _editorIsNew = isNewRecord
    End Sub

    ''' <summary>
    ''' The editor's "Save & Close" and "Save & New" (btnSaveNew) buttons.
    ''' </summary>
    Private Sub EditorSave_Click(sender As Object, e As EventArgs)
        ' The button's name tells Save & New apart from Save & Close.
        EditorSave(CType(sender, Button).Name = "btnSaveNew")
    End Sub

    ''' <summary>
    ''' The editor's Print button prints the row with the values shown.
    ''' </summary>
    Private Sub EditorPrint_Click(sender As Object, e As EventArgs)
        Try
            ' Edits are copied into the row before printing, so the print shows unsaved values;
            ' the row itself is not saved here.
            _cFlds.WriteValuesToRow(_editorRow)
            gBase.ShowPrintOptions(Me, _editorRow)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' An option button of the editor (its text the part of the option before "//").
    ''' </summary>
    Private Sub EditorOption_Click(sender As Object, e As EventArgs)
        Try
            ' The option's caption is passed as the button text, with the beforeListOpen action
            ' and the key shown in the editor.
            RunToolsOption("", CType(sender, Button).Text, "", mCtrlAction.beforeListOpen, _cFlds.GetFieldValue(_keyFld))
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub EditorSave(addNew As Boolean)
        Try
            Dim dRow As DataRow = _editorRow
            _cFlds.WriteValuesToRow(dRow)
            ' A refused or failed save leaves the editor open with the values as typed.
            If SaveDataRow(dRow, _editorIsNew, True, True) <= 0 Then Exit Sub
            ' The result is updated on each save, so Save & New followed by Cancel still returns
            ' the last saved navigator value.
            _editorResult = dRow(_navigatorFld).ToString
            If Not addNew Then
                _fEdit.DialogResult = DialogResult.OK
                Exit Sub
            End If
            Dim nextRow As DataRow = dRow
            Dim nextIsNew As Boolean = True
            _selectedRecordKeyID = ""
            ' After saving an existing record, a copy of its values goes to UpdateNewDataRow.
            ' NewRow with ItemArray copies the values without adding the row to the table.
            If Not _editorIsNew Then
                nextRow = dRow.Table.NewRow
                nextRow.ItemArray = dRow.ItemArray
                UpdateNewDataRow(nextRow, False, True)
                nextIsNew = _selectedRecordKeyID.Length = 0
            End If
            ' A new next row takes the parent key and parent name of the row just saved.
            If nextIsNew Then
                nextRow = CreateNewRecord(True, False)
                If _parentKeyFld.Length > 0 Then
                    nextRow(_parentKeyFld) = dRow(_parentKeyFld)
                    If _parentNavFld.Length > 0 Then nextRow(_parentNavFld) = dRow(_parentNavFld)
                End If
                UpdateNewDataRow(nextRow, True, True)
            End If
            ' The editor is reloaded in place and the dialog stays open.
            LoadEditorRow(nextRow, nextIsNew, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

End Class
