''' <summary>
''' Table definition for Audit_Activity. Every pipe-delimited design string below is positional:
''' entry N describes field N of the names list, so all of them must keep exactly 21 entries in
''' the same order. It is the top parent: Audit_Fieldwork, Audit_Findings and Audit_Images rows
''' carry its KeyID in Audit_Activity_KeyID and its Audit_Activity_ID as the audit name.
''' </summary>
Friend Class objAuditActivity
    Inherits objTbl

    Private _tableNameEx As String = "Audit_Activity"
    ''' <summary>
    ''' Audit_Status sits in the Created By / Date row (the 2+ group of Created_By); it keeps its
    ''' own label because the setup wizard captions its lookup list with it.
    ''' </summary>
    Private _fldNamesEx As String =
        "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|" &
        "Audit_Status|Audit_Name|Audit_Type|Primary_Category|Secondary_Category|" &
        "Additional_Category|Planned_Start_Date|Planned_End_Date|Audit_Manager|Audit_InCharge|" &
        "Audit_Rating|Audit_Scope|Audit_Activity_ID"
    ''' <summary>
    ''' The category labels are replaced in InitializeDesign by the captions chosen in the setup
    ''' wizard.
    ''' </summary>
    Private _fldLabelsEx As String =
        "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Created By / Date / Status||" &
        "Audit Status|Audit Name|Audit Type|Primary Category|Secondary Category|" &
        "Additional Category|Planned Start Date / End Date||Audit Manager / Auditor In-Charge||" &
        "Audit Rating|Audit Scope and Description|Record ID"
    Private _fldTypesEx As String =
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|" &
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
        "VARCHAR|DATETIME|DATETIME|VARCHAR|VARCHAR|" &
        "VARCHAR|TEXT|VARCHAR"
    Private _fldLengthsEx As String =
        "100|4|4|4|50|0|50|0|" &
        "50|150|50|50|50|" &
        "50|0|0|100|100|" &
        "50|0|255"
    Private _fldFormatsEx As String =
        "sys|sys|sys|sys|sys|sys||dt|" &
        "|||||" &
        "|d|d|||" &
        "|nogrid|"
    Private _fldRequiredEx As String =
        "||||||nh|nh|" &
        "nh|x|nh|nh||" &
        "|nh|nh|||" &
        "||"
    Private _fldVisibleEx As String =
        "|x|x||||x|x|" &
        "x|x|x|x|x|" &
        "x|x|x|x|x|" &
        "x|x|"
    Private _fldCalcsEx As String =
        "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|" &
        "|||||" &
        "|||||" &
        "||[Audit_Name]"
    Private _fldControlsEx As String =
        "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|" &
        "cbo-as|txt|cbo-as|cbo|cbo|" &
        "cbo|txt|txt|cbo-as|cbo-as|" &
        "cbo-as|txt-mmmmm|txt"
    Private _fldButtonsEx As String =
        "||||||||" &
        "|||||" &
        "|||||" &
        "||"
    Private _fldWidthsEx As String =
        "1|1|1|1|1|0.5|1.4|1.4|" &
        "1|1|1|1|1|" &
        "1|1|1|1|1|" &
        "1|1|1"
    Private _fldGroupsEx As String =
        "|1+|||||2+||" &
        "|||||" &
        "|1+||1+||" &
        "||"
    Private _fldSectionsEx As String =
        "||||||||" &
        "|||||" &
        "|Audit Planning-@byg||||" &
        "|Double-click in the fields below to open a larger edit window.-@int|"

    ''' <summary>
    ''' Planning dates, people and rating fill column 2; the scope restarts full width in column 1.
    ''' </summary>
    Private _column2FieldEx As String = "Planned_Start_Date"
    Private _restartColumn1FieldEx As String = "Audit_Scope"

    Private _defaultColumnWidthEx As Integer = 350
    Private _defaultColumnWidthEx2 As Integer = 300
    ''' <summary>
    ''' Audit_Activity_ID is the audit name itself. Children store it and look the audit up by it,
    ''' so it is also the duplicate check.
    ''' </summary>
    Private _navigatorFldEx As String = "Audit_Activity_ID"
    Private _dupCheckFldEx As String = "Audit_Activity_ID"
    Private _copyFieldEx As String = "Audit_Name"
    Private _colorFldEx As String = "Audit_Status"
    Private _colorFieldsEx As String = "Audit Status"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _autoNumIncrementOnCopyEx As Boolean = True

    Private _crossLinkFldEx As String = ""
    Private _defSortEx As String = "Planned_Start_Date DESC, Audit_Name ASC"
    Private _formTitleEx As String = "Audit Activity"
    Private _filterFieldsEx As String = "IsActive|Audit_Status|Audit_Type|Primary_Category"
    Private _typeAheadFieldsEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False

    ''' <summary>
    ''' Labels and hidden fields saved by the setup wizard's form designer are applied.
    ''' </summary>
    Private _usingCustomOptions As Boolean = True
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = "Audit_Fieldwork|Audit_Findings|Audit_Images"
    Private _optionBtnsEx As String = ""
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

    Friend Overrides Sub InitializeDesign()
        Try
            _allowEditWithoutParentKey = True
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            ' The defaults go to the setup wizard's form designer; the working copies below may
            ' carry the user's saved labels and hidden fields.
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx

            Dim tFldLabels As String = _fldLabelsEx, tVisible As String = _fldVisibleEx
            ' The three category captions are custom settings; without an open database the defaults
            ' stay, so OrgStructureLabels does not cache its fallback captions too early.
            If mData.CurrentConnectionString.Length > 0 Then
                Dim cat1 As String = "", cat2 As String = "", cat3 As String = ""
                gApp.OrgStructureLabels(cat1, cat2, cat3)
                Dim tFlds() As String = _fldNamesEx.Split("|")
                Dim tLbls() As String = tFldLabels.Split("|")
                Dim ctr As Integer = 0
                For ctr = 0 To tFlds.GetUpperBound(0)
                    Select Case tFlds(ctr)
                        Case "Primary_Category"
                            If cat1.Length > 0 Then tLbls(ctr) = cat1
                        Case "Secondary_Category"
                            If cat2.Length > 0 Then tLbls(ctr) = cat2
                        Case "Additional_Category"
                            If cat3.Length > 0 Then tLbls(ctr) = cat3
                    End Select
                Next
                tFldLabels = String.Join("|", tLbls)
                tFlds = Nothing
                tLbls = Nothing
            End If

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
        'On Error Resume Next
    End Sub

    ''' <summary>
    ''' Fills the list controls of visible fields only. The three category lists are filled here (by
    ''' the organization hierarchy when it is on); FillListBoxes fills the other lookup lists.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim theList As New System.Collections.ArrayList
        Dim fillParent As New System.Collections.ArrayList
        Dim sArrNames As String() = _fldNames.Split(CChar("|"))
        Dim sArrControls As String() = _fldControls.Split(CChar("|"))
        Dim sArrVisible As String() = _fldVisible.Split(CChar("|"))

        Try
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
                    ElseIf cFld = "Primary_Category" Then
                        theList = gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, _tableName, cFld)
                    ElseIf cFld = "Secondary_Category" Or cFld = "Additional_Category" Then
                        ' With the hierarchy on, the stored items read "primary:secondary" and
                        ' "primary:secondary:additional", so only the current primary's (and
                        ' secondary's) items are offered.
                        If gApp.OrgStructureHierarchyEnabled Then
                            theList = CategoryList(cFld, cFlds.GetFieldValue("Primary_Category"), cFlds.GetFieldValue("Secondary_Category"))
                        Else
                            theList = gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, _tableName, cFld)
                        End If
                    Else
                        cFld = ""
                    End If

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
    ''' Handles the editor's actions for this table; the return value is always False.
    ''' </summary>
    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String,
                                             ByVal ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim retValue As Boolean = False

        Try
            Select Case ctrlAction
                Case mCtrlAction.gridButton
                    Select Case fieldName
                        Case "Primary_Category", "Secondary_Category"
                            If gApp.OrgStructureHierarchyEnabled Then
                                ' The chosen value is passed in; the combo may still show the
                                ' previous text while the choice is being committed.
                                Dim primaryValue As String = _cFlds.GetFieldValue("Primary_Category")
                                Dim secondaryValue As String = _cFlds.GetFieldValue("Secondary_Category")
                                If fieldName = "Primary_Category" Then
                                    primaryValue = fieldValue
                                    Dim secList As System.Collections.ArrayList = CategoryList("Secondary_Category", primaryValue, "")
                                    _cFlds.FillComboListBox(secList, "Secondary_Category", True, True)
                                    If secondaryValue.Length > 0 And Not secList.Contains(secondaryValue) Then
                                        secondaryValue = ""
                                        _cFlds.SetFieldValue("", "Secondary_Category", "")
                                    End If
                                Else
                                    secondaryValue = fieldValue
                                End If
                                Dim addList As System.Collections.ArrayList = CategoryList("Additional_Category", primaryValue, secondaryValue)
                                _cFlds.FillComboListBox(addList, "Additional_Category", True, True)
                                Dim addValue As String = _cFlds.GetFieldValue("Additional_Category")
                                If addValue.Length > 0 And Not addList.Contains(addValue) Then _cFlds.SetFieldValue("", "Additional_Category", "")
                            End If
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
    ''' The hierarchy items of the secondary or additional category under the given values; an
    ''' empty list when a value above it is blank (ReadOrgStructureList would otherwise return the
    ''' secondary items for a blank secondary).
    ''' </summary>
    Private Function CategoryList(fieldName As String, primaryValue As String, secondaryValue As String) As System.Collections.ArrayList
        Dim theList As System.Collections.ArrayList = Nothing
        If primaryValue.Length > 0 Then
            If fieldName = "Secondary_Category" Then
                theList = gApp.ReadOrgStructureList(primaryValue, "")
            ElseIf secondaryValue.Length > 0 Then
                theList = gApp.ReadOrgStructureList(primaryValue, secondaryValue)
            End If
        End If
        If theList Is Nothing Then theList = New System.Collections.ArrayList
        Return theList
    End Function

End Class
