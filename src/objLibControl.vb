''' <summary>
''' Table definition for Library_Control. Every pipe-delimited design string below is positional:
''' entry N describes field N of the names list, so all of them must keep exactly 32 entries in
''' the same order. The fieldwork form copies a control from here; every Control_ column except
''' Control_Description has the name and type of the fieldwork field it is copied into.
''' </summary>
Friend Class objLibControl
    Inherits objTbl

    Private _tableNameEx As String = "Library_Control"
    Private _fldNamesEx As String =
        "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|" &
        "Reference_No|Control_Group|Control_Category|Control_Subject|Description_Copy|" &
        "Control_Description|Control_COSO_Reference|Control_Assertions|Control_Type|Control_Objective|" &
        "Control_Operator|Control_In_Scope|Control_Specialized_Skills|Control_Key|Control_Key_Description|" &
        "Control_Operator_Procedures|Control_Effectiveness|Control_Source_Documents|Control_Method|Control_Frequency|" &
        "Control_Sample_Size|Control_Test_Dates|Control_Testing_Procedures|Library_Control_ID"
    ''' <summary>
    ''' One label covers Created_By, Created_Date and Reference_No, as in objLibStandard.
    ''' </summary>
    Private _fldLabelsEx As String =
        "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Created By / Date / Ref. No.||" &
        "|Control Group|Control Category|Control Name|Copy this description into the audit document's Description field|" &
        "Control Description|COSO Reference|Assertions|Control Type|Control Objective|" &
        "Control Operator|In Scope|Specialized Skills|Key Control|Key Control Description|" &
        "Control Operator Procedures|Entity Control Effectiveness|Source Documents|Control Method|Frequency / Sample Size|" &
        "|Test Dates|Testing Procedures|Record ID"
    ''' <summary>
    ''' Reference_No is BIGINT, so numbers counting up from the auto-number start of 1000000 fit.
    ''' Description_Copy is a 10-character VARCHAR that holds the Yes/No of its checkbox.
    ''' Control_Sample_Size is the only INT.
    ''' </summary>
    Private _fldTypesEx As String =
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|" &
        "BIGINT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
        "TEXT|TEXT|TEXT|VARCHAR|VARCHAR|" &
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|" &
        "TEXT|TEXT|TEXT|VARCHAR|VARCHAR|" &
        "INT|TEXT|TEXT|VARCHAR"
    ''' <summary>
    ''' Entries of 0 belong to the TEXT, DATETIME, NUMERIC, BIGINT and INT fields, and each VARCHAR
    ''' entry gives its size. For example, Control_Type and Control_Objective are 50, and
    ''' Library_Control_ID is 255.
    ''' </summary>
    Private _fldLengthsEx As String =
        "100|4|4|4|50|0|50|0|" &
        "0|50|50|150|10|" &
        "0|0|0|50|50|" &
        "50|50|50|50|0|" &
        "0|0|0|50|50|" &
        "0|0|0|255"
    ''' <summary>
    ''' Reference_No takes nt and Control_Sample_Size takes n0. Every field from Control_Type
    ''' through Control_Testing_Procedures is nogrid except Control_Sample_Size.
    ''' </summary>
    Private _fldFormatsEx As String =
        "sys|sys|sys|sys|sys|sys||dt|" &
        "nt|||||" &
        "|||nogrid|nogrid|" &
        "nogrid|nogrid|nogrid|nogrid|nogrid|" &
        "nogrid|nogrid|nogrid|nogrid|nogrid|" &
        "n0|nogrid|nogrid|"
    ''' <summary>
    ''' Only Control_Group, Control_Category and Control_Subject are required, and they are the
    ''' three parts of the calculated Library_Control_ID. This string has no nh markers, so
    ''' InitializeDesign can copy it unchanged into both _fldRequired and _fldRequiredXNH.
    ''' </summary>
    Private _fldRequiredEx As String =
        "||||||||" &
        "|x|x|x||" &
        "|||||" &
        "|||||" &
        "|||||" &
        "|||"
    ''' <summary>
    ''' The hidden fields are KeyID, IsEdited, Editor, EditDate and Library_Control_ID. The ID still
    ''' shows as the navigator value.
    ''' </summary>
    Private _fldVisibleEx As String =
        "|x|x||||x|x|" &
        "x|x|x|x|x|" &
        "x|x|x|x|x|" &
        "x|x|x|x|x|" &
        "x|x|x|x|x|" &
        "x|x|x|"
    ''' <summary>
    ''' Description_Copy defaults to Yes. The ID joins three fields; for example, group "IT",
    ''' category "Access" and subject "User Review" give "IT: Access - User Review", which the
    ''' fieldwork form splits at the first ":" and then at "-".
    ''' </summary>
    Private _fldCalcsEx As String =
        "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|" &
        "||||@DEFAULT(Yes)|" &
        "|||||" &
        "|||||" &
        "|||||" &
        "|||[Control_Group]: [Control_Category] - [Control_Subject]"
    ''' <summary>
    ''' Control_COSO_Reference and Control_Assertions use chklst-x. Control_Test_Dates is a lst
    ''' whose entries are managed by the menu defined in the buttons string.
    ''' </summary>
    Private _fldControlsEx As String =
        "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|" &
        "txt|cbo-as|cbo-as|txt-m|chktxt|" &
        "txt-mmmmm|chklst-x|chklst-x|cbo-as|cbo-as|" &
        "cbo-as|cbo-as|cbo-as|cbo-as|txt-m|" &
        "txt-m|txt-m|txt-m|cbo-as|cbo-as|" &
        "txt|lst|txt-mmmm|txt"
    ''' <summary>
    ''' Control_Test_Dates is the only field with buttons. Its Menu lists Add, Edit, Delete, Clear
    ''' All and Add List, which RunToolsOption passes on under beforeListOpen.
    ''' </summary>
    Private _fldButtonsEx As String =
        "||||||||" &
        "|||||" &
        "|||||" &
        "|||||" &
        "|||||" &
        "|Menu;Add;Edit;Delete;Clear All;Add List||"
    ''' <summary>
    ''' Control_Frequency (1.75) and Control_Sample_Size (1.25) share one row through their group.
    ''' Reference_No (1.2) shares the Created By row.
    ''' </summary>
    Private _fldWidthsEx As String =
        "1|1|1|1|1|0.5|1.4|1.4|" &
        "1.2|1|1|1|1|" &
        "1|1|1|1|1|" &
        "1|1|1|1|1|" &
        "1|1|1|1|1.75|" &
        "1.25|1|1|1"
    ''' <summary>
    ''' An entry of N+ pulls the next N fields into the same row. Created_By's 2+ takes Created_Date
    ''' and Reference_No, matching the label "Created By / Date / Ref. No." and the two empty labels
    ''' after it. Control_Frequency's 1+ takes Control_Sample_Size in the same way.
    ''' </summary>
    Private _fldGroupsEx As String =
        "|1+|||||2+||" &
        "|||||" &
        "|||||" &
        "|||||" &
        "||||1+|" &
        "|||"
    ''' <summary>
    ''' The note on editing in a larger window begins before Description_Copy. The Control
    ''' Definition section begins at Control_COSO_Reference, the same field _column2FieldEx names.
    ''' </summary>
    Private _fldSectionsEx As String =
        "||||||||" &
        "||||Double-click in the fields below to open a larger edit window.-@int|" &
        "|Control Definition (copied into the audit's Control)-@byg||||" &
        "|||||" &
        "|||||" &
        "|||"

    ''' <summary>
    ''' The control definition fields fill column 2.
    ''' </summary>
    Private _column2FieldEx As String = "Control_COSO_Reference"
    Private _restartColumn1FieldEx As String = ""

    ''' <summary>
    ''' The first default column width; _defaultColumnWidthEx2 beside it is the second.
    ''' </summary>
    Private _defaultColumnWidthEx As Integer = 380
    Private _defaultColumnWidthEx2 As Integer = 300
    ''' <summary>
    ''' "Group: Category - Subject": the fieldwork form splits it at the first ":" and then at "-".
    ''' </summary>
    Private _navigatorFldEx As String = "Library_Control_ID"
    ''' <summary>
    ''' The duplicate check uses the calculated ID, so two controls with the same group, category
    ''' and subject produce the same value.
    ''' </summary>
    Private _dupCheckFldEx As String = "Library_Control_ID"
    ''' <summary>
    ''' Copying a record starts from Control_Subject.
    ''' </summary>
    Private _copyFieldEx As String = "Control_Subject"
    ''' <summary>
    ''' Control_Group cells are colored; _colorFieldsEx names the same field by its label.
    ''' </summary>
    Private _colorFldEx As String = "Control_Group"
    Private _colorFieldsEx As String = "Control Group"
    ''' <summary>
    ''' Reference_No is auto-numbered from 1000000, and a copied record gets a new number.
    ''' </summary>
    Private _autoNumFieldEx As String = "Reference_No"
    Private _autoNumStartEx As Integer = 1000000
    Private _autoNumIncrementOnCopyEx As Boolean = True

    Private _crossLinkFldEx As String = ""
    ''' <summary>
    ''' The sort follows the same three fields, in the same order, that make up Library_Control_ID.
    ''' </summary>
    Private _defSortEx As String = "Control_Group ASC, Control_Category ASC, Control_Subject ASC"
    Private _formTitleEx As String = "Control Library"
    Private _filterFieldsEx As String = "IsActive|Control_Group|Control_Category|Control_Type"
    Private _typeAheadFieldsEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False

    ''' <summary>
    ''' The table has no parent and no child tables.
    ''' </summary>
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    Private _optionBtnsEx As String = ""
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

    Friend Overrides Sub InitializeDesign()
        Try
            ' The parent fields are empty, so records must be editable without a parent key.
            _allowEditWithoutParentKey = True

            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            ' Labels and visibility are taken exactly as written, because gBase.ReadCustomOptions
            ' is never called here. This means labels or hidden fields saved in the form designer
            ' do not change this form.
            _fldLabels = _fldLabelsEx
            _fldVisible = _fldVisibleEx
            _fldRequired = _fldRequiredEx
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx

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
            ' The value is empty, so no conditional-formatting refresh is made for this table.
            _condFmtValueField = _condFmtValueFieldEX

            ' The empty schema table is built once per instance from the field names and types.
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Every call reads mData's current connection string rather than storing its own.
    ''' </summary>
    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    ''' <summary>
    ''' Handles the editor's actions for this table; the return value is always False.
    ''' </summary>
    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String,
                                             ByVal ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim retValue As Boolean = False

        Try
            Select Case ctrlAction
                ' The Control_Test_Dates list is the only case handled before a list opens.
                Case mCtrlAction.beforeListOpen
                    Select Case fieldName
                        Case "Control_Test_Dates"
                            ' Add, Edit, Delete, Clear All and Add List come from the field's Menu
                            ' button; Add List builds the dates from the chosen Control_Frequency.
                            gApp.EditControlFrequencyDates(_cFlds, fieldName, buttonText)
                    End Select

                ' The color dialog works on the editor's field controls for the field it was
                ' opened on.
                Case mCtrlAction.colorList
                    gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
            End Select

        Catch ex As System.Exception
            ' Logged without a message, so a failed action never interrupts the editor.
            gLogs.WriteToLog(ex, False, "")
            retValue = False
        End Try

        ' retValue is never set to True, so callers always receive False, whether the action
        ' succeeded or failed.
        Return retValue
    End Function

End Class
