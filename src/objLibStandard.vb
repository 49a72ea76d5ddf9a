''' <summary>
''' Defines the Standard Library template table for the objTbl base: each design setting is a
''' pipe-delimited string with one entry per field, so the Nth entry of every string describes the
''' Nth field name. InitializeDesign copies these strings into the base fields and, once per
''' instance, reads the StandardLibraryHiddenFields setting into the two hide flags, so it must run
''' before FillLists and ValidateDataRow. FillLists fills combo and type-ahead lists, RunToolsOption
''' adds, replaces or edits the template's attachment, and ValidateDataRow blanks hidden group or
''' category values before shared validation.
''' </summary>
Friend Class objLibStandard
    Inherits objTbl

    Private _tableNameEx As String = "Library_Standard"
    ''' <summary>
    ''' Twenty-one fields; every parallel string below must keep exactly 21 pipe-separated entries
    ''' in this order, or labels, types and flags shift onto the wrong fields.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|Reference_No|Template_Type|Template_Group|Template_Category|Template_Subject|" & _
                               "Template_File_Name|Document_Type|Template_Description_Copy|Template_Description|Template_Comment_Copy|" & _
                               "Template_Comment|Attachment_KeyID|Library_Standard_ID"
    ''' <summary>
    ''' Created_By's label covers the creator, date and reference number, so the Created_Date and
    ''' Reference_No entries are left blank.
    ''' </summary>
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Created By / Date / Ref. No.|||Template Type|Template Group|Template Category|Template Subject|" &
                                "Template File Name|Document Type|" &
                               "Copy text into audit document's Description/Steps field|Overall Description / Steps|Copy text into Program, Checklist or Workpaper Comments field|Additional Comments|Attachment Key|Record ID"
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|BIGINT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
                                    "VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|TEXT|VARCHAR|VARCHAR"
    ''' <summary>
    ''' Zero is used for the NUMERIC, DATETIME, BIGINT and TEXT fields; the other entries are
    ''' character lengths.
    ''' </summary>
    Private _fldLengthsEx As String = "100|4|4|4|50|0|50|0|0|30|50|50|100|100|30|10|0|10|0|50|255"
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys||dt|nt||||||||||||"
    ''' <summary>
    ''' Template_Type, Template_Group, Template_Category and Template_Subject are the only required
    ''' fields; InitializeDesign may clear the group and category flags.
    ''' </summary>
    Private _fldRequiredEx As String = "|||||||||x|x|x|x||||||||"
    ''' <summary>
    ''' KeyID, IsEdited, Editor, EditDate, Attachment_KeyID and Library_Standard_ID are not marked
    ''' visible, so FillLists skips them.
    ''' </summary>
    Private _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|x|x|x|x|x|x||"
    ''' <summary>
    ''' The last entry belongs to Library_Standard_ID, and its bracketed names are the type, group,
    ''' category and subject fields of this table.
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|||||||||||||[Template_Type]: [Template_Group] - [Template_Category] ([Template_Subject])"
    ''' <summary>
    ''' Template_Group and Template_Category use "cbo-as"; InitializeDesign switches them to "txt"
    ''' when they are hidden.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|txt|cbo|cbo-as|cbo-as|txt|txt-mmm|txt|chktxt|txt-mmm|chktxt|txt-mmm|txt|txt"
    ''' <summary>
    ''' Only Template_File_Name has buttons; the "Browse" and "Edit File" texts are what
    ''' RunToolsOption receives as buttonText.
    ''' </summary>
    Private _fldButtonsEx As String = "|||||||||||||Browse;Edit File|||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|0.5|1.4|1.4|1.2|1|1|1|1|1|1|1|1|1|1|1|1"
    Private _fldGroupsEx As String = "|1+|||||2+||||||||||||||"
    ''' <summary>
    ''' Section notes sit at the Template_File_Name and Template_Description_Copy positions.
    ''' </summary>
    Private _fldSectionsEx As String = "|||||||||||||Click the 'Browse' button to select a file to copy as a Library-@int#Template. Click the 'Edit File' button to edit the Template.-@int||Double-click in the fields below to open a larger edit window.-@int|||||"

    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""

    Private _defaultColumnWidthEx As Integer = 380
    Private _defaultColumnWidthEx2 As Integer = 300
    ''' <summary>
    ''' Library_Standard_ID, the calculated field, is used both to navigate records and to detect
    ''' duplicates.
    ''' </summary>
    Private _navigatorFldEx As String = "Library_Standard_ID"
    Private _dupCheckFldEx As String = "Library_Standard_ID"
    Private _copyFieldEx As String = "Template_Subject"
    Private _colorFldEx As String = "Template_Group"
    Private _colorFieldsEx As String = "Template Group"
    ''' <summary>
    ''' Reference_No is auto-numbered from 1000000 and, with the next flag, also gets a new number
    ''' when a record is copied.
    ''' </summary>
    Private _autoNumFieldEx As String = "Reference_No"
    Private _autoNumStartEx As Integer = 1000000
    Private _autoNumIncrementOnCopyEx As Boolean = True

    Private _crossLinkFldEx As String = ""
    Private _defSortEx As String = "Template_Group ASC, Template_Category ASC, Template_Subject ASC"
    Private _formTitleEx As String = "Standard Library Templates"
    Private _filterFieldsEx As String = "IsActive|Document_Type|Template_Group|Template_Category"
    Private _typeAheadFieldsEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False

    Private _usingCustomOptions As Boolean = False
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    Private _optionBtnsEx As String = ""
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

    ''' <summary>
    ''' Per-instance state: InitializeDesign sets the hide flags once, and ValidateDataRow reads
    ''' them on every save.
    ''' </summary>
    Dim StdLibraryFolder As String = ""
    Dim StdLibSettingsRead As Boolean = False
    Dim StdLibGroupHide As Boolean = False
    Dim StdLibCategoryHide As Boolean = False

    Friend Overrides Sub InitializeDesign()
        Try
            _allowEditWithoutParentKey = False

            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            _tableName = _tableNameEx
            _fldNames = _fldNamesEx
            _fldLabels = _fldLabelsEx
            _fldTypes = _fldTypesEx
            _fldLengths = _fldLengthsEx
            _fldFormats = _fldFormatsEx
            _fldCalcs = _fldCalcsEx
            _fldButtons = _fldButtonsEx
            _fldWidths = _fldWidthsEx
            _fldGroups = _fldGroupsEx
            _fldSections = _fldSectionsEx

            ' This block runs only on the first call for an instance; on later calls _fldControls,
            ' _fldVisible and _fldRequired keep whatever values they already hold.
            If StdLibSettingsRead = False Then
                Dim sSettings As String = gBase.ReadSystemSetting("StandardLibraryHiddenFields", False, False)
                ' Contains is case-sensitive, so only the exact words "Group" and "Category" hide
                ' fields; for example, a setting of "Category" hides only Template_Category.
                If sSettings.Contains("Group") Or sSettings.Contains("Category") Then
                    sSettings = gBase.ReadSystemSetting("StandardLibraryHiddenFields", False, False)

                    StdLibGroupHide = sSettings.Contains("Group")
                    StdLibCategoryHide = sSettings.Contains("Category")

                    Dim fPos As Integer = 0
                    Dim sArrNames As String() = Nothing
                    Dim sArrControls As String() = Nothing
                    Dim sArrVisible As String() = Nothing
                    Dim sArrRequired As String() = Nothing
                    Dim iPos As Integer = 0

                    ' Splitting the Ex strings rather than the current base values means the edits
                    ' always start from the declared design.
                    sArrNames = _fldNamesEx.Split(CChar("|"))
                    sArrControls = _fldControlsEx.Split(CChar("|"))
                    sArrVisible = _fldVisibleEx.Split(CChar("|"))
                    sArrRequired = _fldRequiredEx.Split(CChar("|"))

                    fPos = sArrNames.GetUpperBound(0)
                    iPos = 0
                    ' A hidden field becomes a plain, invisible and optional text field so no list
                    ' is filled for it and validation does not demand a value; a shown one keeps
                    ' its required flag.
                    For iPos = 0 To fPos
                        Select Case sArrNames(iPos)
                            Case "Template_Group"
                                If StdLibGroupHide Then
                                    sArrControls(iPos) = "txt"
                                    sArrVisible(iPos) = ""
                                    sArrRequired(iPos) = ""
                                Else
                                    sArrRequired(iPos) = "x"
                                End If

                            Case "Template_Category"
                                If StdLibCategoryHide Then
                                    sArrControls(iPos) = "txt"
                                    sArrVisible(iPos) = ""
                                    sArrRequired(iPos) = ""
                                Else
                                    sArrRequired(iPos) = "x"
                                End If
                        End Select
                    Next

                    ' Joining with "|" restores the 21-entry layout, because only entries were
                    ' replaced and none were added or removed.
                    _fldControls = String.Join("|", sArrControls)
                    _fldVisible = String.Join("|", sArrVisible)
                    _fldRequired = String.Join("|", sArrRequired)

                    sArrNames = Nothing
                    sArrControls = Nothing
                    sArrVisible = Nothing
                    sArrRequired = Nothing
                Else
                    ' With no hide keywords in the setting, the declared visibility, controls and
                    ' required flags apply unchanged.
                    StdLibGroupHide = False
                    StdLibCategoryHide = False

                    _fldVisible = _fldVisibleEx
                    _fldControls = _fldControlsEx
                    _fldRequired = _fldRequiredEx
                End If

                StdLibSettingsRead = True
            End If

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

            ' The empty table is built from the field names and types only once and is reused on
            ' later calls.
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)

        Catch ex As System.Exception
            ' An exception stops the remaining assignments, so the design may be only partly set;
            ' it is logged and not rethrown.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    Friend Overrides Sub CloseTableObject()
        'On Error Resume Next
    End Sub

    ''' <summary>
    ''' Fills each visible field's list control and then passes the names of all handled fields to
    ''' FillListBoxes.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim theList As New System.Collections.ArrayList
        Dim fillParent As New System.Collections.ArrayList
        ' These split the current design strings set by InitializeDesign, so hidden group or
        ' category fields are skipped.
        Dim sArrNames As String() = _fldNames.Split(CChar("|"))
        Dim sArrControls As String() = _fldControls.Split(CChar("|"))
        Dim sArrVisible As String() = _fldVisible.Split(CChar("|"))

        Try
            Dim sFilter As String = mData.FILTER_ACTIVE
            Dim cFld As String = ""
            Dim incBlank As Boolean = True
            Dim addItem As Boolean = True

            Dim iPos As Integer = 0
            For iPos = 0 To sArrControls.GetUpperBound(0)
                If sArrVisible(iPos) = "x" Then
                    cFld = sArrNames(iPos)
                    incBlank = True
                    addItem = True
                    '--it's visible so fill it
                    If sArrControls(iPos) = "cbo-refresh" Or sArrControls(iPos) = "cbo-refresh-" Then
                        RunToolsOption(cFld, "", "", mCtrlAction.comboList, "")
                    ElseIf sArrControls(iPos) = "txt" Or sArrControls(iPos).StartsWith("txt") Then
                        TypeAheadFillList(cFld)

                    ElseIf cFld = "Template_Type" Then
                        theList = New System.Collections.ArrayList
                        theList.Add("<Any Type>")
                        theList.Add("Process")
                        theList.Add("Risk")
                        theList.Add("Control")
                        theList.Add("Program")
                        theList.Add("Checklist")
                        theList.Add("Workpaper")
                        incBlank = False
                    ElseIf cFld = "Template_Category" OrElse cFld = "Template_Group" Then
                        theList = gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, _tableName, cFld)
                    Else
                        ' Clearing the name keeps unsupported controls out of both the combo fill
                        ' and the fillParent list.
                        cFld = ""
                    End If

                    ' Type-ahead fields reach here with an empty list, because every filled list
                    ' is cleared after use, so only their names are collected.
                    If cFld.Length > 0 Then
                        fillParent.Add(cFld)
                        If Not theList Is Nothing Then
                            If theList.Count > 0 Then
                                cFlds.FillComboListBox(theList, cFld, incBlank, addItem)
                                theList.Clear()
                            End If
                        End If
                    End If
                End If
            Next

            FillListBoxes(cFlds, fillParent)

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Clearing in Finally runs on both success and logged failure.
            If Not theList Is Nothing Then
                theList.Clear()
                theList = Nothing
            End If
            If Not fillParent Is Nothing Then
                fillParent.Clear()
                fillParent = Nothing
            End If
            sArrNames = Nothing
            sArrControls = Nothing
            sArrVisible = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns False on every path, including the handled ones; its work shows only as side effects
    ''' on the form fields and attachment records.
    ''' </summary>
    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String,
                                             ByVal ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim retValue As Boolean = False

        Dim s As String = mData.FILTER_ACTIVE

        Try
            ' Select Case True runs the first Case whose comparison is true; the "help", "comment"
            ' and "Update Library_Standard_ID Names" buttons are matched here and do nothing.
            Select Case True

                Case Is = buttonText = "help"

                Case Is = buttonText = "comment"

                Case Is = buttonText = "Update " & _navigatorFldEx & " Names"

                Case Else
                    Select Case ctrlAction
                        ' Grid buttons resolve a parent key from its navigator value; because the
                        ' parent settings are empty here, only an empty fieldName gets past the
                        ' Return.
                        Case mCtrlAction.gridSelect
                        Case mCtrlAction.gridButton
                            Dim sCurTable As String = ""
                            Dim sCurKeyFld As String = ""
                            Dim sCurKeyValue As String = ""
                            Select Case fieldName
                                Case _parentNavFld
                                    sCurTable = _parentTable
                                    sCurKeyFld = _parentKeyFld
                                Case Else
                                    Return retValue
                            End Select

                            ' An empty navigator value writes an empty key, which clears the
                            ' parent key field.
                            If fieldValue.Length > 0 Then sCurKeyValue = gBase.ReadKeyByNavigatorValue(sCurTable, fieldName, fieldValue, False)
                            _cFlds.SetFieldValue(sCurKeyValue, sCurKeyFld, "")

                        Case mCtrlAction.comboList
                            Dim theList As New System.Collections.ArrayList
                            Select Case fieldName
                                Case _parentNavFld
                                    ' Parent navigator choices are read with the active-records
                                    ' filter.
                                    theList = gBase.ReadFieldList(_parentTable, fieldName, s, "", False, False)
                                Case Else
                                    Return retValue
                            End Select
                            _cFlds.FillComboListBox(theList, fieldName, True, True)
                            theList.Clear()

                        ' Nothing is checked before update; the locals are unused and the method
                        ' returns False.
                        Case mCtrlAction.beforeUpdate
                            Dim beforeField As String = ""
                            Dim beforeValue As String = ""
                            Dim blankBefore As Boolean = (fieldValue.Length = 0)
                            Dim newBeforeValue As String = ""
                            Dim newField As String = fieldName
                            Return retValue

                        Case mCtrlAction.beforeInsert
                            Select Case fieldName
                                Case "Template_File_Name"

                                Case "Template_Description"

                                Case Else

                            End Select

                        Case mCtrlAction.beforeListOpen
                            ' "Edit File" on Template_File_Name opens the attachment's editor.
                            Select Case If(buttonText = "Edit File", "Template_Description", fieldName)
                                Case "Template_File_Name"
                                    Dim attachKeyID As String = _cFlds.GetFieldValue("Attachment_KeyID")
                                    Dim fName As String = _cFlds.GetFieldValue(fieldName)
                                    ' An empty path from the dialog means it was cancelled, and
                                    ' nothing changes.
                                    Dim theFile As String = gDialogs.ShowOpenDialog("Choose a File to Add to the Standard Library", "*.*", "", False)

                                    If theFile.Length > 0 Then
                                        Dim oldAttachKeyID As String = ""
                                        If fName.Length > 0 Then
                                            If attachKeyID.Length > 0 Then
                                                ' The prompt only appears when both a file name and
                                                ' an attachment key are present; otherwise the file
                                                ' is added with no old attachment to remove.
                                                If MessageBox.Show("Do you want to replace the current file (" & fName & ")?",
                                                                   "Replace?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                                    ' Exit Select leaves the "Edit File"/field Select,
                                                    ' so declining keeps the current file and fields as
                                                    ' they are.
                                                    Exit Select
                                                Else
                                                    ' The old attachment is deleted after the new one
                                                    ' is added.
                                                    oldAttachKeyID = attachKeyID
                                                End If
                                            End If
                                        End If
                                        '--add/replace file to Attachments table...
                                        Dim tblKeyID As String = _cFlds.GetFieldValue(_keyFld)
                                        ' For example, "C:\Docs\Plan.docx" gives the stored name
                                        ' "Plan.docx", and its extension sets Document_Type.
                                        Dim newFileName As String = System.IO.Path.GetFileName(theFile)
                                        Dim newDocType As String = gFiles.FileTypeByFileExtension(theFile)
                                        ' The attachment is tied to this record's key and table
                                        ' name; an empty returned key means it was not added.
                                        attachKeyID = gBase.AddAttachmentFromSourceTable(theFile, newFileName, tblKeyID, _tableName, "Standard Library", "", "", "")
                                        ' The fields change and the old attachment is removed only
                                        ' after a successful add, so a failed add leaves the
                                        ' previous file fully in place.
                                        If attachKeyID.Length > 0 Then
                                            _cFlds.SetFieldValue(newFileName, fieldName, "")
                                            _cFlds.SetFieldValue(newDocType, "Document_Type", "")
                                            _cFlds.SetFieldValue(attachKeyID, "Attachment_KeyID", "")
                                            If oldAttachKeyID.Length > 0 Then gBase.DeleteRecordByKey(gBase._tblSysAttach, oldAttachKeyID, False, True)
                                        End If
                                    End If

                                ' Reached through the "Edit File" button; without an
                                ' Attachment_KeyID there is nothing to open.
                                Case "Template_Description"
                                    Dim tblKeyID As String = _cFlds.GetFieldValue(_keyFld)
                                    Dim txtAttachKeyID As String = _cFlds.GetFieldValue("Attachment_KeyID")
                                    If txtAttachKeyID.Length > 0 Then

                                        ' The attachment record is opened for editing; a non-empty
                                        ' returned key means the edit went ahead.
                                        Dim attachKey As String = gBase.AddEditRecord(txtAttachKeyID, False, False, False, gBase._tblSysAttach, tblKeyID, _tableName)

                                        If attachKey.Length > 0 Then
                                            ' File_Name is read back from the attachment record,
                                            ' so Template_File_Name matches what that record now
                                            ' holds.
                                            Dim fName As String = gBase.ReadFieldValueByKey(gBase._tblSysAttach, "File_Name", txtAttachKeyID, False)
                                            If fName.Length > 0 Then
                                                _cFlds.SetFieldValue(fName, "Template_File_Name", "")
                                            End If
                                        End If
                                    End If
                                Case Else
                            End Select

                        Case mCtrlAction.afterListOpen
                        Case mCtrlAction.colorList
                            ' The color dialog works directly on the form field named by
                            ' fieldName.
                            gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)

                        ' _storageField is empty in this design, so no blob button is handled.
                        Case mCtrlAction.blobButton
                            Select Case fieldName
                                Case _storageField
                                Case Else
                            End Select
                        Case mCtrlAction.addNewAttachment
                        Case mCtrlAction.scanAddNewAttachment
                        Case Else
                            Select Case fieldName
                                Case ""
                                Case Else
                            End Select
                    End Select

            End Select

        Catch ex As System.Exception
            ' Exceptions here are logged; the caller gets False.
            gLogs.WriteToLog(ex, True, "")
            retValue = False
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' Blanks hidden group and category values, then passes the row with every design string to the
    ''' shared validator, whose result is returned.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As System.Data.DataRow, ByVal isNewRecord As Boolean, ByVal promptUser As Boolean) As Boolean
        Dim retValue As Boolean = False

        Try
            If Not dRow Is Nothing Then
                ' BeginEdit and EndEdit bracket the changes as one edit; when dRow is Nothing, the
                ' blanking is skipped.
                dRow.BeginEdit()
                'hide addition of new groups / categories based on the tblSettings value...
                If StdLibGroupHide Then dRow.Item("Template_Group") = ""
                If StdLibCategoryHide Then dRow.Item("Template_Category") = ""
                dRow.EndEdit()
            End If
            ' Because InitializeDesign cleared the required flags for hidden fields, the blank
            ' values written above pass this check.
            retValue = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
            If _isValidatingDataEntry Then
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
            ' A failed validation call counts as invalid, so the row is not accepted.
            retValue = False
        End Try

        Return retValue
    End Function

End Class
