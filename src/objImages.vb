''' <summary>
''' Table definition for Audit_Images. Every pipe-delimited design string below is positional: entry
''' N describes field N of the names list, so all of them must keep exactly 17 entries in the
''' same order. Images belong to an audit and may be linked to one of its workpapers; the image
''' files themselves are attachments of the record (Image_Files).
''' </summary>
Friend Class objImages
    Inherits objTbl

    Private _tableNameEx As String = "Audit_Images"
    ''' <summary>
    ''' Workpaper_Type sits in the Created By / Date row (the 2+ group of Created_By).
    ''' </summary>
    Private _fldNamesEx As String =
        "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|" &
        "Workpaper_Type|Audit_Activity_ID|Audit_Fieldwork_ID|Image_Subject|Image_Description|" &
        "Image_Files|Audit_Fieldwork_KeyID|Audit_Activity_KeyID|Audit_Images_ID"
    Private _fldLabelsEx As String =
        "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Created By / Date / WP Type||" &
        "Workpaper Type|Audit Name|Associated Workpaper|Image Subject|Image Description|" &
        "Image Files|Workpaper Key|Parent Key|Record ID"
    Private _fldTypesEx As String =
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|" &
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|" &
        "INT|VARCHAR|VARCHAR|VARCHAR"
    Private _fldLengthsEx As String =
        "100|4|4|4|50|0|50|0|" &
        "50|255|255|150|0|" &
        "0|100|100|255"
    Private _fldFormatsEx As String =
        "sys|sys|sys|sys|sys|sys||dt|" &
        "||||nogrid|" &
        "n0|||"
    Private _fldRequiredEx As String =
        "||||||nh|nh|" &
        "|x||x|nh|" &
        "|||"
    Private _fldVisibleEx As String =
        "|x|x||||x|x|" &
        "x|x|x|x|x|" &
        "x|||"
    ''' <summary>
    ''' An image without a workpaper gets the type NA, so Audit_Images_ID reads "NA: subject".
    ''' </summary>
    Private _fldCalcsEx As String =
        "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|" &
        "@IF([Workpaper_Type] = '' ! NA ! [Workpaper_Type])|||||" &
        "|||[Workpaper_Type]: [Image_Subject]"
    Private _fldControlsEx As String =
        "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|" &
        "txt-ro|cbo-refresh-|txt-ro|txt|txt-mmm|" &
        "att|txt|txt|txt"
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
        "|||||" &
        "|||"
    Private _fldSectionsEx As String =
        "||||||||" &
        "|||||" &
        "|||"

    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""

    Private _defaultColumnWidthEx As Integer = 350
    Private _defaultColumnWidthEx2 As Integer = 300
    Private _navigatorFldEx As String = "Audit_Images_ID"
    Private _dupCheckFldEx As String = ""
    Private _copyFieldEx As String = "Image_Subject"
    Private _colorFldEx As String = "Workpaper_Type"
    Private _colorFieldsEx As String = "Workpaper Type"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _autoNumIncrementOnCopyEx As Boolean = True

    Private _crossLinkFldEx As String = ""
    Private _defSortEx As String = "Audit_Activity_ID ASC, Audit_Fieldwork_ID ASC, Image_Subject ASC"
    Private _formTitleEx As String = "Audit Images"
    Private _filterFieldsEx As String = "IsActive|Audit_Activity_ID|Workpaper_Type"
    Private _typeAheadFieldsEx As String = ""
    ''' <summary>
    ''' The values and colors come from the fieldwork colors; see RefreshConditionalFormattingFields.
    ''' </summary>
    Private _condFmtValueFieldEX As String = "Workpaper_Type"
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False

    ''' <summary>
    ''' Labels and hidden fields saved by the setup wizard's form designer are applied.
    ''' </summary>
    Private _usingCustomOptions As Boolean = True
    Private _parentTableEx As String = "Audit_Activity"
    Private _parentKeyFldEx As String = "Audit_Activity_KeyID"
    Private _parentNavFldEx As String = "Audit_Activity_ID"
    Private _childTablesEx As String = ""
    Private _optionBtnsEx As String = ""
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""
    ''' <summary>
    ''' Values queued by AddImageFromWorkpaper; BeforeFormShow applies them once and clears them.
    ''' </summary>
    Private _newImageWPKey As String = ""
    Private _newImageWPName As String = ""
    Private _newImageWPType As String = ""
    Private _newImageAuditKey As String = ""
    Private _newImageAuditName As String = ""
    Private _newImageAdded As Boolean = False

    Friend Overrides Sub InitializeDesign()
        Try
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            ' The defaults go to the setup wizard's form designer; the working copies below may
            ' carry the user's saved labels and hidden fields.
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx

            Dim tFldLabels As String = _fldLabelsEx, tVisible As String = _fldVisibleEx
            If _usingCustomOptions Then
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

            If _condFmtValueField.Length > 0 Then RefreshConditionalFormattingFields()

            ' The empty schema table is built once per instance from the field names and types.
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    Friend Overrides Sub CloseTableObject()
        _newImageAdded = False
    End Sub

    ''' <summary>
    ''' Applies the workpaper and audit queued by AddImageFromWorkpaper to the new record, then
    ''' clears them; the workpaper field's label names the workpaper type.
    ''' </summary>
    Friend Overrides Sub BeforeFormShow(ByRef cFlds As ctrlFlds, isNewRecord As Boolean)
        Dim wpType As String = ""
        Try
            If _newImageAdded Then
                wpType = _newImageWPType

                cFlds.SetFieldValue(_newImageWPKey, "Audit_Fieldwork_KeyID", "")
                cFlds.SetFieldValue(_newImageWPName, "Audit_Fieldwork_ID", "")
                cFlds.SetFieldValue(_newImageWPType, "Workpaper_Type", "")
                cFlds.SetFieldValue(_newImageAuditKey, "Audit_Activity_KeyID", "")
                cFlds.SetFieldValue(_newImageAuditName, "Audit_Activity_ID", "")

                _newImageWPKey = ""
                _newImageWPName = ""
                _newImageWPType = ""
                _newImageAuditKey = ""
                _newImageAuditName = ""
                _newImageAdded = False
            Else
                wpType = cFlds.GetFieldValue("Workpaper_Type")
            End If
            ' NA is the stored type of an image without a workpaper.
            If wpType.Length = 0 Or wpType = "NA" Then wpType = "Workpaper"
            cFlds.SetLabelText("Audit_Fieldwork_ID", "Associated " & wpType)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Colors the Workpaper_Type cells with the fieldwork colors that objFieldwork saves under this
    ''' table's user prefs; the fieldwork defaults apply until colors are saved, and none when the
    ''' user turned them off.
    ''' </summary>
    Friend Overrides Sub RefreshConditionalFormattingFields()
        Try
            Dim disabledColors As String = gPrefs.UserPrefRead(_tableNameEx, "FieldworkColorFieldDisabled", False)
            Dim fieldValues As String = gPrefs.UserPrefRead(_tableNameEx, "FieldworkColorFieldValues", False)
            Dim fieldColors As String = gPrefs.UserPrefRead(_tableNameEx, "FieldworkColorFieldColors", False)

            If disabledColors = "1" Then
                fieldValues = ""
                fieldColors = ""
            ElseIf fieldValues.Length = 0 Or fieldColors.Length = 0 Or fieldValues.Split("|").Length <> fieldColors.Split("|").Length Then
                ' Same lists as objFieldwork.RefreshConditionalFormattingFields; values and colors
                ' pair by position.
                If gApp.ProcessAuditEnabled Then
                    fieldValues = "Process|Program|Checklist|Risk|Control|Workpaper"
                    fieldColors = "-16760704|-16760704|-5599955|-65536|-16728320|-15628033"
                Else
                    fieldValues = "Program|Checklist|Workpaper"
                    fieldColors = "-16760704|-5599955|-15628033"
                End If
            End If

            _condFmtFieldValues = fieldValues
            _condFmtFieldColors = fieldColors
            _condFmtLockFieldValues = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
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
                        Case _parentNavFld
                            ' A blank choice writes a blank key into the parent key field.
                            Dim keyValue As String = ""
                            If fieldValue.Length > 0 Then keyValue = gBase.ReadKeyByNavigatorValue(_parentTable, fieldName, fieldValue, False)
                            ' A workpaper belongs to one audit, so moving the image to another audit
                            ' drops its workpaper link.
                            If keyValue <> _cFlds.GetFieldValue(_parentKeyFld) Then
                                _cFlds.SetFieldValue("", "Audit_Fieldwork_KeyID", "")
                                _cFlds.SetFieldValue("", "Audit_Fieldwork_ID", "")
                                _cFlds.SetFieldValue("", "Workpaper_Type", "")
                            End If
                            _cFlds.SetFieldValue(keyValue, _parentKeyFld, "")
                            If keyValue.Length > 0 Then _parentRecordKeyID = keyValue
                    End Select

                Case mCtrlAction.comboList
                    Select Case fieldName
                        Case _parentNavFld
                            Dim theList As System.Collections.ArrayList = gBase.ReadFieldList(_parentTable, fieldName, mData.FILTER_ACTIVE, "", False, False)
                            _cFlds.FillComboListBox(theList, fieldName, True, True)
                    End Select

                Case mCtrlAction.colorList
                    gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
            End Select

        Catch ex As System.Exception
            ' Logged without a message, so a failed action never interrupts the editor.
            gLogs.WriteToLog(ex, False, "")
            retValue = False
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' Opens a new image record for the workpaper and its audit (the fieldwork form's Add Image
    ''' and New Image buttons); BeforeFormShow fills in the queued values.
    ''' </summary>
    Friend Sub AddImageFromWorkpaper(wpKeyID As String, wpName As String, wpType As String, auditKeyID As String, auditName As String)
        Try
            _newImageWPKey = wpKeyID
            _newImageWPName = wpName
            _newImageWPType = wpType
            _newImageAuditKey = auditKeyID
            _newImageAuditName = auditName
            _newImageAdded = True
            Dim nValue As String = AddEditRecord("", True, False, False, auditKeyID, auditName, False, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
