''' <summary>
''' Describes the audit findings table and its data-entry form to the objTbl base class, and reacts
''' to that form's events. Parallel pipe-delimited strings give per-column settings, and
''' InitializeDesign copies them into the base fields. The base class then calls the overridden
''' hooks: FillLists fills combos, RunToolsOption handles option buttons and control actions,
''' ValidateDataRow and RecordSaved bracket a save, and BeforeFormShow runs before the form appears.
''' When issue tracking is on, corrective action plans become a child table, and a finding's changed
''' Audit_Findings_ID is written into its plans after saving. AddFindingFromWorkpaper leaves
''' workpaper and audit values in instance fields that BeforeFormShow uses once and then clears.
''' </summary>
Friend Class objFindings
    Inherits objTbl

    Private _tableNameEx As String = "Audit_Findings"
    ''' <summary>
    ''' Column names, 38 entries. Every other _fld*Ex string is read by position against this list,
    ''' so adding or moving a column means putting an entry at the same position in each of those
    ''' strings. Loops such as the one in FillLists index one split array by another's bounds.
    ''' </summary>
    Private _fldNamesEx As String =
        "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|" &
        "Workpaper_Type|Audit_Activity_ID|Audit_Fieldwork_ID|" &
        "Finding_Section|Finding_Status|Finding_Group|Finding_Category|Finding_Type|Finding_Subject|" &
        "Person_Responsible|Response_Due_Date|Person_Responsible_Email|Finding_Reviewer|Finding_Approval_Level|" &
        "Finding_History|" &
        "Is_Corrective_Action_Needed|Is_Included_Audit_Report|Is_Finding_Closed|" &
        "Finding_Description|Finding_Cause|Finding_Criteria|Discussion_Background|Finding_Recommendation|" &
        "Management_Response|Concluding_Comments|" &
        "Corrective_Actions_ID|" &
        "Audit_Fieldwork_KeyID|Audit_Activity_KeyID|" &
        "DupCheck|Audit_Findings_ID"
    ''' <summary>
    ''' Labels match names by position. A blank label follows a combined label such as "Section /
    ''' Status" or "Created By / Date / WP Type", which covers the fields after it. The "+" entries
    ''' in _fldGroupsEx sit on those same leading fields.
    ''' </summary>
    Private _fldLabelsEx As String =
        "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|" &
        "Created By / Date / WP Type|||" &
        "Audit Name|Associated Workpaper|" &
        "Section / Status||" &
        "Finding Group|Finding Category|Finding Type|Subject|" &
        "Person Responsible / Due Date||Person Responsible Email|Reviewer|Approval Level|" &
        "Review - Approval History|" &
        "Corrective Action Plan Is Needed|Include in Audit Report|This Finding is Closed|" &
        "Finding|Cause|Criteria|Consequences / Discussion|Recommendation|" &
        "Management Response|Concluding Comments|" &
        "Corrective Action Plans|" &
        "Workpaper Key|Parent Key|" &
        "DupCheck|Record ID"
    ''' <summary>
    ''' SQL-style type per column. TEXT is used for the long narrative fields and Finding_History,
    ''' and INT for Corrective_Actions_ID.
    ''' </summary>
    Private _fldTypesEx As String =
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|" &
        "VARCHAR|VARCHAR|VARCHAR|" &
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
        "VARCHAR|DATETIME|VARCHAR|VARCHAR|VARCHAR|" &
        "TEXT|" &
        "VARCHAR|VARCHAR|VARCHAR|" &
        "TEXT|TEXT|TEXT|TEXT|TEXT|" &
        "TEXT|TEXT|" &
        "INT|" &
        "VARCHAR|VARCHAR|" &
        "VARCHAR|VARCHAR"
    ''' <summary>
    ''' Maximum lengths by position, where 0 goes with the DATETIME, NUMERIC, TEXT and INT columns.
    ''' For example, Finding_Section allows 10 characters and Finding_Subject allows 100.
    ''' </summary>
    Private _fldLengthsEx As String =
        "100|4|4|4|50|0|50|0|" &
        "50|255|255|" &
        "10|30|30|30|30|100|" &
        "100|0|100|50|50|" &
        "0|" &
        "10|10|10|" &
        "0|0|0|0|0|" &
        "0|0|" &
        "0|" &
        "255|50|" &
        "255|255"
    ''' <summary>
    ''' Display formats by position. "sys" marks the system columns, "dt" Created_Date, "d"
    ''' Response_Due_Date, "email" Person_Responsible_Email and "n0" Corrective_Actions_ID.
    ''' </summary>
    Private _fldFormatsEx As String =
        "sys|sys|sys|sys|sys|sys||dt|" &
        "|||" &
        "||||||" &
        "|d|email|||" &
        "|" &
        "|||" &
        "|||||" &
        "||" &
        "n0|" &
        "||" &
        "|"
    ''' <summary>
    ''' Required markers: "x" on Audit_Activity_ID, Audit_Fieldwork_ID and Finding_Status, "nh" on
    ''' creator and section/group fields. InitializeDesign keeps this raw form in _fldRequiredXNH
    ''' and may strip "nh" for _fldRequired.
    ''' </summary>
    Private _fldRequiredEx As String =
        "||||||nh|nh|" &
        "|x|x|" &
        "nh|x|nh|nh|nh|nh|" &
        "|||||" &
        "|" &
        "|||" &
        "|||||" &
        "||" &
        "|" &
        "||" &
        "|"
    ''' <summary>
    ''' "x" marks a visible column. Is_Corrective_Action_Needed and Corrective_Actions_ID are blank
    ''' here and only become visible when InitializeDesign finds issue tracking enabled.
    ''' </summary>
    Private _fldVisibleEx As String =
        "|x|x||||x|x|" &
        "x|x|x|" &
        "x|x|x|x|x|x|" &
        "x|x|x|x|x|" &
        "x|" &
        "|x|x|" &
        "x|x|x|x|x|" &
        "x|x|" &
        "|" &
        "|||"
    ''' <summary>
    ''' Per-column calculations passed to ValidateInput. Finding_Status defaults to "10-Not
    ''' Started", and Workpaper_Type falls back to NA when blank. The last two entries build
    ''' DupCheck and the navigator Audit_Findings_ID from bracketed field names, and differ only in
    ''' DupCheck's trailing ([Audit_Activity_KeyID]).
    ''' </summary>
    Private _fldCalcsEx As String =
        "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|" &
        "@IF([Workpaper_Type] = '' ! NA ! [Workpaper_Type])|||" &
        "|@DEFAULT(10-Not Started)|||||" &
        "|||||" &
        "|" &
        "|||" &
        "|||||" &
        "||" &
        "|" &
        "||" &
        "[Finding_Section]. [Finding_Group] - [Finding_Category] - [Finding_Type]: [Finding_Subject] ([Audit_Activity_KeyID])|[Finding_Section]. [Finding_Group] - [Finding_Category] - [Finding_Type]: [Finding_Subject]"
    ''' <summary>
    ''' Control kinds by position. FillLists acts on "cbo-refresh", any "txt…" value and the plain
    ''' "cbo" Audit_Fieldwork_ID. "cbo-as-btn" on Finding_Group goes with the library picker in
    ''' RunToolsOption case 600.
    ''' </summary>
    Private _fldControlsEx As String =
        "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|" &
        "txt|cbo-refresh|cbo|" &
        "txt|cbo-as|cbo-as-btn|cbo-as|cbo-as|txt|" &
        "cbo-refresh|txt|txt|cbo-refresh|cbo-as|" &
        "lst-6|" &
        "chktxt|chktxt|chktxt|" &
        "txt-mm|txt-mm|txt-mm|txt-mm|txt-mm|" &
        "txt-mm|txt-mm|" &
        "lst-table|" &
        "txt|txt|" &
        "txt|txt"
    ''' <summary>
    ''' Only Finding_History carries a button, "Delete", for its history list.
    ''' </summary>
    Private _fldButtonsEx As String =
        "||||||||" &
        "|||" &
        "||||||" &
        "|||||" &
        "Delete|" & 'Finding_History
        "|||" &
        "|||||" &
        "||" &
        "|" &
        "||" &
        "|"
    ''' <summary>
    ''' Relative widths; 1.7 and 1.3 widen Person_Responsible and Response_Due_Date, and 0.5 narrows
    ''' EditDate.
    ''' </summary>
    Private _fldWidthsEx As String =
        "1|1|1|1|1|0.5|1|1|" &
        "1|1|1|" &
        "1|1|1|1|1|1|" &
        "1.7|1.3|1|1|1|" &
        "1|" &
        "1|1|1|" &
        "1|1|1|1|1|" &
        "1|1|" &
        "1|" &
        "1|1|" &
        "1|1"
    Private _fldGroupsEx As String =
        "|1+|||||2+||" &
        "|||" &
        "1+||||||" &
        "1+|||||" &
        "|" &
        "|||" &
        "|||||" &
        "||" &
        "|" &
        "||" &
        "|"
    ''' <summary>
    ''' Section captions by position. The Standard Issue Template text sits on Finding_Group, whose
    ''' button runs case 600. "Document Review and Approval" sits on Finding_Reviewer, which is also
    ''' _column2FieldEx.
    ''' </summary>
    Private _fldSectionsEx As String =
        "||||||||" &
        "|||" &
        "||Click the yellow button to select a Standard Issue Template-@byg||||" &
        "|||Document Review and Approval-@byg||" &
        "|" &
        "|||" &
        "|||||" &
        "||" &
        "|" &
        "||" &
        "|"

    ''' <summary>
    ''' Handed to the base _column2Field and _restartColumn1Field in InitializeDesign, along with
    ''' the two default widths below.
    ''' </summary>
    Private _column2FieldEx As String = "Finding_Reviewer"
    Private _restartColumn1FieldEx As String = "Finding_Description"
    Private _defaultColumnWidthEx As Integer = 350
    Private _defaultColumnWidthEx2 As Integer = 300

    ''' <summary>
    ''' Navigator field. It is the computed name compared in RecordSaved and copied into corrective
    ''' action plans.
    ''' </summary>
    Private _navigatorFldEx As String = "Audit_Findings_ID"
    Private _dupCheckFldEx As String = "DupCheck"
    Private _copyFieldEx As String = "Finding_Group"
    Private _colorFldEx As String = "Finding_Status"
    ''' <summary>
    ''' Passed to the base _colorFields as written. _colorFldEx above names the status column.
    ''' </summary>
    Private _colorFieldsEx As String = "IsActive|Finding Status"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _autoNumIncrementOnCopyEx As Boolean = True
    Private _crossLinkFldEx As String = ""
    ''' <summary>
    ''' Default ordering groups findings by audit, then workpaper, then section, status and
    ''' classification.
    ''' </summary>
    Private _defSortEx As String = "Audit_Activity_ID ASC, Audit_Fieldwork_ID ASC, Finding_Section ASC, Finding_Status ASC, Finding_Group ASC, Finding_Category ASC, Finding_Type ASC"
    Private _formTitleEx As String = "Findings"
    Private _filterFieldsEx As String = "IsActive|Audit_Activity_ID|Finding_Status|Workpaper_Type"
    Private _typeAheadFieldsEx As String = ""
    ''' <summary>
    ''' Workpaper_Type drives conditional formatting. Because it is non-empty, InitializeDesign
    ''' calls RefreshConditionalFormattingFields.
    ''' </summary>
    Private _condFmtValueFieldEX As String = "Workpaper_Type"
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False
    Private _usingCustomOptions As Boolean = True

    ''' <summary>
    ''' Audit_Activity is the parent. Its key and navigator values live in Audit_Activity_KeyID and
    ''' Audit_Activity_ID on each finding.
    ''' </summary>
    Private _parentTableEx As String = "Audit_Activity"
    Private _parentKeyFldEx As String = "Audit_Activity_KeyID"
    Private _parentNavFldEx As String = "Audit_Activity_ID"
    Private _childTablesEx As String = ""

    ''' <summary>
    ''' Option button text. RunToolsOption matches the text without the trailing "//".
    ''' InitializeDesign swaps in "View Action Plans//" under issue tracking.
    ''' </summary>
    Private _optionBtnsEx As String = "Notifications - Alerts//"
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""
    ''' <summary>
    ''' Pending values set by AddFindingFromWorkpaper and consumed by BeforeFormShow. The Boolean
    ''' below is the flag that BeforeFormShow checks and resets.
    ''' </summary>
    Private _newFindingWPKey As String = ""
    Private _newFindingWPName As String = ""
    Private _newFindingWPType As String = ""
    Private _newFindingAuditKey As String = ""
    Private _newFindingAuditName As String = ""
    Private _newFindingAdded As Boolean = False
    ''' <summary>
    ''' Navigator value captured in ValidateDataRow. RecordSaved compares against it to spot a
    ''' renamed finding.
    ''' </summary>
    Private _lastFindingName As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the design strings into the base fields, then adjusts them for custom options and
    ''' issue tracking. The base fields must all be set before the later steps read _fldNames,
    ''' _fldVisible and _condFmtValueField.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
            ' Findings cannot be edited without an audit parent key.
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            ' The unmodified required string, still holding "nh" markers, is kept separately from
            ' the effective _fldRequired.
            _fldRequiredXNH = _fldRequiredEx

            ' Locals are passed so that any label or visibility changes ReadCustomOptions makes
            ' end up in _fldLabels and _fldVisible, while the *Def copies keep the design values.
            Dim tFldLabels As String = _fldLabelsEx, tVisible As String = _fldVisibleEx
            If _usingCustomOptions Then
                ' With custom options, "nh" entries become blank, so "nh|x|nh" turns into "|x|".
                ' Only "x" fields stay required here.
                _fldRequired = _fldRequiredEx.Replace("nh", "")
                gBase.ReadCustomOptions(tFldLabels, tVisible, _fldNamesEx, _tableNameEx, "")
            Else
                _fldRequired = _fldRequiredEx
            End If
            _fldLabels = tFldLabels
            _fldVisible = tVisible

            _tableName = _tableNameEx
            _fldNames = _fldNamesEx
            _fldTypes = _fldTypesEx
            _fldLengths = _fldLengthsEx
            _fldFormats = _fldFormatsEx
            _fldCalcs = _fldCalcsEx
            _fldControls = _fldControlsEx
            _fldButtons = _fldButtonsEx
            _fldWidths = _fldWidthsEx
            _fldGroups = _fldGroupsEx
            _fldSections = _fldSectionsEx
            _navigatorFld = _navigatorFldEx
            _copyField = _copyFieldEx
            _dupCheckFld = _dupCheckFldEx
            _colorFld = _colorFldEx
            _colorFields = _colorFieldsEx
            _autoNumField = _autoNumFieldEx
            _autoNumStart = _autoNumStartEx
            _column2Field = _column2FieldEx
            _restartColumn1Field = _restartColumn1FieldEx
            _defSort = _defSortEx
            _formTitle = _formTitleEx
            _defaultColumnWidth = _defaultColumnWidthEx
            _defaultColumnWidth2 = _defaultColumnWidthEx2
            _filterFields = _filterFieldsEx
            _crossLinkFld = _crossLinkFldEx
            _parentTable = _parentTableEx
            _parentKeyFld = _parentKeyFldEx
            _parentNavFld = _parentNavFldEx
            _childTables = _childTablesEx
            _optionBtns = _optionBtnsEx
            _optionSheetBtns = _optionSheetBtnsEx
            _newItemOptions = _newItemOptionsEx
            _altSectionKey = ""
            _allowEnterToTabDown = _allowEnterToTabDownEx
            _storageFolderSetting = _storageFolderSettingEx
            _storageField = _storageFieldEx
            _typeAheadFields = _typeAheadFieldsEx
            _condFmtValueField = _condFmtValueFieldEX

            ' Issue tracking adds corrective action plans as the child table, replaces the option
            ' button, and makes the two corrective-action columns visible.
            If gApp.IssueTrackingEnabled Then
                _childTables = gApp._tblCorrectiveActions
                _optionBtns = "View Action Plans//"
                _optionSheetBtns = _optionBtns

                ' Finds the two columns by name rather than position, so they stay correct if
                ' columns move, as long as both lists keep the same count.
                Dim tFlds() As String = _fldNames.Split("|")
                Dim visFlds() As String = _fldVisible.Split("|")
                Dim ctr As Integer = 0
                Dim fld As String
                For ctr = 0 To tFlds.GetUpperBound(0)
                    fld = tFlds(ctr)
                    If fld = "Corrective_Actions_ID" OrElse fld = "Is_Corrective_Action_Needed" Then
                        visFlds(ctr) = "x"
                    End If
                Next
                _fldVisible = String.Join("|", visFlds)
                tFlds = Nothing
                visFlds = Nothing
            End If

            If _condFmtValueField.Length > 0 Then
                RefreshConditionalFormattingFields()
            End If

            ' The empty schema table is built once, on the first call, from the final names and
            ' types.
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    ''' <summary>
    ''' Called with ByRef arguments. Under issue tracking it points the list at the corrective
    ''' actions table, with this finding's key as parent key and its navigator value as parent name.
    ''' Without issue tracking the arguments are left as they came in.
    ''' </summary>
    Friend Overrides Sub LoadTableList(ByRef tableName As String, ByRef parentKeyID As String, ByRef parentName As String, fieldName As String)
        Try
            If gApp.IssueTrackingEnabled Then
                tableName = gApp._tblCorrectiveActions
                If _cFlds IsNot Nothing Then
                    parentKeyID = _cFlds.GetFieldValue(_keyFld)
                    parentName = _cFlds.GetFieldValue(_navigatorFld)
                    ' When the form shows no navigator value, it is read from the stored record by
                    ' key. Quotes are doubled so the key stays a valid SQL string literal.
                    If parentName.Length = 0 Then parentName = ReadFieldValueByFilter(_navigatorFld, _keyFld & " = '" & parentKeyID.Replace("'", "''") & "'", False)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills a new finding from the values left by AddFindingFromWorkpaper, then labels the
    ''' workpaper field by type. For example, type "Risk" gives "Associated Risk".
    ''' </summary>
    Friend Overrides Sub BeforeFormShow(ByRef cFlds As ctrlFlds, isNewRecord As Boolean)
        Dim wpType As String = ""
        Try
            ' The flag is one-shot: the values are applied and cleared together, so a later form
            ' opening falls back to the record's own Workpaper_Type.
            If _newFindingAdded Then
                wpType = _newFindingWPType

                cFlds.SetFieldValue(_newFindingWPKey, "Audit_Fieldwork_KeyID", "")
                cFlds.SetFieldValue(_newFindingWPName, "Audit_Fieldwork_ID", "")
                cFlds.SetFieldValue(_newFindingWPType, "Workpaper_Type", "")
                cFlds.SetFieldValue(_newFindingAuditKey, "Audit_Activity_KeyID", "")
                cFlds.SetFieldValue(_newFindingAuditName, "Audit_Activity_ID", "")

                _newFindingWPKey = ""
                _newFindingWPName = ""
                _newFindingWPType = ""
                _newFindingAuditKey = ""
                _newFindingAuditName = ""
                _newFindingAdded = False
            Else
                wpType = cFlds.GetFieldValue("Workpaper_Type")
            End If
            cFlds.SetLabelText("Audit_Fieldwork_ID", "Associated " & wpType)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Sub CloseTableObject()
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Walks every visible column and loads list content by control kind. It collects the names of
    ''' handled fields and passes them to FillListBoxes at the end. Hidden columns and unhandled
    ''' control kinds are skipped.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim tFlds As ArrayList = New ArrayList
        Dim tValues As ArrayList = New ArrayList
        Dim fldNames() As String = _fldNames.Split("|")
        Dim fldControls() As String = _fldControls.Split("|")
        Dim fldVisible() As String = _fldVisible.Split("|")
        Try
            Dim fltr As String = mData.FILTER_ACTIVE
            Dim tFld As String = ""
            Dim includeBlank As Boolean = True
            Dim sortList As Boolean = True

            Dim i As Integer = 0
            For i = 0 To fldControls.GetUpperBound(0)
                If fldVisible(i) = "x" Then
                    tFld = fldNames(i)
                    includeBlank = True
                    sortList = True
                    ' The cbo-refresh fields (Audit_Activity_ID, Person_Responsible,
                    ' Finding_Reviewer) are filled by RunToolsOption's comboList branch rather
                    ' than here.
                    If fldControls(i) = "cbo-refresh" Or fldControls(i) = "cbo-refresh-" Then
                        RunToolsOption(tFld, "", "", mCtrlAction.comboList, "")
                    ElseIf fldControls(i) = "txt" Or fldControls(i).StartsWith("txt") Then
                        Call TypeAheadFillList(tFld)
                    ElseIf tFld = "Audit_Fieldwork_ID" Then
                        If _parentRecordKeyID.Length > 0 Then
                            Dim fltr1 As String = "Audit_Activity_KeyID = '" & _parentRecordKeyID.Replace("'", "''") & "' AND " & mData.FILTER_ACTIVE
                            tFlds = gBase.ReadFieldList(gApp._tblAuditFieldwork, tFld, fltr1, "", False, False)
                        End If
                    Else
                        ' Blanking tFld keeps unhandled controls out of tValues.
                        tFld = ""
                    End If

                    If tFld.Length > 0 Then
                        tValues.Add(tFld)
                        ' Only the fieldwork branch fills tFlds. The list is cleared after use so
                        ' a later field does not refill from it.
                        If tFlds IsNot Nothing Then
                            If tFlds.Count > 0 Then
                                cFlds.FillComboListBox(tFlds, tFld, includeBlank, sortList)
                                tFlds.Clear()
                            End If
                        End If
                    End If
                End If
            Next
            FillListBoxes(cFlds, tValues)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            If tFlds IsNot Nothing Then
                tFlds.Clear()
                tFlds = Nothing
            End If
            If tValues IsNot Nothing Then
                tValues.Clear()
                tValues = Nothing
            End If
            fldNames = Nothing
            fldControls = Nothing
            fldVisible = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Under issue tracking, after an existing finding is saved with a navigator value different
    ''' from the one captured in ValidateDataRow, writes the new Audit_Findings_ID into each linked
    ''' corrective action row. New records and a blank captured name skip this.
    ''' </summary>
    Friend Overrides Sub RecordSaved(ByRef dRow As DataRow, isNewRecord As Boolean)
        Dim i As Integer = 0
        Try
            If dRow IsNot Nothing Then
                If gApp.IssueTrackingEnabled Then
                    If Not isNewRecord And _lastFindingName.Length > 0 Then
                        Dim fValue As String = dRow(_navigatorFld).ToString
                        If fValue <> _lastFindingName Then
                            Dim fndKey As String = dRow(_keyFld).ToString
                            Dim tbl As objCorrectiveActions
                            Dim newObj As Boolean = False

                            tbl = gBase.ReferenceToTableObject(newObj, gApp._tblCorrectiveActions)
                            If tbl IsNot Nothing Then
                                ' The corrective action object is flagged as batch editing while
                                ' its rows are saved one by one, and the flag is reset afterwards.
                                tbl._isBatchEditing = True

                                Dim fltr As String = "Audit_Findings_KeyID = '" & fndKey.Replace("'", "''") & "'"
                                Dim dTbl As DataTable = tbl.ReadTableData(False, 0, fltr, "", False, False, False)

                                If dTbl IsNot Nothing Then
                                    If dTbl.Rows.Count > 0 Then
                                        For i = 0 To dTbl.Rows.Count - 1
                                            dTbl.Rows(i).BeginEdit()
                                            dTbl.Rows(i)("Audit_Findings_ID") = fValue
                                            dTbl.Rows(i).EndEdit()
                                            tbl.SaveDataRow(dTbl.Rows(i), False, False, True)
                                        Next
                                    End If
                                    dTbl = Nothing
                                End If
                                tbl._isBatchEditing = False
                            End If
                            ' Records the new name so that a second save without changes does not
                            ' rewrite the plans again.
                            _lastFindingName = fValue
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Pairs each Workpaper_Type value with the color at the same position, so the five values need
    ''' exactly five colors. Locking the values keeps this list fixed.
    ''' </summary>
    Friend Overrides Sub RefreshConditionalFormattingFields()
        Try
            _condFmtFieldValues = "Process|Program|Risk|Control|Workpaper"
            _condFmtFieldColors = "-16760704|-16760704|-65536|-16728320|-15628033"
            _condFmtLockFieldValues = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles option buttons first by their text, then control actions on individual fields. It
    ''' works mainly by changing _cFlds. None of the paths shown sets success, so the function
    ''' returns False, and exceptions are swallowed.
    ''' </summary>
    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String,
                                             ByVal ctrlAction As Integer, currentKeyID As String) As Boolean

        Dim success As Boolean = False
        Dim fltr As String = mData.FILTER_ACTIVE

        Try
            Select Case buttonText
                Case "Notifications - Alerts"
                    Call ShowAlertSettings()
                    Exit Function

                Case "View Action Plans"
                    ' The finding's corrective action plans open on the child table's page.
                    If currentKeyID.Length > 0 Then
                        gBase.OpenNextPage(_childTables, "", True, "")
                        gBase.ChildLoadWorksheet(_childTables, "Audit_Findings_KeyID = '" & Replace(currentKeyID, "'", "''") & "'", currentKeyID, False)
                    End If
                    Exit Function

            End Select


            Select Case ctrlAction
                Case 100
                    'user clicked on the control's combo button, so fill the list and select the right one
                    'or enableed the child table if that is what the name field is for

                Case 200
                    Dim tbl As String = ""
                    Dim keyFldAlt As String = "", fltr2 As String = ""
                    Select Case fieldName
                        Case _parentNavFld
                            tbl = _parentTable
                            keyFldAlt = _parentKeyFld
                        Case "Audit_Fieldwork_ID"
                            tbl = gApp._tblAuditFieldwork
                            keyFldAlt = "Audit_Fieldwork_KeyID"
                        Case "Person_Responsible"
                            Dim rsp As String = _cFlds.GetFieldValue(fieldName)
                            If rsp.Length > 0 Then
                                ' Copies the chosen person's email address. A blank
                                ' Person_Responsible leaves the existing email in place.
                                Dim rspEmail As String = gApp.UserEmailAddress(rsp)
                                _cFlds.SetFieldValue(rspEmail, "Person_Responsible_Email", "")
                            End If
                            Exit Function

                        Case "Finding_Approval_Level"
                            Dim reviewer As String = _cFlds.GetFieldValue("Finding_Reviewer")
                            ' Appends a history line such as "<short date> <short time>:  reviewer
                            ' (level)" to Finding_History. It needs both an approval level and a
                            ' reviewer. An identical line already in the list is not added again,
                            ' but the same reviewer and level in a different minute produce a new
                            ' line.
                            If fieldValue.Length > 0 And reviewer.Length > 0 Then
                                Dim newValue As String = Date.Today.ToShortDateString & " " & Date.Now.ToShortTimeString & ":  " & reviewer & " (" & fieldValue & ")"
                                Dim vals As ArrayList = _cFlds.GetListBoxValues(0, "Finding_History")
                                Dim addNew As Boolean = True
                                If vals IsNot Nothing Then
                                    If vals.Contains(newValue) Then addNew = False
                                    vals = Nothing
                                End If
                                If addNew Then _cFlds.AddValueToList(newValue, "Finding_History", True)
                            End If
                            Exit Function

                        Case Else
                            Exit Function
                    End Select

                    Dim keyValue As String = ""
                    ' A blank display value writes a blank key, which clears the link.
                    If fieldValue.Length > 0 Then
                        keyValue = gBase.ReadKeyByNavigatorValue(tbl, fieldName, fieldValue, False)
                    End If
                    _cFlds.SetFieldValue(keyValue, keyFldAlt, "")

                    ' Changing the audit resets _parentRecordKeyID and reloads the workpaper list
                    ' for that audit. An unknown audit leaves the list empty.
                    If tbl = _parentTable Then
                        Dim tList As ArrayList = Nothing
                        If keyValue.Length > 0 Then
                            _parentRecordKeyID = keyValue
                            Dim filter As String = "Audit_Activity_KeyID = '" & _parentRecordKeyID.Replace("'", "''") & "' AND " & mData.FILTER_ACTIVE
                            tList = gBase.ReadFieldList(gApp._tblAuditFieldwork, "Audit_Fieldwork_ID", filter, "", False, False)
                        End If
                        _cFlds.FillComboListBox(tList, "Audit_Fieldwork_ID", True, True)
                        tList.Clear()
                    ElseIf fieldName = "Audit_Fieldwork_ID" And fieldValue.Length > 0 Then
                        ' Takes the word after the first space in the text before " - " as the
                        ' workpaper type. "WP-01 Risk - Counts" yields "Risk", which sets
                        ' Workpaper_Type and the label. "Risk Review - x" yields "Review", which
                        ' is not a recognized type, so nothing changes.
                        If fieldValue.Contains(" - ") Then
                            fieldValue = fieldValue.Substring(0, fieldValue.IndexOf(" - ")).Trim
                            If fieldValue.Contains(" ") Then
                                fieldValue = fieldValue.Substring(fieldValue.IndexOf(" ") + 1).Trim
                                Select Case fieldValue
                                    Case "Process", "Risk", "Control", "Program", "Workpaper", "Checklist"
                                        _cFlds.SetFieldValue(fieldValue, "Workpaper_Type", "")
                                        _cFlds.SetLabelText(fieldName, "Associated " & fieldValue)
                                    Case Else
                                End Select
                            End If
                        End If
                    End If


                ' Fills combo lists for the audit navigator, from active parent records, and for
                ' the two person fields, from application user names. FillLists and case 400 both
                ' come here.
                Case mCtrlAction.comboList
                    'fill the combo list so the value can be used to find the record.
                    Dim tList As New ArrayList
                    Select Case fieldName
                        Case _parentNavFld
                            tList = gBase.ReadFieldList(_parentTable, fieldName, fltr, "", False, False)
                        Case "Person_Responsible", "Finding_Reviewer"
                            tList = gApp.UserNames
                        Case Else
                            Exit Function
                    End Select
                    _cFlds.FillComboListBox(tList, fieldName, True, True)
                    tList.Clear()

                Case 400
                    'add the navigator value to the alternate table and select the key value
                    'when the navigator field is not the key
                    Dim tbl As String = "", keyFldAlt As String = ""
                    ' Case 400 opens the user library editor for the person fields. A blank value
                    ' means a new blank record. keyFldAlt is empty for these fields, so keyValue
                    ' stays the user key found by name.
                    Dim insertBlank As Boolean = fieldValue.Length = 0
                    Dim keyValue As String = ""
                    Select Case fieldName
                        Case "Person_Responsible", "Finding_Reviewer"
                            tbl = gApp._tblUserLibrary : keyFldAlt = ""
                            keyValue = gApp.UserKeyID(fieldValue)
                        Case Else
                            Exit Function
                    End Select

                    If Not insertBlank And keyFldAlt.Length > 0 Then keyValue = _cFlds.GetFieldValue(keyFldAlt)
                    Dim nValue As String = gBase.AddEditRecord(keyValue, insertBlank, False, False, tbl, "", "")
                    If nValue.Length > 0 Then
                        _cFlds.SetFieldValue(nValue, fieldName, "")
                        If fieldValue.Length > 0 And keyFldAlt.Length > 0 Then
                            If insertBlank Then
                                keyValue = gBase.ReadKeyByNavigatorValue(tbl, fieldName, fieldValue, False)
                                _cFlds.SetFieldValue(keyValue, keyFldAlt, "")
                            End If
                        End If
                        ' After an edit in the user library, the other person field's combo is
                        ' reloaded through the comboList branch, because both lists come from the
                        ' same user names.
                        If fieldName = "Person_Responsible" Then
                            fieldValue = _cFlds.GetFieldValue("Finding_Reviewer")
                            RunToolsOption("Finding_Reviewer", "", fieldValue, mCtrlAction.comboList, keyValue)
                        Else
                            fieldValue = _cFlds.GetFieldValue("Person_Responsible")
                            RunToolsOption("Person_Responsible", "", fieldValue, mCtrlAction.comboList, keyValue)
                        End If
                    End If

                Case 500
                    'used to filter the list of values in the navigator field based on the current field values
                    'like when there are two related finding navigator fields
                    ' e.g., departments by company or processes by department

                Case 600
                    Select Case fieldName
                        ' Lets the user pick a standard issue from the active library entries,
                        ' then copies seven classification and narrative fields from it onto the
                        ' form. Existing values in those fields are overwritten.
                        Case "Finding_Group"
                            Dim tList As ArrayList = gBase.ReadFieldList(gApp._tblStandardLibIssue, "Library_Standard_Issue_ID", mData.FILTER_ACTIVE, "", False, False)
                            If tList IsNot Nothing Then
                                If tList.Count > 0 Then
                                    Dim newValue As String = gDialogs.ShowListBox(tList, "", "Select from the Standard Issue Library", True, False, False, False)
                                    If newValue.Length > 0 Then
                                        Dim dRow As DataRow = gBase.ReadDataRow(gApp._tblStandardLibIssue, "", newValue, "")
                                        If dRow IsNot Nothing Then
                                            Dim fldNames As String = "Finding_Group|Finding_Category|Finding_Type|Finding_Subject|Finding_Description|Discussion_Background|Finding_Recommendation"
                                            Dim tFlds() As String = fldNames.Split("|")
                                            Dim ctr As Integer = 0
                                            For ctr = 0 To tFlds.GetUpperBound(0)
                                                _cFlds.SetFieldValue(dRow.Item(tFlds(ctr)).ToString, tFlds(ctr), "")
                                            Next
                                            dRow = Nothing
                                            tFlds = Nothing
                                        End If
                                    End If
                                    tList = Nothing
                                End If
                            End If
                            Exit Function

                        Case Else
                    End Select

                Case 700

                ' Hands color selection for the field to the shared color dialog.
                Case mCtrlAction.colorList
                    'when the user selects a color for the color field using the control menu
                    'or the color field has a value for this record in the grid and the field value is changed
                    Call gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)

                Case 900
                Case 915
                Case 910
                Case Else
                    Select Case fieldName
                        Case ""
                    End Select

            End Select
        Catch ex As Exception
            success = False
        End Try


        Return success
    End Function

    ''' <summary>
    ''' Captures the navigator value before ValidateInput, which receives the calculated-field
    ''' definitions, so RecordSaved can compare it with the value after saving. On any exception the
    ''' row is treated as invalid.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim isValid As Boolean = False

        Try
            _lastFindingName = dRow(_navigatorFld).ToString
            isValid = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels,
                                      _fldFormats, _fldLengths, _fldRequired,
                                      _fldCalcs, _fldControls, isNewRecord, promptUser)

            If Not _isValidatingDataEntry Then
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            isValid = False
        End Try

        Return isValid
    End Function

    ''' <summary>
    ''' Opens a new finding for a given workpaper and audit. The values and flag are set before
    ''' AddEditRecord so that BeforeFormShow can apply them to the new record.
    ''' </summary>
    Friend Sub AddFindingFromWorkpaper(wpKeyID As String, wpName As String, wpType As String, auditKeyID As String, auditName As String)
        Try
            _newFindingWPKey = wpKeyID
            _newFindingWPName = wpName
            _newFindingWPType = wpType
            _newFindingAuditKey = auditKeyID
            _newFindingAuditName = auditName
            _newFindingAdded = True
            Dim nValue As String = AddEditRecord("", True, False, False, auditKeyID, auditName, False, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the alert settings dialog for the "Notifications - Alerts" option button and releases
    ''' the reference afterwards.
    ''' </summary>
    Private Sub ShowAlertSettings()
        Dim dlgAlert As dlgAlertSettings = New dlgAlertSettings
        Try
            If dlgAlert.ShowAlertSettings Then

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlgAlert = Nothing
        End Try
    End Sub

End Class
