''' <summary>
''' Table definition for Corrective_Actions. Every pipe-delimited design string below is positional:
''' entry N describes field N of the names list, so all of them must keep exactly 17 entries in
''' the same order. Each plan belongs to one Audit_Findings record; the finding's editor lists its
''' plans, and renaming the finding rewrites Audit_Findings_ID here.
''' </summary>
Friend Class objCorrectiveActions
    Inherits objTbl

    ''' <summary>
    ''' Every design string below is split on "|" and read by position against this names list, so a
    ''' field added or removed here needs an entry at the same position in each of them.
    ''' </summary>
    Private _tableNameEx As String = "Corrective_Actions"
    ''' <summary>
    ''' Audit_Findings_KeyID is hidden, so the Created By / Date row shows two fields.
    ''' </summary>
    Private _fldNamesEx As String =
        "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|" &
        "Audit_Findings_KeyID|Audit_Findings_ID|Action_Subject|Action_Status|Person_Assigned|" &
        "Action_Due_Date|Action_Completed_Date|Action_Plan|Corrective_Actions_ID"
    ''' <summary>
    ''' A label like "Action Status / Person Assigned" names both fields that its "1+" group entry
    ''' joins on one row, and the second field's label entry stays empty.
    ''' </summary>
    Private _fldLabelsEx As String =
        "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Created By / Date||" &
        "Finding Key|Finding|Action Plan Subject|Action Status / Person Assigned||" &
        "Due Date / Completed Date||Corrective Action Plan|Record ID"
    Private _fldTypesEx As String =
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|" &
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
        "DATETIME|DATETIME|TEXT|VARCHAR"
    Private _fldLengthsEx As String =
        "100|4|4|4|50|0|50|0|" &
        "100|255|150|50|100|" &
        "0|0|0|255"
    Private _fldFormatsEx As String =
        "sys|sys|sys|sys|sys|sys||dt|" &
        "|||||" &
        "d|d|nogrid|"
    ''' <summary>
    ''' "x" marks Audit_Findings_ID and Action_Subject as required; "nh" entries survive only in
    ''' _fldRequiredXNH, since InitializeDesign strips them from the working copy when custom
    ''' options are used.
    ''' </summary>
    Private _fldRequiredEx As String =
        "||||||nh|nh|" &
        "|x|x|nh|nh|" &
        "nh||nh|"
    ''' <summary>
    ''' Hidden here are KeyID, IsEdited, Editor, EditDate, Audit_Findings_KeyID and
    ''' Corrective_Actions_ID; every other entry is "x".
    ''' </summary>
    Private _fldVisibleEx As String =
        "|x|x||||x|x|" &
        "|x|x|x|x|" &
        "x|x|x|"
    ''' <summary>
    ''' Corrective_Actions_ID is calculated from Action_Subject, so the navigator value follows the
    ''' subject text.
    ''' </summary>
    Private _fldCalcsEx As String =
        "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|" &
        "|||||" &
        "|||[Action_Subject]"
    ''' <summary>
    ''' Audit_Findings_ID is the only "cbo-refresh-" control, and the comboList branch of
    ''' RunToolsOption fills its list.
    ''' </summary>
    Private _fldControlsEx As String =
        "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|" &
        "txt|cbo-refresh-|txt|cbo-as|cbo-as|" &
        "txt|txt|txt-mmmmm|txt"
    Private _fldButtonsEx As String =
        "||||||||" &
        "|||||" &
        "|||"
    Private _fldWidthsEx As String =
        "1|1|1|1|1|0.5|1.4|1.4|" &
        "1|1|1|1|1|" &
        "1|1|1|1"
    Private _fldGroupsEx As String =
        "|1+|||||2+||" &
        "|||1+||" &
        "1+|||"
    ''' <summary>
    ''' The third entry of the last group sits on Action_Plan, so the hint appears just above the
    ''' multi-line "txt-mmmmm" field it refers to.
    ''' </summary>
    Private _fldSectionsEx As String =
        "||||||||" &
        "|||||" &
        "||Double-click in the fields below to open a larger edit window.-@int|"

    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""

    Private _defaultColumnWidthEx As Integer = 350
    Private _defaultColumnWidthEx2 As Integer = 300
    Private _navigatorFldEx As String = "Corrective_Actions_ID"
    Private _dupCheckFldEx As String = ""
    Private _copyFieldEx As String = "Action_Subject"
    Private _colorFldEx As String = "Action_Status"
    Private _colorFieldsEx As String = "Action Status"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _autoNumIncrementOnCopyEx As Boolean = True

    Private _crossLinkFldEx As String = ""
    ''' <summary>
    ''' Plans are grouped by finding name, and within a finding the earliest due date comes first.
    ''' </summary>
    Private _defSortEx As String = "Audit_Findings_ID ASC, Action_Due_Date ASC"
    Private _formTitleEx As String = "Corrective Action Plans"
    Private _filterFieldsEx As String = "IsActive|Action_Status|Person_Assigned|Audit_Findings_ID"
    Private _typeAheadFieldsEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False

    ''' <summary>
    ''' Labels and hidden fields saved by the setup wizard's form designer are applied.
    ''' </summary>
    Private _usingCustomOptions As Boolean = True
    ''' <summary>
    ''' Audit_Findings_ID lists the active findings (action 300); choosing one writes its key
    ''' (action 200).
    ''' </summary>
    Private _parentTableEx As String = "Audit_Findings"
    Private _parentKeyFldEx As String = "Audit_Findings_KeyID"
    Private _parentNavFldEx As String = "Audit_Findings_ID"
    Private _childTablesEx As String = ""
    Private _optionBtnsEx As String = ""
    ''' <summary>
    ''' VB runs field initializers in declaration order, so _optionBtnsEx already holds its value
    ''' when it is copied here.
    ''' </summary>
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

    Friend Overrides Sub InitializeDesign()
        Try
            ' A plan cannot be edited without its finding's key, unlike Audit_Activity, which has
            ' no parent and sets this True.
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            ' The defaults go to the setup wizard's form designer; the working copies below may
            ' carry the user's saved labels and hidden fields.
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            ' _fldRequiredXNH keeps the full "x"/"nh" string whether or not custom options are
            ' used.
            _fldRequiredXNH = _fldRequiredEx

            ' Both locals start as the defaults; whatever they hold after ReadCustomOptions
            ' becomes the working labels and visibility.
            Dim tFldLabels As String = _fldLabelsEx, tVisible As String = _fldVisibleEx
            If _usingCustomOptions Then
                ' Removing "nh" blanks those entries and keeps only the hard "x" requirements; for
                ' example "|x|x|nh|nh|" becomes "|x|x|||", and the entry count is unchanged.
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

            ' The empty table is built only once, so later InitializeDesign calls reuse it.
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' No connection of its own is held; each call returns the one currently open in mData.
    ''' </summary>
    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    Friend Overrides Sub CloseTableObject()
        'On Error Resume Next
    End Sub

    ''' <summary>
    ''' Handles the editor's actions for this table; the return value is always False.
    ''' </summary>
    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String,
                                             ByVal ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim retValue As Boolean = False

        Try
            Select Case ctrlAction
                Case mCtrlAction.gridButton
                    Select Case fieldName
                        ' This matches against a field, not a literal, so it only catches
                        ' Audit_Findings_ID once InitializeDesign has copied _parentNavFldEx into
                        ' _parentNavFld.
                        Case _parentNavFld
                            ' A blank choice writes a blank key into the parent key field.
                            Dim keyValue As String = ""
                            ' The finding's KeyID is looked up by its navigator value in
                            ' Audit_Findings. Choosing finding "F1" writes the KeyID of the
                            ' Audit_Findings row whose Audit_Findings_ID is "F1".
                            If fieldValue.Length > 0 Then keyValue = gBase.ReadKeyByNavigatorValue(_parentTable, fieldName, fieldValue, False)
                            _cFlds.SetFieldValue(keyValue, _parentKeyFld, "")
                            ' _parentRecordKeyID changes only when a key was found, so clearing
                            ' the choice blanks the key field but keeps the last parent record
                            ' key.
                            If keyValue.Length > 0 Then _parentRecordKeyID = keyValue
                    End Select

                Case mCtrlAction.comboList
                    Select Case fieldName
                        Case _parentNavFld
                            ' The list is read from the parent table under this field's own name,
                            ' which works because the parent's navigator field is also called
                            ' Audit_Findings_ID.
                            Dim theList As System.Collections.ArrayList = gBase.ReadFieldList(_parentTable, fieldName, mData.FILTER_ACTIVE, "", False, False)
                            _cFlds.FillComboListBox(theList, fieldName, True, True)
                    End Select

                Case mCtrlAction.colorList
                    ' Any field that raises colorList opens the shared color dialog, which is
                    ' given the editor's field controls, the field name and its current value.
                    gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
            End Select

        Catch ex As System.Exception
            ' Logged without a message, so a failed action never interrupts the editor.
            gLogs.WriteToLog(ex, False, "")
            retValue = False
        End Try

        ' No branch sets retValue, so callers get False on success and after a logged exception
        ' alike.
        Return retValue
    End Function

End Class
