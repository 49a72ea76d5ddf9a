' Defines the Audit_Fieldwork table object. InitializeDesign copies the pipe-delimited,
' position-aligned field metadata into the inherited objTbl properties, and ChangeUIFormat and
' ChangeUIFormatByWPType then reshape it per Workpaper_Type before the editor opens. Rows form a
' Process → Risk → Control → Workpaper hierarchy under one Audit_Activity parent.
' UpdateSortNumbers numbers them through P_No, R_No, C_No, WP_No and a derived SubSection, and
' CreateFieldWorkRow builds them from library selections, the Add Document list or copies.
' RunToolsOption dispatches editor events by button caption or action code. Saves, deletes and
' restores of upper-level rows are pushed down to the rows beneath them.
Imports System.Data.SQLite
Imports baseCode8.clsDataTables
Imports baseCode8.clsSheetFuncs
Imports System.Windows.Forms

''' <summary>
''' The Private ...Ex fields hold this table's design. They reach the base-class fields (_tableName,
''' _fldNames, _fldVisible and so on) only when InitializeDesign runs, so a change to one of these
''' strings has no effect until that call.
''' </summary>
Class objFieldwork : Inherits objTbl

    Private _tableNameEx As String = "Audit_Fieldwork"
    ''' <summary>
    ''' Master field list. The other _fld...Ex strings are read by position against it:
    ''' ChangeUIFormat, ChangeUIFormatByWPType and FillLists split them and index every array with
    ''' the same counter. Adding or removing a field therefore means adding or removing an entry at
    ''' the same position in each of those strings.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|Audit_Activity_ID|Workpaper_Section|Workpaper_SubSection|Workpaper_Status|Workpaper_Type|Task_Start_Date|Task_End_Date|Fieldwork_Subject|Fieldwork_Comments|Process_Subject|Process_SubProcess|Process_Objective|Risk_Group|Risk_Category|Risk_Subject|Risk_Inherent_Likelihood|Risk_Inherent_Impact|Risk_Residual_Likelihood|Risk_Residual_Impact|Control_Group|Control_Category|Control_Subject|Workpaper_Supporting_Files|Person_Assigned|Workpaper_InReview_Editor|Workpaper_Approval_Level|Workpaper_History|Workpaper_Description|Control_COSO_Reference|Control_Assertions|Control_Type|Control_Objective|Control_Operator|Control_In_Scope|Control_Specialized_Skills|Control_Key|Control_Key_Description|Control_Operator_Procedures|Control_Effectiveness|Control_Source_Documents|Control_Method|Control_Frequency|Control_Sample_Size|Control_Test_Dates|Control_Testing_Procedures|P_No|R_No|C_No|WP_No|Audit_Activity_KeyID|DupCheck|Audit_Fieldwork_ID"
    ''' <summary>
    ''' Labels written as "A / B" are followed by an empty label for the next field, as with Created
    ''' By / Date, Section / SubSection, Start Date / End Date, the likelihood and impact pairs, and
    ''' Frequency / Sample Size. The first field of each such pair carries 1+ in _fldGroupsEx.
    ''' </summary>
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Created By / Date||Audit Name|Section / SubSection||Current Status|Document Type|Start Date / End Date||Subject|Comments|Process Name|SubProcess|Process Objective|Risk Group|Risk Category|Risk Name|Inherent Likelihood / Inherent Impact||Residual Likelihood / Residual Impact||Control Group|Control Category|Control Name|Supporting Files|Person Assigned|Reviewer|Approval Level|Review - Approval History|Description|COSO Reference|Assertions|Control Type|Control Objective|Control Operator|In Scope|Specialized Skills|Key Control|Key Control Description|Control Operator Procedures|Entity Control Effectiveness|Source Documents|Control Method|Frequency / Sample Size||Test Dates|Testing Procedures|Process No|Risk No.|Control No.|Workpaper No.|Audit Key|DupCheck|Record ID"
    ''' <summary>
    ''' Workpaper_SubSection is INT because UpdateSortNumbers stores a computed number in it.
    ''' Workpaper_Section is VARCHAR because it holds the section letter from NextSectionLetter.
    ''' </summary>
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|VARCHAR|VARCHAR|INT|VARCHAR|VARCHAR|DATETIME|DATETIME|VARCHAR|TEXT|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|INT|VARCHAR|VARCHAR|VARCHAR|TEXT|TEXT|TEXT|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|TEXT|TEXT|TEXT|VARCHAR|VARCHAR|INT|TEXT|TEXT|INT|INT|INT|INT|VARCHAR|VARCHAR|VARCHAR"
    ''' <summary>
    ''' Length 0 goes with the non-character columns, such as the DATETIME task dates and the INT
    ''' numbering columns P_No, R_No, C_No and WP_No.
    ''' </summary>
    Private _fldLengthsEx As String = "100|4|4|4|50|0|50|0|255|10|0|50|30|0|0|150|0|50|50|0|50|50|150|10|10|10|10|50|50|150|0|100|50|50|0|0|0|0|50|50|50|50|50|50|0|0|0|0|50|50|0|0|0|0|0|0|0|50|255|255"
    ''' <summary>
    ''' The task dates use the format code "d". RunToolsOption passes the same code to SetFieldValue
    ''' when it writes a rejected date back to the editor.
    ''' </summary>
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys||dt|||nt|||d|d||nogrid|||nogrid||||nogrid|nogrid|nogrid|nogrid||||n0||||nogrid||||nogrid|nogrid|nogrid|nogrid|nogrid|nogrid|nogrid|nogrid|nogrid|nogrid|nogrid|nogrid|n0|nogrid||nt|nt|nt|nt|||"
    ''' <summary>
    ''' The task dates are not required in this default string. ChangeUIFormatByWPType marks them x
    ''' (required) only for Process, Program and Checklist records.
    ''' </summary>
    Private _fldRequiredEx As String = "||||||nh|nh|x|x|x|x||||nh||nh|nh||nh|nh|nh|||||nh|nh|nh||||||||||||||||||||||||||||||"
    ''' <summary>
    ''' Process_, Risk_ and Control_ fields are left blank here. ChangeUIFormatByWPType starts from
    ''' this string and sets x on every field whose name begins with the record's Workpaper_Type
    ''' followed by an underscore.
    ''' </summary>
    Private _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|g|g|x|x||||||||||||||x|x|x|x|x|x||||||||||||||||||||||||"
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE||||@DEFAULT(Not Started)|@DEFAULT(Workpaper)||||||||||||||||||||||||||||||||||||||||||||||[Workpaper_Section].[Workpaper_SubSection]  [Workpaper_Type] - [Fieldwork_Subject]  [Workpaper_Status] -  [Audit_Activity_KeyID]|[Workpaper_Section].[Workpaper_SubSection]  [Workpaper_Type] - [Fieldwork_Subject]  [Workpaper_Status]"
    ''' <summary>
    ''' FillLists reads these codes. cbo-refresh fields are filled through the comboList branch of
    ''' RunToolsOption, and any code starting with txt gets a type-ahead list.
    ''' ChangeUIFormatByWPType replaces the Workpaper_Description control code with txt-mmmm for
    ''' Control records.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|cbo-refresh|txt-ro|txt-ro|cbo-as|txt|txt|txt|txt-m|txt-mmmmm|cbo-as-btn|cbo-as|txt-mmm|cbo-as-btn|cbo-as|txt-m|cbo-as|cbo-as|cbo-as|cbo-as|cbo-as-btn|cbo-as|txt-m|att|cbo-refresh|cbo-refresh|cbo-as|lst-4|txt-mmmmmmm|chklst-x|chklst-x|cbo-as|cbo-as|cbo-as|cbo-as|cbo-as|cbo-as|txt-m|txt-m|txt-m|txt-m|cbo-as|cbo-as|txt|lst|txt-mmmm|txt|txt|txt|txt|txt|txt|txt"
    ''' <summary>
    ''' The Std. Library, Delete and Menu;Add;Edit;... captions reach RunToolsOption as buttonText.
    ''' Its OnClick branch handles Workpaper_Supporting_Files, Workpaper_History and
    ''' Control_Test_Dates.
    ''' </summary>
    Private _fldButtonsEx As String = "||||||||||||||||||||||||||||||Std. Library||||Delete|||||||||||||||||Menu;Add;Edit;Delete;Clear All;Add List||||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|0.5|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1.75|1.25|1|1|1|1|1|1|1|1|1"
    Private _fldGroupsEx As String = "|1+|||||1+|||1+||||1+||||||||||1+||1+||||||||||||||||||||||||1+||||||||||"
    ''' <summary>
    ''' The headings that tell the user to click the Yellow Button belong to the Process, Risk and
    ''' Control model areas. Process_Subject, Risk_Group and Control_Group use cbo-as-btn controls,
    ''' and RunToolsOption answers clicks on them with a library picker.
    ''' </summary>
    Private _fldSectionsEx As String = "|||||||||||||||||Click the Yellow Button to select a Process Model-@byg|||Click the Yellow Button to select a Risk Model-@byg|||||||Click the Yellow Button to select a Control Model-@byg|||Add a File or a Standard Library Template-@byg|Review and Approval-@byg|||||Select Applicable Controls (None Required)-@byg|||||||||||||||||||||||"

    ''' <summary>
    ''' This is the default first field of the second editor column. ChangeUIFormat moves it to the
    ''' next visible field when this one is hidden for the record's type, and Control records use
    ''' Control_COSO_Reference instead.
    ''' </summary>
    Private _column2FieldEx As String = "Workpaper_Supporting_Files"
    ''' <summary>
    ''' This is the field where the layout returns to the first column. ChangeUIFormatByWPType
    ''' switches it to Control_Testing_Procedures for Control records.
    ''' </summary>
    Private _restartColumn1FieldEx As String = "Workpaper_Description"
    Private _defaultColumnWidthEx As Integer = 320
    Private _defaultColumnWidthEx2 As Integer = 280

    ''' <summary>
    ''' This is the readable record ID produced by the last _fldCalcsEx template. RunToolsOption
    ''' passes it to the Finding and Image forms together with the record key.
    ''' </summary>
    Private _navigatorFldEx As String = "Audit_Fieldwork_ID"
    Private _dupCheckFldEx As String = "DupCheck"
    Private _copyFieldEx As String = "Fieldwork_Subject"

    Private _colorFldEx As String = "Workpaper_Status"
    Private _colorFieldsEx As String = "IsActive|Workpaper Status"

    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _autoNumIncrementOnCopyEx As Boolean = True

    Private _crossLinkFldEx As String = ""

    ''' <summary>
    ''' Sorting by section letter and then by the numeric SubSection gives the Process → Risk →
    ''' Control → Workpaper order. This works because UpdateSortNumbers weights the four counters by
    ''' 10000, 1000, 100 and 1.
    ''' </summary>
    Private _defSortEx As String = "Workpaper_Section ASC, Workpaper_SubSection ASC"
    Private _formTitleEx As String = "Fieldwork"

    Private _filterFieldsEx As String = "IsActive|Audit_Activity_ID|Workpaper_Status|Workpaper_Type"


    Private _typeAheadFieldsEx As String = ""

    ''' <summary>
    ''' Conditional formatting is keyed on Workpaper_Type values. RefreshConditionalFormattingFields
    ''' supplies the value list and the matching color list.
    ''' </summary>
    Private _condFmtValueFieldEX As String = "Workpaper_Type"

    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""

    Private _allowEnterToTabDownEx As Boolean = False


    ''' <summary>
    ''' When True, both InitializeDesign and ChangeUIFormatByWPType let gBase.ReadCustomOptions
    ''' replace the labels and the visibility string with stored preferences.
    ''' </summary>
    Private _usingCustomOptions As Boolean = True
    ''' <summary>
    ''' Each fieldwork row belongs to one Audit_Activity record. UpdateSortNumbers,
    ''' RowDeletedOrUndeleted and RecordSaved all filter on the parent key column,
    ''' Audit_Activity_KeyID, while Audit_Activity_ID holds the parent's display name.
    ''' </summary>
    Private _parentTableEx As String = "Audit_Activity"
    Private _parentKeyFldEx As String = "Audit_Activity_KeyID"
    Private _parentNavFldEx As String = "Audit_Activity_ID"
    Private _childTablesEx As String = ""
    ''' <summary>
    ''' RunToolsOption matches these captions. The New variants read values from the open editor,
    ''' and the Add variants read them from the row selected on the sheet.
    ''' </summary>
    Private _optionBtnsEx As String = "New Finding//|New Image//"
    Private _optionSheetBtnsEx As String = "Add Finding//|Add Image//"
    Private _newItemOptionsEx As String = "X-Add Document"

    Private _stdLibTbl As DataTable = Nothing
    Private _workpaperType As String = ""
    ''' <summary>
    ''' This is the type of the record shown when the editor opened, captured in BeforeFormShow.
    ''' UpdateNewDataRow gives a Save-and-Add-New row this type and searches the sheet for the next
    ''' row of this type.
    ''' </summary>
    Private _lastWorkpaperType As String = ""
    ''' <summary>
    ''' The last accepted task dates. RunToolsOption writes these back into the editor when a newly
    ''' entered date falls outside the audit's planned range.
    ''' </summary>
    Private _lastTaskStart As String = ""
    Private _lastTaskEnd As String = ""
    ''' <summary>
    ''' Guards the date check in RunToolsOption against running again while it is already in
    ''' progress, for example while it writes a rejected date back to the field.
    ''' </summary>
    Private _isCheckingDates As Boolean = False


    ''' <summary>
    ''' Rebuilds every design property from the ...Ex strings. ChangeUIFormat calls it first on each
    ''' run, so changes made for the previous record's type are discarded before the new type's
    ''' rules are applied.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
            ' With this set to False, editing depends on a parent audit key being present.
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx

            'These Labels could var with user prefs
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx

            'Determine if Any Fields are Required - may differ between mobile and desktop apps - Custom Settings
            '   Set _fldRequiredXNH first (sets X's for fields required, and nh for those requiring text but is hidden)
            _fldRequiredXNH = _fldRequiredEx

            'Read Custom Options
            Dim newFldLabels As String = _fldLabelsEx
            Dim newFldVisible As String = _fldVisibleEx   '_fldVisible variable is set to a default of "x" for all fields.
            If _usingCustomOptions Then
                'Now read custom options using the default x's and nh's
                '  _fldRequired variable is setup without nh's
                '   _fldLabels and _fldVisible are read from tbl_Prefs or tbl_UserPrefs
                '       Also sets: _tblColumSets, _tblSubGroups, _tblTabGroups
                _fldRequired = _fldRequiredEx.Replace("nh", "")
                ' The empty last argument asks for table-wide options. ChangeUIFormatByWPType
                ' passes the workpaper type in that position instead. The results are read back
                ' from newFldLabels and newFldVisible below.
                gBase.ReadCustomOptions(newFldLabels, newFldVisible, _fldNamesEx, _tableNameEx, "")

            Else
                ' Without custom options the nh markers stay in _fldRequired as well, not only in
                ' _fldRequiredXNH.
                _fldRequired = _fldRequiredEx
            End If
            _fldLabels = newFldLabels
            _fldVisible = newFldVisible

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

            _restartColumn1Field = _restartColumn1FieldEx

            ' The conditional formatting lists are rebuilt on every call because their content
            ' depends on gApp.ProcessAuditEnabled.
            If _condFmtValueField.Length > 0 Then RefreshConditionalFormattingFields()

            ' The empty template table is created once. Later calls keep the existing _newTbl.
            If _newTbl Is Nothing Then _newTbl = CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        'Must use the same connection as the Audit_Activity table - One DB or Split DB
        Return CurrentConnectionString
    End Function


    ''' <summary>
    ''' Snapshots the type and task dates of the record about to be edited. These become the
    ''' fallback values for the date check in RunToolsOption and the reference type for
    ''' UpdateNewDataRow.
    ''' </summary>
    Friend Overrides Sub BeforeFormShow(ByRef cFlds As ctrlFlds, isNewRecord As Boolean)
        Try
            _lastWorkpaperType = cFlds.GetFieldValue("Workpaper_Type")
            _lastTaskStart = cFlds.GetFieldValue("Task_Start_Date")
            _lastTaskEnd = cFlds.GetFieldValue("Task_End_Date")

            If _fEdit IsNot Nothing Then
                ' The editor title follows the record's type, for example "Add/Edit Control".
                _fEdit.Text = "Add/Edit " + _lastWorkpaperType
            End If


        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Renumbers a copied row so that it follows the existing rows instead of taking the original's
    ''' position. UpdateSortNumbers advances the counter for the copy's type within the same audit,
    ''' and the new numbers are written into the copy. Example: copying a Risk with P_No 2 and R_No
    ''' 1 when risks 1 and 2 exist gives R_No 3, C_No 0, WP_No 0 and SubSection 23000. A Process
    ''' copy instead gets the next section letter and the next P_No.
    ''' </summary>
    Friend Overrides Sub BeforeSavingCopiedRecord(ByRef copiedRow As DataRow, ByRef originalRow As DataRow, originalKeyID As String, copyNoOfCount As String)
        Dim sql As String = ""
        Try
            If copiedRow IsNot Nothing Then
                Dim wType As String = copiedRow("Workpaper_Type").ToString
                ' CInt throws on a null numbering column. The exception is logged and the copy
                ' keeps the original's numbers.
                Dim pNo As Integer = CInt(copiedRow("P_No"))
                Dim rNo As Integer = CInt(copiedRow("R_No"))
                Dim cNo As Integer = CInt(copiedRow("C_No"))
                Dim wpNo As Integer = CInt(copiedRow("WP_No"))
                Dim subSectionNo As Integer = CInt(copiedRow("Workpaper_SubSection"))
                Dim auditKeyID As String = copiedRow(_parentKeyFld).ToString
                Dim sectionTxt As String = copiedRow("Workpaper_Section").ToString
                Dim filter As String = _parentKeyFld & " = '" & auditKeyID & "'"

                ' The copy is changed only when renumbering succeeds. A type outside the six
                ' handled by UpdateSortNumbers returns False and leaves the copy untouched.
                If UpdateSortNumbers(pNo, rNo, cNo, wpNo, subSectionNo, sectionTxt, wType, auditKeyID) Then
                    copiedRow.BeginEdit()
                    copiedRow("P_No") = pNo
                    copiedRow("R_No") = rNo
                    copiedRow("C_No") = cNo
                    copiedRow("WP_No") = wpNo
                    copiedRow("Workpaper_Section") = sectionTxt
                    copiedRow("Workpaper_SubSection") = subSectionNo
                    copiedRow.EndEdit()
                End If

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the editor layout for one record in three steps: it restores the generic design,
    ''' applies the per-type rules through ChangeUIFormatByWPType, and then checks that the
    ''' second-column anchor field is still visible.
    ''' </summary>
    Friend Overrides Sub ChangeUIFormat(ByRef dRow As DataRow, isNewRecord As Boolean)
        Dim flds() As String = _fldNamesEx.Split("|")
        Dim fldIdx As Integer = 0
        Try
            'Need to reset default field views any time this FUNCTION is run, then reset visible fields - set to X
            '  based on Workpaper_Type. 

            'DEVNOTE: We Need to save and read a Type for this table in relation to Workpaper_Type and then 
            'use the Type here to simplify run time processing
            InitializeDesign() 'Need to start fresh with defaults as they are set 'x' when fields pass workpaper_type prefix
            ' During batch edits the generic layout just restored by InitializeDesign is kept.
            If _isBatchEditing Then Exit Sub
            If dRow IsNot Nothing Then
                _workpaperType = dRow("Workpaper_Type").ToString
                ' _altSectionKey is set to the type, so each workpaper type can use its own
                ' section layout in the editor.
                _altSectionKey = _workpaperType   'Causes a different section to be used for the editor UI
                ChangeUIFormatByWPType(_workpaperType, isNewRecord)

                ' The visibility read here already includes user preferences applied by
                ' ChangeUIFormatByWPType.
                Dim visFlds() As String = _fldVisible.Split("|")
                'Catch one problem with Workpaper_Supporting_Files for workpapers
                Dim cnt As Integer = 0


                Dim lastFldIdx As Integer = flds.GetUpperBound(0)
                For fldIdx = 0 To lastFldIdx
                    ' When the anchor field is hidden for this type, the second column starts at
                    ' the first later field marked x. Example: if Workpaper_Supporting_Files is
                    ' blank and the next x is Person_Assigned, that field becomes _column2Field.
                    ' If no later field is visible, the anchor is left unchanged.
                    If flds(fldIdx) = _column2Field Then
                        If visFlds(fldIdx) = "" Then
                            'Find the first visible field after this field and put in column 2
                            For cnt = fldIdx + 1 To flds.GetUpperBound(0)
                                ' Only "x" counts as visible here. A field marked "g" is skipped.
                                If visFlds(cnt) = "x" Then
                                    _column2Field = flds(cnt)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
                visFlds = Nothing

            End If


        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            flds = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Derives per-type visibility, required flags and control codes from the original ...Ex
    ''' strings rather than from the previous record's results. User preferences for this type may
    ''' then override the labels and visibility. Every array built here follows the field order of
    ''' _fldNamesEx.
    ''' </summary>
    Friend Sub ChangeUIFormatByWPType(ByVal workpaperType As String, isNewRecord As Boolean)
        Dim flds() As String = _fldNamesEx.Split("|")
        ' Starting from _fldVisibleEx ensures that visibility set for the previous type never
        ' carries over.
        Dim fldVis() As String = _fldVisibleEx.Split("|")   'Adjust visibility string
        Dim fldCntl() As String = _fldControls.Split("|")
        Dim fldReq() As String = Nothing    'Adjust required string
        Dim newLabels As String = _fldLabelsEx   'New field Lables
        Dim newVisible As String = ""
        Dim cnt As Integer = 0
        Try
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx

            _fldRequired = _fldRequiredEx.Replace("nh", "")
            _fldControls = _fldControlsEx
            _column2Field = _column2FieldEx
            _restartColumn1Field = _restartColumn1FieldEx
            ' nh markers are removed before splitting, so each required entry is either "x" or
            ' empty.
            fldReq = _fldRequired.Split("|")

            Dim fIdx As Integer = flds.GetUpperBound(0)
            For cnt = 0 To fIdx
                'Determine visible fields for this workpaptype
                If flds(cnt).StartsWith(workpaperType & "_") Then fldVis(cnt) = "x"

                'Determine alternates for some fields
                'Task dates and process name objective and subprocess are used for process models as well as programs and checklists
                Select Case workpaperType
                    Case "Control"
                        Select Case flds(cnt)
                            Case "Workpaper_Description"
                                fldCntl(cnt) = "txt-mmmm"
                        End Select
                End Select

                'Specify which fields are shown for unique workpaper types
                If flds(cnt).StartsWith("Fieldwork_") Then
                    Select Case workpaperType
                        Case "Program", "Checklist", "Workpaper"
                            fldVis(cnt) = "x"
                        Case Else
                            fldVis(cnt) = "g"
                    End Select
                End If

                ' Task Dates are only meaningful for Process fieldwork based records (different from date info for controls or workpaper (and their manual as well)
                If flds(cnt).StartsWith("Task_") Then

                    'Seems at this time a workpaper may now be referenced to a specific Task because it falls into one.  It still applies to the broader range for its section and Subsection.
                    'Task Dates would only apply to procedures within a program as well.  Controls themselves fall under the broader Form level range.  
                    'Sample Size and No. of Tests apply only to Control Definitions, not workpapers being actively performed.
                    'The Control Frequency doesn't really matter for the workpaper because it has a specific date associated with it.  So frequency doesn't relate.
                    'The key controls also define which controls are important to consider when making a determination.  This is up in the air too.
                    Select Case workpaperType
                        Case "Process", "Program", "Checklist"
                            fldVis(cnt) = "x"
                            fldReq(cnt) = "x"  'These dates are each required now, previously they were not as only Process uses it.
                        Case Else
                            fldVis(cnt) = "g"
                            fldReq(cnt) = ""
                    End Select
                End If
            Next

            'Need to make a few visible field adjustments
            'If columns 1 and 2 were modified - then apply them here as well
            If workpaperType = "Control" Then
                _column2Field = "Control_COSO_Reference"
                _restartColumn1Field = "Control_Testing_Procedures"
            End If

            'Development Note:  We need to use a virtual field for the 2 types of column one fields for Programs, Checklist, & Processes.  One with a Sub-Process and one without.  
            'Or two separate fields that can share same column space and we handle with standard conditional formatting

            'Now convert strings to update properties
            _fldControls = String.Join("|", fldCntl)
            _fldRequired = String.Join("|", fldReq)
            newVisible = String.Join("|", fldVis)
            ' _fldVisibleDef keeps the per-type visibility as it was before preferences are
            ' applied.
            _fldVisibleDef = newVisible
            '   Pass visible string and labels as reference - adjust them in here
            If _usingCustomOptions Then
                'Recreate the string based on USER Options - Note rather than x y g - USERX, USERY, USERZ designates a Column or Group it should come from within the table standard options.
                'This will help us so we don't have to read user prefs for each letter designaiton.  Simplifying things.
                'Record Adjustment - Each Ufm will have a unique label Control Label. In cases its the same across all (Not Started) we don't worry
                'Giving EACH ufm unique control labels give the user the ability to control which fields are important to enter at each stage.

                'We read the possible values from _tblUserPrefs first.  If not present we then check tbl_Prefs.  If not present we use the default here.
                'Reading user prefs is based on the default value passed into this function.
                'So, below for example, we read the Workpaper_Status user pref value for "Planned".  If it doesn't exist for User Prefs we look at _tblPrefs and read "Planned.
                'If it doesn't exist there we use the default value - Not Started.  X's converted to Y's if we were to use the default.

                Call gBase.ReadCustomOptions(newLabels, newVisible, _fldNamesEx, _tableNameEx, workpaperType)
                'Pass back to the properties for updating
            End If
            _fldLabels = newLabels
            _fldVisible = newVisible
            'Control visibilty, even dates, required, etc. updated through _fldControls and _Required strings in sql functions and within this UDT

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")  'Just throw error in silently here
        Finally
            flds = Nothing
            fldVis = Nothing
            fldReq = Nothing
            fldCntl = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Releases the library dialog together with the table object. Close is called only on a dialog
    ''' that has not been disposed.
    ''' </summary>
    Friend Overrides Sub CloseTableObject()
        _stdLibTbl = Nothing
        If _dlgLib IsNot Nothing Then
            If Not _dlgLib.IsDisposed Then _dlgLib.Close()
        End If
        _dlgLib = Nothing
    End Sub


    ''' <summary>
    ''' Writes the same three fieldwork color preference keys to both the Audit Findings and the
    ''' Audit Images tables, so the two sub-forms share one setting.
    ''' </summary>
    Friend Overrides Sub ConditionalFormattingUpdated(disableColors As String, fieldValues As String, fieldColors As String, fieldNames As String)
        Dim tblName As String = gApp._tblAuditFindings
        Try
            'Call to the update the Fieldwork UFM Prefs (_UserPrefs table only - WorkpaperControlFieldColors)
            gPrefs.UserPrefSave(tblName, "FieldworkColorFieldDisabled", disableColors, False)
            gPrefs.UserPrefSave(tblName, "FieldworkColorFieldValues", fieldValues, False)
            gPrefs.UserPrefSave(tblName, "FieldworkColorFieldColors", fieldColors, False)
            tblName = gApp._tblAuditImages
            gPrefs.UserPrefSave(tblName, "FieldworkColorFieldDisabled", disableColors, False)
            gPrefs.UserPrefSave(tblName, "FieldworkColorFieldValues", fieldValues, False)
            gPrefs.UserPrefSave(tblName, "FieldworkColorFieldColors", fieldColors, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads lists only for fields marked visible, so fields hidden for this workpaper type are not
    ''' filled. cbo-refresh fields go through the comboList branch of RunToolsOption, and
    ''' txt-prefixed fields go through TypeAheadFillList. The names of the handled fields are
    ''' collected in labels and passed to FillListBoxes at the end.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim flds As New ArrayList
        Dim labels As New ArrayList
        Dim fldNames() As String = _fldNames.Split("|")
        Dim fldControls() As String = _fldControls.Split("|")
        '07/31/2020 - Need to only fill the field lists based on workpaper type - not all 13 field lists are filled.
        Dim fldVisible() As String = _fldVisible.Split("|")
        Try
            Dim initFilters As String = FILTER_ACTIVE
            Dim parentTable As String = ""
            Dim fldListPresent As Boolean = True
            Dim cntrlListPresent As Boolean = True

            Dim cCnt As Integer = 0
            For cCnt = 0 To fldControls.GetUpperBound(0)
                ' Only "x" counts, so fields marked "g" for this type get no list.
                If fldVisible(cCnt) = "x" Then
                    parentTable = fldNames(cCnt)
                    fldListPresent = True
                    cntrlListPresent = True

                    ' The cbo-refresh fields are Audit_Activity_ID, Person_Assigned and
                    ' Workpaper_InReview_Editor. These are exactly the fields the comboList branch
                    ' of RunToolsOption fills.
                    If fldControls(cCnt) = "cbo-refresh" Or fldControls(cCnt) = "cbo-refresh-" Then
                        RunToolsOption(parentTable, "", "", mCtrlAction.comboList, "")
                    ElseIf fldControls(cCnt) = "txt" Or fldControls(cCnt).StartsWith("txt") Then
                        'Run Type Ahead as well
                        TypeAheadFillList(parentTable)
                    Else
                        ' Other control kinds are cleared here, so they are not added to labels.
                        parentTable = ""
                    End If

                    If parentTable.Length > 0 Then
                        If Not labels.Contains(parentTable) Then
                            labels.Add(parentTable)
                            If flds IsNot Nothing Then
                                If flds.Count > 0 Then
                                    cFlds.FillComboListBox(flds, parentTable, fldListPresent, cntrlListPresent)
                                    flds.Clear()
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' FillListBoxes receives every field name collected above, each name once.
            Call FillListBoxes(cFlds, labels)


        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            If flds IsNot Nothing Then
                flds.Clear()
                flds = Nothing
            End If
            If labels IsNot Nothing Then
                labels.Clear()
                labels = Nothing
            End If
            fldNames = Nothing
            fldControls = Nothing
            fldVisible = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Supplies parallel value and color lists, one color per value. With process audits enabled,
    ''' all six types are listed. Otherwise only Program, Checklist and Workpaper are listed,
    ''' because Process, Risk and Control documents can only be added in that mode.
    ''' </summary>
    Friend Overrides Sub RefreshConditionalFormattingFields()
        Try
            If gApp.ProcessAuditEnabled Then
                _condFmtFieldValues = "Process|Program|Checklist|Risk|Control|Workpaper"
                _condFmtFieldColors = "-16760704|-16760704|-5599955|-65536|-16728320|-15628033"
                _condFmtLockFieldValues = True
            Else
                _condFmtFieldValues = "Program|Checklist|Workpaper"
                _condFmtFieldColors = "-16760704|-5599955|-15628033"
                _condFmtLockFieldValues = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' Cascades a delete, purge or restore from a Process, Program, Checklist, Risk or Control row
    ''' to the other rows of the same audit and section that share its numbers. The row itself is
    ''' excluded by the key condition. Workpaper rows cascade nothing.
    ''' </summary>
    Friend Overrides Sub RowDeletedOrUndeleted(ByRef dRow As DataRow, isDeletedValue As String, purgeRecords As Boolean)
        Dim sql As String = ""
        Dim filter As String = ""
        Try
            If dRow IsNot Nothing Then
                Dim workpaperType As String = dRow("Workpaper_Type").ToString
                If workpaperType = "Workpaper" Then Exit Sub 'A detailed workpaper doesn't control the fate of a manual record it was created off of.

                Dim keyID As String = dRow(_keyFld).ToString
                Dim sectionTxt As String = dRow("Workpaper_Section").ToString
                Dim pNo As Integer = CInt(dRow("P_No"))
                Dim rNo As Integer = CInt(dRow("R_No"))
                Dim cNo As Integer = CInt(dRow("C_No"))
                Dim parentKey As String = dRow(_parentKeyFld).ToString
                ' Every value is quoted with doubled apostrophes before being placed in the SQL
                ' text.
                filter = _parentKeyFld & " = '" & Replace(parentKey, "'", "''") &
                    "' AND Workpaper_Section = '" & Replace(sectionTxt, "'", "''") &
                    "' AND P_No = " & pNo.ToString & " AND " & _keyFld & " <> '" & Replace(keyID, "'", "''") & "'"
                ' The scope narrows with depth. Example: deleting a Risk with P_No 2 and R_No 3 in
                ' section B affects every other row in B with P_No 2 and R_No 3, which are its
                ' controls and their workpapers. A Process, Program or Checklist affects every
                ' other row in its section with the same P_No.
                Select Case workpaperType
                    Case "Risk"
                        filter &= " AND R_No = " & rNo.ToString
                    Case "Control"
                        filter &= " AND R_No = " & rNo.ToString & " AND C_No = " & cNo.ToString
                        'Other field work types only have process numbers

                End Select

                'Program, Workpaper, and Checklist have unique workpaper nos

                If purgeRecords Then
                    sql = "DELETE FROM " & _tableName & " WHERE " & filter
                Else
                    'Change the IsDeleted field to Yes when deleted
                    sql = "UPDATE " & _tableName & " SET IsDeleted = '" & Replace(isDeletedValue, "'", "''") & "' WHERE " & filter
                End If
                Dim rows As Integer = ExecuteUpdateQuery(_connString, sql, False, False)
                ' Sheets are reloaded only after a restore that changed at least one row.
                ' Deletions do not trigger a reload here.
                If rows > 0 Then
                    'Reload the sheet when records are restored
                    If isDeletedValue = "No" Then
                        If _sheet IsNot Nothing Then _sheet.LoadData(False)
                        If _altSheet IsNot Nothing Then _altSheet.LoadData(False)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' After a Process, Program or Checklist is saved, copies its task dates onto the active Risk,
    ''' Control and Workpaper rows of the same audit and section whose SubSection starts with the
    ''' same first digit. It then reloads the worksheet for that audit.
    ''' </summary>
    Friend Overrides Sub RecordSaved(ByRef dRow As DataRow, ByVal isNewRecord As Boolean)
        Try
            If dRow IsNot Nothing Then
                Dim wType As String = dRow("Workpaper_Type").ToString
                'If only Updating Parent Activities with Dates Set for Processes, Programs, and Checklists
                If Not (wType = "Process" Or wType = "Program" Or wType = "Checklist") Then Exit Sub 'Only Process, Program or Checklist
                Dim auditKeyID As String = dRow("Audit_Activity_KeyID").ToString
                Dim startDate As String = CDate(dRow("Task_Start_Date")).ToShortDateString
                Dim endDate As String = CDate(dRow("Task_End_Date")).ToShortDateString
                Dim section As String = dRow("Workpaper_Section").ToString
                Dim subsection As String = dRow("Workpaper_SubSection").ToString
                ' Example: SubSection 30000 becomes "3", so the LIKE '3%' pattern picks up rows
                ' such as 31000, 31100 and 31101.
                If subsection.Length > 1 Then subsection = subsection.Substring(0, 1)
                Dim filter As String = "Audit_Activity_KeyID = '" & Replace(auditKeyID, "'", "''") &
                    "' AND Workpaper_Section = '" & Replace(section, "'", "''") &
                    "' AND Workpaper_SubSection  LIKE '" & Replace(subsection, "'", "''") &
                    "%' AND ( Workpaper_Type ='Risk' OR Workpaper_Type = 'Control' OR Workpaper_Type = 'Workpaper') AND " & FILTER_ACTIVE

                Dim dt As DataTable = ReadTableData(False, 0, filter, "", False, False, False)
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' SchedulerIsOpen is held False while the child rows are saved and set
                        ' back to True afterwards, including when no rows matched.
                        SchedulerIsOpen = False
                        Dim totalSaved As Integer = 0
                        Dim cnt As Integer = 0
                        For cnt = 0 To dt.Rows.Count - 1
                            dt.Rows(cnt).BeginEdit()
                            dt.Rows(cnt)("Task_Start_Date") = CDate(startDate)
                            dt.Rows(cnt)("Task_End_Date") = CDate(endDate)
                            dt.Rows(cnt).EndEdit()
                            ' Only successful saves are counted. At least one success is needed
                            ' before the worksheet is reloaded.
                            If Me.SaveDataRowNoChecks(dt.Rows(cnt), False) Then totalSaved += 1
                        Next
                        If totalSaved > 0 Then
                            _lastParentKey = ""
                            ReloadWorksheetByFilter("Audit_Activity_KeyID = '" & Replace(auditKeyID, "'", "''") & "'", auditKeyID, False, "")
                        End If
                    End If
                    dt = Nothing
                    SchedulerIsOpen = True
                End If

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        End Try
    End Sub


    ''' <summary>
    ''' Runs Special Procedures
    ''' </summary>
    ''' <param name="fieldName"></param>
    ''' <param name="buttonText"></param>
    ''' <param name="fieldValue"></param>
    ''' <param name="ctrlAction"> 100 = OnChange,  200 = OnDAtaCellChange, 300 = OnOpeningComboOrListBox, 400 = OnLostFocus, 500 = OnMouseEnter, 600 = OnClick</param>
    ''' <returns></returns>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim retVal As Boolean = False
        Dim initFilters As String = FILTER_ACTIVE
        Try

            ' Finding and Image captions are checked first, whatever ctrlAction is. Any other
            ' caption falls through to the action codes listed in the summary above.
            Select Case buttonText
                Case "Add Finding", "New Finding", "Add Image", "New Image"
                    'Since these options are available on the Audit Planning Sheet AND the Audit Image and Audit Findings sub forms,
                    'Then we need to look at the buttonText and possibilty pass the KeyID to the ctrlSheet to use run the event.
                    'This allows the Audit Image and Findings Forms to obtain important info about an Audit_Fieldwork Workpaper if any exist
                    Dim isNewOption As Boolean = buttonText.StartsWith("New")
                    Dim isFinding As Boolean = buttonText.Contains("Finding")
                    Dim wpType As String = ""
                    Dim currentFWKey As String = ""
                    Dim currentFWNav As String = ""
                    Dim parentKey As String = ""
                    Dim parentNav As String = ""

                    If isNewOption Then
                        'This is a NEW Finding record on the Findings Form - we pass all the field values and these editors assign to their parent record
                        currentFWKey = _cFlds.GetFieldValue(_keyFld)
                        wpType = _cFlds.GetFieldValue("Workpaper_Type")
                        currentFWNav = _cFlds.GetFieldValue(_navigatorFld)
                        parentKey = _cFlds.GetFieldValue(_parentKeyFld)
                        parentNav = _cFlds.GetFieldValue(_parentNavFld)
                    Else
                        'When this sheet is clicked on - use the current key
                        Dim dgvRow As DataGridViewRow
                        ' Only the first selected key is used, even when several rows are
                        ' selected.
                        Dim selectedKeys As ArrayList = _sheet.SelectedRowIDs
                        If selectedKeys IsNot Nothing Then
                            If selectedKeys.Count > 0 Then
                                currentFWKey = selectedKeys(0).ToString
                                If currentFWKey.Length > 0 Then
                                    'Read the currentFWKey AND  using the _sheet.ReadDataRowByKey _ when a sheet is present - This functions reads datarows from the _sheet first (before the database) to 
                                    'reduce the need to read data from the database.  It can make a difference sometimes.
                                    dgvRow = _sheet.ReadDataRowByKey(currentFWKey)
                                    If dgvRow IsNot Nothing Then
                                        wpType = dgvRow.Cells("Workpaper_Type").Value.ToString
                                        currentFWNav = dgvRow.Cells(_navigatorFld).Value.ToString
                                        parentKey = dgvRow.Cells(_parentKeyFld).Value.ToString
                                        parentNav = dgvRow.Cells(_parentNavFld).Value.ToString
                                        dgvRow = Nothing
                                    End If
                                End If
                            Else
                                ' An empty selection list is turned into Nothing so the message
                                ' below is shown. If SelectedRowIDs itself returns Nothing, no
                                ' message appears.
                                selectedKeys = Nothing
                            End If

                            If selectedKeys Is Nothing Then
                                MessageBox.Show("Please click on a row to select it.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                    End If

                    ' Nothing is opened when no fieldwork key was found.
                    If currentFWKey.Length > 0 Then
                        If isFinding Then
                            ' The key, display ID, type and parent audit key and name are passed
                            ' to gApp, so the new Finding or Image record can refer to this
                            ' fieldwork row.
                            gApp.AddFindingFromWorkpaper(currentFWKey, currentFWNav, wpType, parentKey, parentNav)
                        Else
                            gApp.AddImageFromWorkpaper(currentFWKey, currentFWNav, wpType, parentKey, parentNav)
                        End If
                    End If

                Case Else
                    Select Case ctrlAction
                        Case 100 'OnChange
                            Select Case fieldName
                                Case "Task_Start_Date", "Task_End_Date"
                                    ' The check runs only when both dates are present and parse as
                                    ' dates. It first requires the end not to be before the start.
                                    ' It then requires both dates to lie within the parent audit's
                                    ' planned range, provided both planned dates are set and
                                    ' valid.
                                    If _isCheckingDates = False Then
                                        _isCheckingDates = True
                                        'Make sure the date range for the task is within the date range for the Audit_Planning record.
                                        Dim taskStart As String = _cFlds.GetFieldValue("Task_Start_Date")
                                        Dim taskEnd As String = _cFlds.GetFieldValue("Task_End_Date")
                                        If taskStart.Length > 0 And taskEnd.Length > 0 Then
                                            If IsDate(taskStart) And IsDate(taskEnd) Then
                                                ' An end date before the start date only shows a
                                                ' message. The field is not reverted, the flag is
                                                ' cleared, and the remaining checks are skipped.
                                                If CDate(taskEnd) < CDate(taskStart) Then
                                                    MessageBox.Show("The End Date cannot be before the Start Date.", "Invalid Date Range", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    _isCheckingDates = False
                                                    Exit Select
                                                End If
                                                Dim parentKey As String = _cFlds.GetFieldValue(_parentKeyFld)
                                                Dim msg As String = ""
                                                Dim pStartDt As String = ""
                                                Dim pEndDt As String = ""
                                                Dim parentRow As DataRow = gBase.ReadDataRow(_parentTable, parentKey, "", "")
                                                If parentRow IsNot Nothing Then
                                                    If FieldHasValue(parentRow, "Planned_Start_Date") Then
                                                        pStartDt = parentRow("Planned_Start_Date").ToString
                                                    End If
                                                    If FieldHasValue(parentRow, "Planned_End_Date") Then
                                                        pEndDt = parentRow("Planned_End_Date").ToString
                                                    End If
                                                    parentRow = Nothing
                                                End If
                                                If pStartDt.Length > 0 And pEndDt.Length > 0 Then
                                                    If IsDate(pStartDt) And IsDate(pEndDt) Then
                                                        ' The first failing rule wins. Example: planned
                                                        ' range March 1 to March 31 and task March 25 to
                                                        ' April 5. The start is inside the range, so the
                                                        ' third rule reports that the End Date is after the
                                                        ' planned end date.
                                                        If CDate(taskStart) < CDate(pStartDt) Then
                                                            msg = "The Start Date cannot be BEFORE the Audit Planned Start Date (" & CDate(pStartDt).ToShortDateString & ")."
                                                        ElseIf CDate(taskStart) > CDate(pEndDt) Then
                                                            msg = "The Start Date cannot be AFTER the Audit Planned End Date (" & CDate(pEndDt).ToShortDateString & ")."
                                                        ElseIf CDate(taskEnd) > CDate(pEndDt) Then
                                                            msg = "The End Date cannot be AFTER the Audit Planned End Date (" & CDate(pEndDt).ToShortDateString & ")."
                                                        ElseIf CDate(taskEnd) < CDate(pStartDt) Then
                                                            msg = "The End Date cannot be BEFORE the Audit Planned Start Date (" & CDate(pStartDt).ToShortDateString & ")."
                                                        End If

                                                    End If
                                                End If

                                                ' Only the field that raised the event is reverted,
                                                ' even when the rule that failed concerns the other
                                                ' date. An accepted value becomes the new fallback
                                                ' for later checks.
                                                If msg.Length > 0 Then
                                                    MessageBox.Show(msg, "Invalid Date Range", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    If fieldName = "Task_Start_Date" Then
                                                        _cFlds.SetFieldValue(_lastTaskStart, fieldName, "d")
                                                    Else
                                                        _cFlds.SetFieldValue(_lastTaskEnd, fieldName, "d")
                                                    End If
                                                Else
                                                    If fieldName = "Task_Start_Date" Then
                                                        _lastTaskStart = _cFlds.GetFieldValue(fieldName)
                                                    Else
                                                        _lastTaskEnd = _cFlds.GetFieldValue(fieldName)
                                                    End If
                                                End If

                                            End If
                                        End If
                                        _isCheckingDates = False
                                    End If

                            End Select

                        ' Handles grid-cell edits. The parent name sets the parent key,
                        ' Control_Frequency loads the sample size and test dates, and the approval
                        ' level appends a history entry. All other fields leave immediately.
                        Case 200 'OnDataCellChange
                            Dim belowTbl As String = ""
                            Dim belowKeyFld As String = ""
                            Dim belowKeyID As String = ""
                            Select Case fieldName
                                ' A change to the audit name falls through to the lookup after
                                ' this Select, which writes the matching key into
                                ' Audit_Activity_KeyID. An empty name writes an empty key.
                                Case _parentNavFld
                                    belowTbl = _parentTable
                                    belowKeyFld = _parentKeyFld

                                Case "Control_Frequency"
                                    Dim sampleSize As Integer = 0
                                    Dim testDates As String = ""
                                    Dim controlFreq As String = _cFlds.GetFieldValue(fieldName)
                                    If controlFreq.Length > 0 Then
                                        Dim filters As String = "Control_Frequency = '" & Replace(controlFreq, "'", "''") & "' AND " & FILTER_ACTIVE
                                        Dim dt As DataTable
                                        dt = gBase.ReadTableData(gApp._tblLibControlFreq, False, 0, filters, "", False, False)
                                        If dt IsNot Nothing Then
                                            If dt.Rows.Count > 0 Then
                                                ' A single library match is used directly. With
                                                ' several matches the user picks one by
                                                ' Library_Control_Frequency_ID. After a cancelled
                                                ' pick, or when the frequency is empty, sample size
                                                ' 0 and empty test dates are still written.
                                                If dt.Rows.Count = 1 Then
                                                    sampleSize = CInt(dt.Rows(0)("Control_Sample_Size"))
                                                    testDates = dt.Rows(0)("Control_Test_Dates").ToString
                                                Else
                                                    Dim grpIDs As New ArrayList
                                                    For Each dRow As DataRow In dt.Rows
                                                        grpIDs.Add(dRow("Library_Control_Frequency_ID").ToString)
                                                    Next
                                                    Dim selKey As String = gDialogs.ShowListBox(grpIDs, "", "Choose the Frequency", True, False, False, False)
                                                    If selKey.Length > 0 Then
                                                        For Each dRow As DataRow In dt.Rows
                                                            If selKey = dRow("Library_Control_Frequency_ID").ToString Then
                                                                sampleSize = CInt(dRow("Control_Sample_Size"))
                                                                testDates = dRow("Control_Test_Dates").ToString
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                    grpIDs = Nothing
                                                End If
                                            End If
                                            dt = Nothing
                                        End If
                                    End If

                                    _cFlds.SetFieldValue(sampleSize.ToString, "Control_Sample_Size", "n0")
                                    _cFlds.SetFieldValue(testDates, "Control_Test_Dates", "")
                                    GoTo EndSub

                                Case "Workpaper_Approval_Level"
                                    'Add the user name, date and time into the History Field Control
                                    Dim editorName As String = _cFlds.GetFieldValue("Workpaper_InReview_Editor")
                                    ' Each entry holds the date, time, reviewer and level, for
                                    ' example "<date> <time>:  <reviewer> (Level 2)". An identical
                                    ' entry is not added twice, which happens when the same level
                                    ' is chosen again within the same minute for the same
                                    ' reviewer.
                                    If fieldValue.Length > 0 And editorName.Length > 0 Then
                                        'If we changed the Approval Level then there is a chance the Reviewer changed
                                        'We are updating the approval level. Add a line to the history for this event including the name
                                        Dim histText As String = Date.Today.ToShortDateString & " " &
                                            Date.Now.ToShortTimeString & ":  " & editorName & " (" & fieldValue & ")"
                                        Dim ctrlIdx As Integer = 0
                                        Dim vals As ArrayList = _cFlds.GetListBoxValues(ctrlIdx, "Workpaper_History")
                                        Dim addVal As Boolean = True
                                        If vals IsNot Nothing Then
                                            If vals.Contains(histText) Then addVal = False
                                            vals = Nothing
                                        End If
                                        If addVal Then _cFlds.AddValueToList(histText, "Workpaper_History", True)

                                    End If
                                    GoTo EndSub

                                Case Else
                                    GoTo EndSub
                            End Select

                            ' This is reached only for the parent name field, because every other
                            ' case leaves through GoTo EndSub.
                            If fieldValue.Length > 0 Then
                                belowKeyID = gBase.ReadKeyByNavigatorValue(belowTbl, fieldName, fieldValue, False)
                            End If
                            _cFlds.SetFieldValue(belowKeyID, belowKeyFld, "")

                        ' Audit names come from the active parent rows, and both user fields use
                        ' gApp.UserNames. Any other field leaves without changing its control.
                        Case mCtrlAction.comboList 'OnFill List
                            Dim listValues As New ArrayList
                            Select Case fieldName
                                Case _parentNavFld
                                    listValues = gBase.ReadFieldList(_parentTable, fieldName, initFilters, "", False, False)
                                Case "Person_Assigned", "Workpaper_InReview_Editor"
                                    listValues = gApp.UserNames()
                                Case Else
                                    GoTo EndSub
                            End Select
                            _cFlds.FillComboListBox(listValues, fieldName, True, True)
                            listValues.Clear()

                        ' For the two user fields, AddEditRecord on the user library is called
                        ' with the key found for the typed name, or with an empty value when the
                        ' field is empty. A returned key is written into the field. The other user
                        ' field's list is then refilled.
                        Case 400  'OnLostFocus
                            Dim parentTable As String = ""
                            Dim parentFld As String = ""
                            Dim usesControl As Boolean = fieldValue.Length = 0
                            Dim selKey As String = "" 'reset each time
                            Select Case fieldName
                                Case "Person_Assigned", "Workpaper_InReview_Editor"
                                    parentTable = gApp._tblUserLibrary
                                    parentFld = "" '_cFlds is left to handle actual update
                                    selKey = gApp.UserKeyID(fieldValue)
                                Case Else
                                    GoTo EndSub
                            End Select

                            If usesControl = False And parentFld.Length > 0 Then selKey = _cFlds.GetFieldValue(parentFld)
                            Dim keyStr As String = gBase.AddEditRecord(selKey, usesControl, False, False, parentTable, "", "")
                            If keyStr.Length > 0 Then
                                _cFlds.SetFieldValue(keyStr, fieldName, "")
                                'Add key to any parent fields that need to capture this info as well.
                                If fieldValue.Length > 0 And parentFld.Length > 0 Then
                                    'Important, the selKey here is based on the Parent Table - not the current table (sometimes they are the same.  like when on parent tables.
                                    If usesControl Then
                                        selKey = gBase.ReadKeyByNavigatorValue(parentTable, fieldName, fieldValue, False)
                                        _cFlds.SetFieldValue(selKey, parentFld, "")
                                    End If
                                End If

                                'Editor working with a ReviewAudit record that has a Person_Assigned value, and adds a new record through the User Library form
                                'We have to look thru the fieldwork information to copy the current WP FW entry into the Reviewer field.
                                If fieldName = "Workpaper_InReview_Editor" Then
                                    'We set the fieldValue to the Person Assigned value and call this function
                                    fieldValue = _cFlds.GetFieldValue("Person_Assigned")
                                    RunToolsOption("Person_Assigned", "", fieldValue, mCtrlAction.comboList, selKey)
                                Else
                                    'We set the fieldValue to the Reviewer value and call the function.
                                    fieldValue = _cFlds.GetFieldValue("Workpaper_InReview_Editor")
                                    RunToolsOption("Workpaper_InReview_Editor", "", fieldValue, mCtrlAction.comboList, selKey)
                                End If

                            End If

                        Case 500 'OnMouseEnter

                        Case 600 'OnClick
                            Select Case fieldName
                                Case "Control_Test_Dates"
                                    Call gApp.EditControlFrequencyDates(_cFlds, fieldName, buttonText)

                                Case "Workpaper_Supporting_Files"
                                    AddStandardLibraryFile()

                                ' This is the library picker for Process_Subject, Risk_Group and
                                ' Control_Group. The text before the first underscore selects the
                                ' table: for example, Risk_Group selects Library_Risk with key
                                ' column Library_Risk_ID.
                                Case "Process_Subject", "Risk_Group", "Control_Group"
                                    Dim [lib] As String = fieldName.Substring(0, fieldName.IndexOf("_"))

                                    Dim tbl As String = "Library_" & [lib]
                                    Dim dt As DataTable = gBase.ReadTableData(tbl, False, 0, FILTER_ACTIVE, "", False, False)
                                    If dt IsNot Nothing Then
                                        If dt.Rows.Count > 0 Then
                                            Dim keyPos As Integer = dt.Columns(tbl & "_ID").Ordinal
                                            Dim mSelected As String = gDialogs.ShowListBox(dt, "", "Select from the " & [lib] & " Library", keyPos, True, -1, False, False, False)
                                            'Import SelKey to Audit FW
                                            If mSelected.Length > 0 Then
                                                Dim retStr As String = mSelected
                                                Dim gName As String = ""
                                                Dim cName As String = ""
                                                Dim sName As String = ""
                                                Dim subprocess As String = ""
                                                ' The chosen ID text is parsed by its shape. "Group:
                                                ' Category - Subject" fills the three prefix fields,
                                                ' so "Ops: Access - Review" gives group Ops,
                                                ' category Access and subject Review. Text without a
                                                ' colon is read as "Process - SubProcess".
                                                If retStr.Contains(":") Then
                                                    'This is a Control, Risk, or Program/ChecklistProc
                                                    gName = retStr.Substring(0, retStr.IndexOf(":")).Trim
                                                    retStr = retStr.Replace(gName & ":", "").Trim
                                                    If retStr.Contains("-") Then
                                                        'Risk use a Risk Group - Category - Subject format
                                                        Dim arr As String() = retStr.Split("-")
                                                        cName = arr(0).Trim
                                                        If arr.Length > 1 Then
                                                            sName = arr(1).Trim
                                                            If arr.Length > 2 Then
                                                                subprocess = arr(2).Trim  'Used for Process Models as well as programs and checklists with sub-processes
                                                            End If
                                                        End If
                                                        arr = Nothing
                                                    End If
                                                    _cFlds.SetFieldValue(gName, [lib] & "_Group", "")
                                                    _cFlds.SetFieldValue(cName, [lib] & "_Category", "")
                                                    _cFlds.SetFieldValue(sName, [lib] & "_Subject", "")
                                                Else
                                                    'this is a Program / Checklist
                                                    sName = retStr.Substring(0, retStr.IndexOf("-")).Trim
                                                    subprocess = retStr.Substring(retStr.IndexOf("-") + 1).Trim
                                                    _cFlds.SetFieldValue(sName, "Process_Subject", "")
                                                    _cFlds.SetFieldValue(subprocess, "Process_SubProcess", "")
                                                End If

                                                ' When the chosen library row has Description_Copy
                                                ' set to Yes, its description is merged into
                                                ' Workpaper_Description. It is used as is when the
                                                ' field is empty. Otherwise it is appended after a
                                                ' blank line, unless the current text already equals
                                                ' or contains it, ignoring case.
                                                For Each drow As DataRow In dt.Rows
                                                    If drow(tbl & "_ID").ToString = mSelected Then
                                                        If drow("Description_Copy").ToString = "Yes" Then
                                                            Dim tmpDesc As String = drow([lib] & "_Description").ToString
                                                            If tmpDesc.Length > 0 Then
                                                                Dim pDesc As String = _cFlds.GetFieldValue("Workpaper_Description")
                                                                If pDesc.Length > 0 Then
                                                                    If pDesc.ToLower <> tmpDesc.ToLower And Not pDesc.ToLower.Contains(tmpDesc.ToLower) Then
                                                                        tmpDesc = pDesc & vbCrLf & vbCrLf & tmpDesc
                                                                    Else
                                                                        tmpDesc = pDesc
                                                                    End If
                                                                End If
                                                                _cFlds.SetFieldValue(tmpDesc, "Workpaper_Description", "")
                                                            End If

                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                            End If

                                            dt = Nothing
                                        End If

                                    End If

                                ' This is the Delete button of the history list. Entries are split
                                ' on ";" and the first entry is blanked. Example: "a; b; c"
                                ' becomes "; b; c".
                                Case "Workpaper_History"
                                    Dim tmp As String = _cFlds.GetFieldValue(fieldName)
                                    If tmp.Length > 0 Then
                                        tmp = tmp.Replace("; ", ";")
                                        Dim arr() As String = tmp.Split(";")
                                        arr(0) = ""
                                        tmp = String.Join("; ", arr)
                                        arr = Nothing
                                        _cFlds.SetFieldValue(tmp, fieldName, "")
                                    End If

                                Case _storageField
                                    'Attachments are always under the storage options.
                                    Dim tmpSetting As String = buttonText
                                    Dim parentKey As String = _cFlds.GetFieldValue(_keyFld)
                                    Call StorageFolderInitiate(_cFlds, parentKey, buttonText, True)


                            End Select

                        ' Action 750 opens the Add Document chooser.
                        Case 750
                            Call AddFieldworkDocument()

                        Case mCtrlAction.colorList 'Change Color
                            gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)

                        Case 900 'DoubleClick
                            Select Case fieldName
                                Case _storageField
                                    'If clicked value is a file link - open it
                                    Dim parentKey As String = _cFlds.GetFieldValue(_keyFld)
                                    Call StorageFolderInitiate(_cFlds, parentKey, "OpenFile", True)
                                Case Else

                            End Select

                        Case 915

                        Case 910
                            'Located on clsgTables.catDoubleClick()

                        Case Else

                            Select Case fieldName
                                Case ""
                            End Select

                    End Select
            End Select

        Catch ex As Exception
            retVal = False
        End Try

EndSub:
        Return retVal
    End Function


    ''' <summary>
    ''' Acts only during Save-and-Add-New. A new row takes the type captured in _lastWorkpaperType.
    ''' When an existing row's type no longer matches it, the sheet is advanced row by row until a
    ''' row of the original type is found, and that row's values are copied into curRow.
    ''' </summary>
    Friend Overrides Sub UpdateNewDataRow(ByRef curRow As DataRow, isNewRecord As Boolean, isUsingSaveAddNew As Boolean)

        Try
            If isUsingSaveAddNew Then

                If isNewRecord Then
                    'If the record is a NEW record then assign _lastWorkpaperType to the new row being created
                    curRow.BeginEdit()
                    curRow("Workpaper_Type") = _lastWorkpaperType
                    curRow.EndEdit()
                Else
                    'When editing an existing record within SaveAddNew - then when the KEY record is saved - check to see if the WORKPAPER_TYPE was changed on the record.
                    'If so then To minimize user zload time we will move the user to the NEXT record to edit with the same Workpaper_Type
                    'We will use the current type (new to the user screen - from _curLoadedRow
                    Dim curType As String = curRow("Workpaper_Type")
                    If curType <> _lastWorkpaperType Then
                        'Fill the worksheet selection with the next record for the user to process.
                        Dim sheet As ctrlSheet = _sheet
                        If _altSheet IsNot Nothing Then
                            sheet = _altSheet
                        End If
                        If sheet IsNot Nothing Then
                            'Get the next row with the same type
                            Dim curWPType As String = ""
                            'Need the curRow Made to the current found selected keyID row each time to find the next one with the same type, or find none


                            Dim mKey As String = curRow(_keyFld).ToString
                            Dim cnt As Integer = 0
                            ' The walk stops after at most 2001 attempts or at the first match.
                            ' When SelectNextRow returns no key, mKey is unchanged and each
                            ' further attempt counts toward the cap.
                            Do Until curWPType = _lastWorkpaperType Or cnt > 2000
                                Dim nextKey As String = sheet.SelectNextRow(mKey, False)
                                cnt += 1
                                If nextKey.Length > 0 Then
                                    Dim nextRow As DataRow = ReadDataRow(nextKey, "", "", False)
                                    If nextRow IsNot Nothing Then
                                        mKey = nextRow(_keyFld).ToString
                                        curWPType = nextRow("Workpaper_Type").ToString
                                        If curWPType = _lastWorkpaperType Then
                                            'We can stop looking - this next record has the same type
                                            curRow.ItemArray = nextRow.ItemArray
                                            _selectedRecordKeyID = nextKey
                                            cnt = 2001

                                            Exit Do
                                        End If

                                    End If
                                End If

                            Loop

                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Normalizes a row before generic validation. The end date is raised to the start date when it
    ''' is earlier, and Fieldwork_Subject is taken from the type-specific subject. Program,
    ''' Checklist and Workpaper rows have their Process_, Risk_ and Control_ name fields cleared.
    ''' The result is what gBase.ValidateInput returns.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean

        Dim retVal As Boolean = False

        Try
            If dRow IsNot Nothing Then
                dRow.BeginEdit()
                Dim sDTValue As Date = CDate(dRow("Task_Start_Date"))
                Dim eDTValue As Date = CDate(dRow("Task_End_Date"))
                ' Example: with start May 10 and end May 2, the end becomes May 10. Equal dates
                ' are left alone.
                If sDTValue > eDTValue Then dRow("Task_End_Date") = sDTValue

                Dim wType As String = dRow("Workpaper_Type").ToString
                Select Case wType
                    Case "Program", "Checklist", "Workpaper"
                        'Fieldwork_Subject is filled from the workpaper Subject text box
                        'This value will be reset here on save so we can search for and find this individual Fieldwork record.
                        'Fieldwork_Subject will show in the audit planning form only rather than label and subject values.
                        Dim fldsTxt As String = "Process_Subject|Risk_Group|Risk_Category|Risk_Subject|Control_Group|Control_Category|Control_Subject"
                        Dim arr As String() = fldsTxt.Split("|")
                        Dim cnt As Integer = 0
                        Dim total As Integer = arr.GetUpperBound(0)
                        For cnt = 0 To total
                            ' Clearing these leaves Fieldwork_Subject as the only name carried by
                            ' Program, Checklist and Workpaper rows.
                            dRow(arr(cnt)) = ""
                        Next
                        arr = Nothing
                    Case "Process"
                        ' Process, Risk and Control rows copy their own subject into
                        ' Fieldwork_Subject, which feeds the DupCheck and Audit_Fieldwork_ID
                        ' templates.
                        dRow("Fieldwork_Subject") = dRow("Process_Subject").ToString
                    Case "Risk"
                        dRow("Fieldwork_Subject") = dRow("Risk_Subject").ToString
                    Case "Control"
                        dRow("Fieldwork_Subject") = dRow("Control_Subject").ToString
                    Case Else
                        'Program and Checklist, Part Process.  Leave these subject fields empty
                End Select

                dRow.EndEdit()
            End If


            'First validate input data fields = captures required, data type and label problems (not workpaper type issues)
            retVal = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)

            If Not _isValidatingDataEntry Then

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            retVal = False
        End Try

        Return retVal
    End Function


    ''' <summary>
    ''' Declared WithEvents so that its _RequestAddLibraryItems event reaches the handler below.
    ''' AddLibraryItems() replaces any instance that is already open.
    ''' </summary>
    Private WithEvents _dlgLib As dlgLibrary = Nothing

    ''' <summary>
    ''' Opens the library dialog for the current parent audit. Nothing happens when ParentKeyAndName
    ''' returns no key or no name.
    ''' </summary>
    Private Sub AddLibraryItems()
        Dim parTbl As String = ""
        Dim parKey As String = ""
        Try
            gBase.ParentKeyAndName(parKey, parTbl, _parentTable)
            If parKey.Length > 0 And parTbl.Length > 0 Then
                If _dlgLib IsNot Nothing Then
                    _dlgLib.Close()
                    _dlgLib = Nothing
                End If
                _dlgLib = New dlgLibrary
                _dlgLib.ShowLibraryOptions(parTbl, parKey)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Forwards the dialog's request to the overload that creates the rows. saveSuccessful is
    ''' passed through ByRef, so the dialog sees the result.
    ''' </summary>
    Private Sub _dlgLib__RequestAddLibraryItems(ByRef saveSuccessful As Boolean, ByRef processRows() As DataRow, ByRef riskRows() As DataRow, ByRef controlRows() As DataRow, auditKeyID As String, auditName As String) Handles _dlgLib._RequestAddLibraryItems
        AddLibraryItems(saveSuccessful, processRows, riskRows, controlRows, auditKeyID, auditName)
    End Sub

    ''' <summary>
    ''' Use checklistbox to allow user to select and add multiple workpapers at once
    ''' </summary>
    ''' <param name="saveSuccessful"></param>
    ''' <param name="processRows"></param>
    ''' <param name="riskRows"></param>
    ''' <param name="controlRows"></param>
    ''' <param name="auditKeyID"></param>
    ''' <param name="auditName"></param>
    Private Sub AddLibraryItems(ByRef saveSuccessful As Boolean, ByRef processRows() As DataRow, ByRef riskRows() As DataRow, ByRef controlRows() As DataRow, auditKeyID As String, auditName As String)
        ' Creates the hierarchy in a fixed order: Process, then Risk, then that risk's controls.
        ' Each step is numbered right after the previous save, so the MAX lookups already see the
        ' new parent row. Example: an audit whose sections run up to B with P_No 2 gets section C,
        ' P_No 3 and SubSection 30000. The risk gets 31000, and two controls get 31100 and 31200.
        Dim sectionTxt As String = ""
        Dim lastWPType As String = ""
        Dim wType As String = ""
        Dim subSectionNo As Integer = 0
        Dim pNo As Integer = 0
        Dim rNo As Integer = 0
        Dim cNo As Integer = 0
        Dim wpNo As Integer = 0
        Dim wpGroup As String = ""
        Dim wpCategory As String = ""
        Dim wpSubject As String = "<Enter Subject>"
        Dim wpDesc As String = "<Enter Description>"

        Dim newRow As DataRow = Nothing
        Dim newKey As String = ""
        Dim successCount As Integer = 0
        Dim rowCnt As Integer = 0
        Try
            saveSuccessful = False

            'Must do processes first
            If processRows.Length = 1 Then
                wType = "Process"
                gWait.ShowProgressBar("Adding Process...")
                If UpdateSortNumbers(pNo, rNo, cNo, wpNo, subSectionNo, sectionTxt, wType, auditKeyID) Then
                    'Create a new row, assign values, and save
                    wpGroup = ""
                    wpCategory = ""
                    wpSubject = processRows(0)("Process_Subject").ToString
                    wpDesc = processRows(0)("Process_Description").ToString

                    newRow = CreateFieldWorkRow(auditName, auditKeyID, sectionTxt, wType,
                        wpGroup, wpCategory, wpSubject, wpDesc, pNo, rNo, cNo, wpNo, subSectionNo)
                    If newRow IsNot Nothing Then

                        newRow("Process_SubProcess") = processRows(0)("Process_SubProcess").ToString
                        Dim rowsSaved As Integer = SaveDataRow(newRow, True, False, True)
                        If rowsSaved > 0 Then
                            successCount += 1
                            ' Only the process key is kept, so the sheet later selects the new
                            ' process row.
                            newKey = newRow(_keyFld).ToString
                        End If
                        newRow = Nothing

                        'Process Risks
                        '  Note Process Only has access to a flattened form of CONTROLS that separate and contain Risk and Control Information
                        If riskRows.Length = 1 Then
                            wType = "Risk"
                            gWait.ShowProgressBar("Adding Risk...")
                            If UpdateSortNumbers(pNo, rNo, cNo, wpNo, subSectionNo, sectionTxt, wType, auditKeyID) Then
                                'Create a new row, assign values, and save
                                wpGroup = riskRows(0)("Risk_Group").ToString
                                wpCategory = riskRows(0)("Risk_Category").ToString
                                wpSubject = riskRows(0)("Risk_Subject").ToString
                                wpDesc = riskRows(0)("Risk_Description").ToString

                                newRow = CreateFieldWorkRow(auditName, auditKeyID, sectionTxt, wType,
                                    wpGroup, wpCategory, wpSubject, wpDesc, pNo, rNo, cNo, wpNo, subSectionNo)
                                If newRow IsNot Nothing Then
                                    rowsSaved = SaveDataRow(newRow, True, False, True)
                                    If rowsSaved > 0 Then
                                        successCount += 1
                                    End If
                                    newRow = Nothing

                                    'Risk Controls
                                    If controlRows.Length > 0 Then
                                        wType = "Control"
                                        For rowCnt = 0 To controlRows.GetUpperBound(0)
                                            gWait.ShowProgressBar("Adding Control..." & (rowCnt + 1).ToString & "...")
                                            If UpdateSortNumbers(pNo, rNo, cNo, wpNo, subSectionNo, sectionTxt, wType, auditKeyID) Then
                                                wpGroup = controlRows(rowCnt)("Control_Group").ToString
                                                wpCategory = controlRows(rowCnt)("Control_Category").ToString
                                                wpSubject = controlRows(rowCnt)("Control_Subject").ToString
                                                wpDesc = controlRows(rowCnt)("Control_Description").ToString
                                                newRow = CreateFieldWorkRow(auditName, auditKeyID, sectionTxt, wType,
                                                    wpGroup, wpCategory, wpSubject, wpDesc, pNo, rNo, cNo, wpNo, subSectionNo)
                                                If newRow IsNot Nothing Then
                                                    rowsSaved = SaveDataRow(newRow, True, False, True)
                                                    If rowsSaved > 0 Then
                                                        successCount += 1
                                                    End If
                                                    newRow = Nothing
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            gWait.ShowProgressBar("")
            If successCount > 0 Then
                saveSuccessful = True
                ' After any success, the child worksheet is reloaded for this audit before the new
                ' process row is selected.
                gBase.ChildLoadWorksheet(_tableName, _parentKeyFld & " = '" & Replace(auditKeyID, "'", "''") & "'", auditKeyID, False)
            End If

            If newKey.Length > 0 Then _sheet.SelectRowByKey(newKey, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            newRow = Nothing
            gWait.ShowProgressBar("")

        End Try
    End Sub

    ''' <summary>
    ''' Offers document types that depend on the row selected on the sheet, then adds the chosen
    ''' one. Top-level types are always offered, with Process only when process audits are enabled.
    ''' Child types follow the selected row: Risk under Process, Control under Risk, and Workpaper
    ''' under Program, Checklist or Control. The new row starts from the selected row's section and
    ''' numbers.
    ''' </summary>
    Private Sub AddFieldworkDocument()
        Dim addType As String = ""
        Dim curIdx As Integer = _sheet.SelectedRowIndex
        Dim allOptions As String = ""   'List of parent and child table names (according to the maps)
        Dim auditKeyID As String = ""
        Dim auditName As String = ""


        Dim lastWPType As String = ""
        Dim subSectionNo As Integer = 0
        Dim wType As String = "" 'Parent Workpaper Type
        Dim pKey As String = ""
        Dim pDataRow As DataRow = Nothing
        Dim sectionTxt As String = ""
        Dim pNo As Integer = 0
        Dim rNo As Integer = 0
        Dim cNo As Integer = 0
        Dim wpNo As Integer = 0
        Dim wpGroup As String = ""
        Dim wpCategory As String = ""
        Dim wpSubject As String = "<Enter Subject>"
        Dim wpDesc As String = "<Enter Description>"

        Dim newSelectedKey As String = ""

        Dim colCnt As Integer = 0
        Dim rowCnt As Integer = 0
        Try
            'Find Current Type - for available options we can add
            If gApp.ProcessAuditEnabled Then
                allOptions = "NEW Process|NEW Audit Program|NEW Checklist"
            Else
                allOptions = "NEW Audit Program|NEW Checklist"
            End If
            If curIdx > -1 Then

                If _sheet.DataGridView1.Rows.Count > 0 Then
                    ' The first grid column is read as the record key.
                    pKey = _sheet.DataGridView1.Rows(curIdx).Cells(0).Value.ToString
                    If pKey.Length > 0 Then
                        pDataRow = ReadDataRow(pKey, "", "", False)
                        If pDataRow IsNot Nothing Then
                            wType = pDataRow("Workpaper_Type").ToString
                            sectionTxt = pDataRow("Workpaper_Section").ToString
                            subSectionNo = pDataRow("Workpaper_SubSection")

                            wpSubject = pDataRow("Fieldwork_Subject").ToString
                            wpDesc = pDataRow("Workpaper_Description").ToString
                            pNo = CInt(pDataRow("P_No"))
                            rNo = CInt(pDataRow("R_No"))
                            cNo = CInt(pDataRow("C_No"))
                            auditKeyID = pDataRow(_parentKeyFld).ToString
                        End If
                    End If
                End If

                Select Case wType
                    Case "Process"
                        allOptions &= "|Risk"
                    Case "Program", "Checklist"
                        allOptions &= "|Workpaper"
                    Case "Risk"
                        allOptions &= "|Control"
                    Case "Control"
                        allOptions &= "|Workpaper"
                End Select
            End If

            addType = gDialogs.ShowListBox(allOptions, "", "Choose the Document Type To Add", False, False, False, False)
            If addType.Length > 0 Then
                ' The parent key and name are reread from ParentKeyAndName here, replacing the
                ' audit key taken from the selected row.
                gBase.ParentKeyAndName(auditKeyID, auditName, _parentTable)
                Select Case addType
                    Case "NEW Process"
                        'The Library form should have an Add Processes Button on it in addition to Add Risks and Add Controls.
                        AddLibraryItems()
                        Exit Sub 'We don't do anything else here.

                    ' Risks are picked one at a time, while controls can be checked several at
                    ' once, each taking the next C_No. Example: a selected Risk with P_No 1 and
                    ' R_No 2 that already has one control; choosing two controls gives C_No 2 and
                    ' 3 and SubSections 12200 and 12300.
                    Case "Risk", "Control"
                        Dim [lib] As String = ""
                        Dim idFld As String = ""
                        If addType = "Risk" Then
                            [lib] = gApp._tblLibRisk
                            idFld = "Library_Risk_ID"
                        ElseIf addType = "Control" Then
                            [lib] = gApp._tblLibControl
                            idFld = "Library_Control_ID"
                        End If
                        If [lib].Length > 0 Then
                            Dim keyID As String = ""
                            Dim mList As ArrayList = gBase.ReadFieldList([lib], idFld, FILTER_ACTIVE, "", False, False)
                            If mList IsNot Nothing Then
                                Dim keyIDs As New ArrayList
                                If addType = "Risk" Then
                                    keyID = gDialogs.ShowListBox(mList, "", "Choose a new " & addType, True, False, False, False)
                                    If keyID.Length > 0 Then keyIDs.Add(keyID)
                                Else
                                    keyIDs = gDialogs.ShowCheckListBox(mList, keyIDs, "Choose Additional Controls", False, False, False)
                                    If keyIDs Is Nothing Then keyIDs = New ArrayList  'Must use ADD to add record
                                End If
                                If keyIDs.Count > 0 Then
                                    For rowCnt = 0 To keyIDs.Count - 1
                                        keyID = keyIDs(rowCnt).ToString
                                        Dim newWPDoc As DataRow = gBase.ReadDataRow([lib], "", keyID, "")
                                        If newWPDoc IsNot Nothing Then
                                            If UpdateSortNumbers(pNo, rNo, cNo, wpNo, subSectionNo, sectionTxt, addType, auditKeyID) Then
                                                Dim newDR As DataRow
                                                ' The first pass over the library columns collects
                                                ' the group, category, subject and description that
                                                ' CreateFieldWorkRow needs.
                                                Dim total As Integer = newWPDoc.Table.Columns.Count - 1
                                                For colCnt = 0 To total
                                                    Dim col As String = newWPDoc.Table.Columns(colCnt).ColumnName
                                                    Select Case col
                                                        Case "Risk_Group", "Control_Group" : wpGroup = newWPDoc(col).ToString
                                                        Case "Risk_Category", "Control_Category" : wpCategory = newWPDoc(col).ToString
                                                        Case "Risk_Subject", "Control_Subject" : wpSubject = newWPDoc(col).ToString
                                                        Case "Risk_Description", "Control_Description" : wpDesc = newWPDoc(col).ToString
                                                    End Select
                                                Next
                                                newDR = CreateFieldWorkRow(auditName, auditKeyID, sectionTxt, addType,
                                                    wpGroup, wpCategory, wpSubject, wpDesc, pNo, rNo, cNo, wpNo, subSectionNo)
                                                If newDR IsNot Nothing Then
                                                    'Assign the values from the cols to _fldNames and assign their values from newCol(couCnt)
                                                    'This procedure is similar to the SaveAddNewRecord Procedure
                                                    Dim totalW As Integer = newWPDoc.Table.Columns.Count - 1
                                                    For colCnt = 0 To totalW
                                                        Dim col As String = newWPDoc.Table.Columns(colCnt).ColumnName
                                                        ' The second pass copies every library column whose
                                                        ' name starts with the added type's prefix and
                                                        ' appears in the pipe-delimited _fldNames text.
                                                        If col.StartsWith(addType & "_") Then  'We only want to copy values from fields specific to the wp type being added.
                                                            If _fldNames.Contains(col) Then
                                                                'We have a Control Field here but Copy the Control Values from the original control record matched to this new Fieldwork Control Record
                                                                newDR(col) = newWPDoc(col)

                                                            End If
                                                        End If
                                                    Next
                                                    Dim rSaved As Integer = SaveDataRow(newDR, True, False, True)
                                                    If rSaved > 0 Then
                                                        ' Only the first saved row's key is kept, so when
                                                        ' several controls are added the editor opens on the
                                                        ' first one.
                                                        If newSelectedKey.Length = 0 Then newSelectedKey = newDR(_keyFld).ToString
                                                    End If
                                                    newDR = Nothing

                                                End If

                                            End If
                                        End If
                                    Next

                                End If
                            End If

                        End If

                    ' NEW Audit Program, NEW Checklist and Workpaper map to their type names, with
                    ' placeholder subject and description. A Workpaper keeps the selected row's
                    ' P_No, R_No and C_No. Example: under Control P1/R2/C3 with no workpapers it
                    ' gets WP_No 1 and SubSection 12301.
                    Case Else


                        Select Case addType
                            Case "NEW Audit Program"
                                'Handle
                                addType = "Program"
                                wpGroup = ""
                                wpCategory = ""
                                wpSubject = "New Audit Program"
                                wpDesc = "Select an Audit Program from the Standard Library"
                            Case "NEW Checklist"
                                'Handle
                                addType = "Checklist"
                                wpGroup = ""
                                wpCategory = ""
                                wpSubject = "New Audit Checklist"
                                wpDesc = "Select an Audit Checklist from the Standard Library"
                            Case "Workpaper"
                                addType = "Workpaper"
                                wpGroup = ""
                                wpCategory = ""
                                wpSubject = "New Workpaper"
                                wpDesc = "New Workpaper"
                        End Select


                        If UpdateSortNumbers(pNo, rNo, cNo, wpNo, subSectionNo, sectionTxt, addType, auditKeyID) Then
                            Dim newDR As DataRow = CreateFieldWorkRow(auditName, auditKeyID, sectionTxt, addType,
                                wpGroup, wpCategory, wpSubject, wpDesc, pNo, rNo, cNo, wpNo, subSectionNo)
                            If newDR IsNot Nothing Then
                                Dim rSaved As Integer = SaveDataRow(newDR, True, False, True)
                                If rSaved > 0 Then
                                    If newSelectedKey.Length = 0 Then newSelectedKey = newDR(_keyFld).ToString
                                End If
                                newDR = Nothing

                            End If
                        End If
                End Select

                'Lastly - when done adding records - care about user experinnce
                If newSelectedKey.Length > 0 Then
                    _sheet.SetSortOrder(_defSort)
                    _sheet.SelectRowByKey(newSelectedKey, False)
                    If _sheet.CurrentRecordKeyID = newSelectedKey Then _sheet.EditSelectedRow() 'Show editor for last form added
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' Computes the next number for the given type within one audit, then derives the SubSection as
    ''' P×10000 + R×1000 + C×100 + WP. Higher-level counters are kept as passed in and limit the MAX
    ''' lookup, while lower levels are reset to 0. Example: P 2, R 3, C 1 with a highest WP of 4
    ''' gives WP 5 and SubSection 23105. Rows with IsDeleted other than "No" are not counted.
    ''' </summary>
    Private Function UpdateSortNumbers(ByRef processNo As Integer, ByRef riskNo As Integer,
        ByRef controlNo As Integer, ByRef wpNo As Integer, ByRef subSectionNo As Integer, ByRef sectionTxt As String,
        ByVal wpType As String, ByVal auditKey As String) As Boolean
        Dim retVal As Boolean = False
        Dim filter As String = _parentKeyFld & " = '" & Replace(auditKey, "'", "''") & "' AND IsDeleted = 'No'"
        Dim lastVal As String = ""

        Try
            Select Case wpType
                ' Top-level types share one sequence of section letters. Other types keep the
                ' sectionTxt passed in.
                Case "Process", "Program", "Checklist"
                    'sectionTxt
                    sectionTxt = ReadAggregateValue("Workpaper_Section", filter, "MAX")
                    sectionTxt = NextSectionLetter(sectionTxt)
                    lastVal = ReadAggregateValue("P_No", filter, "MAX")
                    ' When the audit has no matching rows, the MAX is empty, so the counter starts
                    ' at 1.
                    If lastVal.Length = 0 Then lastVal = "0"
                    ' A non-numeric MAX leaves the counter as it was passed in.
                    If IsNumeric(lastVal) Then
                        processNo = CInt(lastVal)
                        processNo += 1
                    End If
                    'Always zero out these numbers for a new Process, Program, Checklist
                    riskNo = 0
                    controlNo = 0
                    wpNo = 0
                Case "Risk"
                    filter = "P_No = " & processNo.ToString & " AND " & filter
                    lastVal = ReadAggregateValue("R_No", filter, "MAX")
                    If lastVal.Length = 0 Then lastVal = "0"
                    If IsNumeric(lastVal) Then
                        riskNo = CInt(lastVal)
                        riskNo += 1
                    End If
                    controlNo = 0
                    wpNo = 0
                Case "Control"
                    filter = "P_No = " & processNo.ToString & " AND R_No = " & riskNo.ToString & " AND " & filter
                    lastVal = ReadAggregateValue("C_No", filter, "MAX")
                    If lastVal.Length = 0 Then lastVal = "0"
                    If IsNumeric(lastVal) Then
                        controlNo = CInt(lastVal)
                        controlNo += 1
                    End If
                    wpNo = 0
                Case "Workpaper"
                    filter = "P_No = " & processNo.ToString & " AND R_No = " & riskNo.ToString & " AND C_No = " & controlNo.ToString & " AND " & filter
                    lastVal = ReadAggregateValue("WP_No", filter, "MAX")
                    If lastVal.Length = 0 Then lastVal = "0"
                    If IsNumeric(lastVal) Then
                        wpNo = CInt(lastVal)
                        wpNo += 1
                    End If
                ' An unknown type returns False without changing any ByRef value.
                Case Else
                    'Should never happen
                    GoTo EndSub
            End Select

            subSectionNo = (processNo * 10000) + (riskNo * 1000) + (controlNo * 100) + (wpNo)
            retVal = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            retVal = False
        End Try

EndSub:
        Return retVal
    End Function

    ''' <summary>
    ''' Advances the character code of the first character only, so "A" becomes "B" and "C" becomes
    ''' "D". Longer text such as "AB" also gives "B", and an empty input gives "A".
    ''' </summary>
    Private Function NextSectionLetter(sectionText As String) As String
        Dim retVal As String = ""
        Dim keyVal As Integer = 0
        Try
            If sectionText.Length = 0 Then
                retVal = "A"
            Else
                keyVal = Asc(sectionText)
                keyVal += 1
                retVal = ChrW(keyVal)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retVal
    End Function


    ''' <summary>
    ''' Builds an unsaved row with the parent link, numbering, type and type-specific name fields,
    ''' which callers then save. Task dates come from the parent audit's planned dates. Each date
    ''' falls back to today when it is empty or not a valid date. Returns Nothing if any assignment
    ''' throws.
    ''' </summary>
    Private Function CreateFieldWorkRow(auditName As String, auditKeyID As String, sectionTxt As String, wType As String, wpGroup As String, wpCategory As String, wpSubject As String, wpDesc As String,
        processNo As Integer, riskNo As Integer, controlNo As Integer, wpNo As Integer, subSectionNo As Integer) As DataRow
        Dim newRow As DataRow = CreateNewRecord(True, False)
        ' The parent table object is cast to objAuditActivity so the planned dates can be read
        ' from the Audit_Activity row.
        Dim pTable As objAuditActivity = CType(gBase.ReferenceToTableObject(True, _parentTable), objAuditActivity)
        Dim sDate As String = ""
        Dim eDate As String = ""
        Try
            newRow("Audit_Activity_ID") = auditName
            newRow("Audit_Activity_KeyID") = auditKeyID

            'Important - Dates will defualt to TODAY if no default dates or passwd parent record.
            If pTable IsNot Nothing Then
                Dim pRow As DataRow = pTable.ReadDataRow(auditKeyID, "", "", False)
                If pRow IsNot Nothing Then
                    If FieldHasValue(pRow, "Planned_Start_Date") Then sDate = pRow("Planned_Start_Date").ToString
                    If FieldHasValue(pRow, "Planned_End_Date") Then eDate = pRow("Planned_End_Date").ToString
                    pRow = Nothing
                End If
            End If
            If sDate.Length = 0 Then
                sDate = Date.Today.ToShortDateString
            Else
                If Not IsDate(sDate) Then sDate = Date.Today.ToShortDateString
            End If
            If eDate.Length = 0 Then
                eDate = Date.Today.ToShortDateString
            Else
                If Not IsDate(eDate) Then eDate = Date.Today.ToShortDateString
            End If
            newRow("Task_Start_Date") = CDate(sDate)
            newRow("Task_End_Date") = CDate(eDate)

            newRow("P_No") = processNo
            newRow("R_No") = riskNo
            newRow("C_No") = controlNo
            newRow("WP_No") = wpNo
            newRow("Workpaper_Section") = sectionTxt
            newRow("Workpaper_SubSection") = subSectionNo

            newRow("Workpaper_Type") = wType
            ' Program, Workpaper and Checklist rows keep their subject in Fieldwork_Subject, and
            ' the other types in their own prefix fields. ValidateDataRow later copies those into
            ' Fieldwork_Subject.
            Select Case wType
                Case "Program", "Workpaper", "Checklist"
                    newRow("Fieldwork_Subject") = wpSubject
                Case "Process"
                    newRow("Process_Subject") = wpSubject
                Case "Risk"
                    newRow("Risk_Group") = wpGroup
                    newRow("Risk_Category") = wpCategory
                    newRow("Risk_Subject") = wpSubject
                Case "Control"
                    newRow("Control_Group") = wpGroup
                    newRow("Control_Category") = wpCategory
                    newRow("Control_Subject") = wpSubject
            End Select
            newRow("Workpaper_Description") = wpDesc

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            newRow = Nothing
        End Try
        Return newRow
    End Function


    ''' <summary>
    ''' Lets the user pick a Standard Library template for the record's type or for "&lt;Any
    ''' Type&gt;". It extracts the template's attachment to a file and attaches it to the
    ''' Workpaper_Supporting_Files control. It then writes the template's description, and for
    ''' Program, Checklist and Workpaper records also its comment and subject. Problems are reported
    ''' once, in a message box at the end.
    ''' </summary>
    Private Sub AddStandardLibraryFile()
        'Read All the Files from the GLobal workpaper Library
        Dim available As ArrayList = Nothing
        Dim workpaperLib As String = gApp._tblStandardLibrary
        Dim keyID As String = _cFlds.GetFieldValue(_keyFld)
        Dim workpaperType As String = _cFlds.GetFieldValue("Workpaper_Type")

        Dim filter As String = ""
        Dim errMsg As String = ""
        Try
            filter = "Template_Type IN ('<Any Type>', '" & Replace(workpaperType, "'", "''") & "') AND " & FILTER_ACTIVE
            available = gBase.ReadFieldList(workpaperLib, "Library_Standard_ID", filter, "", False, False)
            If available IsNot Nothing Then
                Dim selName As String = gDialogs.ShowListBox(available, "", "Choose From the Standard Library", True, False, False, False)
                If selName.Length > 0 Then
                    Dim libRow As DataRow = gBase.ReadDataRow(workpaperLib, "", selName, "")
                    If libRow IsNot Nothing Then
                        Dim tmpCategory As String = libRow("Template_Category").ToString
                        Dim tmpGroup As String = libRow("Template_Group").ToString
                        Dim tmpSubject As String = libRow("Template_Subject").ToString
                        Dim attachKey As String = libRow("Attachment_KeyID").ToString
                        Dim tmpDesc As String = ""
                        Dim tmpComment As String = ""
                        ' Description and comment are copied only when flagged Yes. An unflagged
                        ' description is still written later as empty text, replacing the current
                        ' description.
                        If libRow("Template_Description_Copy").ToString = "Yes" Then
                            tmpDesc = libRow("Template_Description").ToString
                        End If
                        If libRow("Template_Comment_Copy").ToString = "Yes" Then
                            tmpComment = libRow("Template_Comment").ToString
                        End If
                        ' An attachment needs both a library attachment key and a record key.
                        ' Without either, nothing is attached and no message is shown.
                        If attachKey.Length > 0 And keyID.Length > 0 Then
                            Dim attachRow As DataRow = gBase.ReadDataRow(gBase._tblSysAttach, attachKey, "", "")
                            If attachRow IsNot Nothing Then
                                Dim fileName As String = gBase.DetachAttachmentFromDataRow(attachRow, False, False, True, "", True)
                                If fileName.Length > 0 Then
                                    If IO.File.Exists(fileName) Then
                                        Dim justFileName As String = IO.Path.GetFileName(fileName)
                                        'Find the attachment control and use its attachfile function to add the availabe file
                                        Dim cCtrl As Control = _cFlds.FindMyControl("Workpaper_Supporting_Files")
                                        If cCtrl IsNot Nothing Then
                                            Dim attCtrl As ctrlAttach = CType(cCtrl, ctrlAttach)
                                            If attCtrl IsNot Nothing Then
                                                attCtrl.AttachFile(fileName, tmpCategory, "") 'previously, this was the group/category/subject line from the standard library
                                                'Fill the workpaper description with the information from the library.
                                                _cFlds.SetFieldValue(tmpDesc, "Workpaper_Description", "")

                                                'Only want to capture values for programs and workpapers, leave process alone
                                                If Not (workpaperType = "Program" Or workpaperType = "Checklist" Or workpaperType = "Workpaper") Then
                                                    Exit Sub
                                                End If
                                                'Fill the Fieldwork Comments with the comment from the Standard Library Comment field
                                                _cFlds.SetFieldValue(tmpComment, "Fieldwork_Comments", "")
                                                Dim currentSubject As String = _cFlds.GetFieldValue("Fieldwork_Subject")
                                                ' The subject is filled only when empty, so text the
                                                ' user already typed is kept.
                                                If currentSubject.Length = 0 Then
                                                    _cFlds.SetFieldValue(tmpSubject, "Fieldwork_Subject", "")
                                                End If

                                            End If
                                        End If
                                    End If
                                Else
                                    'Could not decompress the library file
                                    errMsg = "Unable to decompress Standard Library file; file may be corrupt."
                                End If
                                attachRow = Nothing
                            Else
                                'Could not read the standard lib attachment record
                                errMsg = "Unable to read Standard Library file."
                            End If
                        End If
                        libRow = Nothing
                    Else
                        'Could not read the library record
                        errMsg = "Unable to read the Library record."
                    End If
                End If
            Else
                'Show message that the library is empty
                errMsg = "There are no active Templates in the Standard Library."
            End If

            If errMsg.Length > 0 Then MessageBox.Show(errMsg, "Missing Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

End Class
