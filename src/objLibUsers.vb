''' <summary>
''' Table definition for Library_Users. Every pipe-delimited design string below is positional:
''' entry N describes field N of the names list, so all of them must keep exactly 16 entries in
''' the same order. gApp caches the active rows for the people lists (UserNames, UserKeyID,
''' UserEmailAddress and the others); saving or deleting a user refreshes that cache.
''' </summary>
Friend Class objLibUsers
    Inherits objTbl

    ''' <summary>
    ''' Holds the fixed design of the user library and copies it into the inherited objTbl settings
    ''' when InitializeDesign runs, so a change to any of these strings takes effect the next time
    ''' the design is initialized. The working and default labels, visibility and required flags are
    ''' the same strings here, with no saved form-designer options read. The table has no parent,
    ''' and the two record hooks at the end only reload the user cache held by gApp.
    ''' </summary>
    Private _tableNameEx As String = "Library_Users"
    Private _fldNamesEx As String =
        "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date|" &
        "Reference_No|User_Name|User_Initials|User_Email_Address|User_Phone_Main|" &
        "User_Phone_Cell|User_Domain_Login|Library_Users_ID"
    ''' <summary>
    ''' One label covers Created_By, Created_Date and Reference_No, as in objLibStandard.
    ''' </summary>
    Private _fldLabelsEx As String =
        "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Created By / Date / Ref. No.||" &
        "|User Name|Initials|Email Address|Main Phone / Cell Phone|" &
        "|Windows Login (DOMAIN\user)|Record ID"
    Private _fldTypesEx As String =
        "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|" &
        "BIGINT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
        "VARCHAR|VARCHAR|VARCHAR"
    Private _fldLengthsEx As String =
        "100|4|4|4|50|0|50|0|" &
        "0|50|10|100|50|" &
        "50|100|255"
    Private _fldFormatsEx As String =
        "sys|sys|sys|sys|sys|sys||dt|" &
        "nt|||email||" &
        "||"
    ''' <summary>
    ''' Only entry 10, User_Name, is required. Every other field, including email and login, may be
    ''' left blank.
    ''' </summary>
    Private _fldRequiredEx As String =
        "||||||||" &
        "|x||||" &
        "||"
    Private _fldVisibleEx As String =
        "|x|x||||x|x|" &
        "x|x|x|x|x|" &
        "x|x|"
    ''' <summary>
    ''' The first eight entries fill the system fields on each record. The last entry makes
    ''' Library_Users_ID a plain copy of User_Name, so renaming a user changes its navigator and
    ''' duplicate-check value too.
    ''' </summary>
    Private _fldCalcsEx As String =
        "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|" &
        "|||||" &
        "||[User_Name]"
    Private _fldControlsEx As String =
        "txt|chktxt|chktxt|txt|txt|txt|txt-ro|txt-ro|" &
        "txt|txt|txt|txt|txt|" &
        "txt|txt|txt"
    Private _fldButtonsEx As String =
        "||||||||" &
        "|||||" &
        "||"
    Private _fldWidthsEx As String =
        "1|1|1|1|1|0.5|1.4|1.4|" &
        "1.2|1|1|1|1|" &
        "1|1|1"
    ''' <summary>
    ''' The entries split as 1+ on IsActive, 2+ on Created_By and 1+ on User_Phone_Main. That last
    ''' one puts User_Phone_Cell beside the main phone, which is why entry 14 of the labels is
    ''' empty.
    ''' </summary>
    Private _fldGroupsEx As String =
        "|1+|||||2+||" &
        "||||1+|" &
        "||"
    Private _fldSectionsEx As String =
        "||||||||" &
        "|||||" &
        "||"

    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""

    Private _defaultColumnWidthEx As Integer = 380
    Private _defaultColumnWidthEx2 As Integer = 300
    ''' <summary>
    ''' Library_Users_ID is the user name: the fieldwork and findings forms put the value returned
    ''' by AddEditRecord into their person fields. Names are therefore unique.
    ''' </summary>
    Private _navigatorFldEx As String = "Library_Users_ID"
    Private _dupCheckFldEx As String = "Library_Users_ID"
    Private _copyFieldEx As String = "User_Name"
    ''' <summary>
    ''' Grid rows are colored by the IsActive value.
    ''' </summary>
    Private _colorFldEx As String = "IsActive"
    Private _colorFieldsEx As String = "Record Is Active"
    ''' <summary>
    ''' Reference_No is numbered from 1000000. Unlike the frequency library, it does not feed into
    ''' the record ID here.
    ''' </summary>
    Private _autoNumFieldEx As String = "Reference_No"
    Private _autoNumStartEx As Integer = 1000000
    Private _autoNumIncrementOnCopyEx As Boolean = True

    Private _crossLinkFldEx As String = ""
    Private _defSortEx As String = "User_Name ASC"
    Private _formTitleEx As String = "User Library"
    Private _filterFieldsEx As String = "IsActive|User_Name"
    Private _typeAheadFieldsEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False

    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    Private _optionBtnsEx As String = ""
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

    Friend Overrides Sub InitializeDesign()
        Try
            ' With no parent table set below, records can be opened and saved without any parent
            ' key.
            _allowEditWithoutParentKey = True

            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            ' The working copies equal the defaults because ReadCustomOptions is never called for
            ' this table. Labels or hidden fields saved in the form designer are therefore not
            ' applied to it.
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
            _condFmtValueField = _condFmtValueFieldEX

            ' The empty table is built from the names and types only on the first call. Later
            ' calls keep the existing one, so _fldNames and _fldTypes must be set before this
            ' line.
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)

        Catch ex As System.Exception
            ' A failure is logged and the design may stay partly assigned, since the remaining
            ' settings are skipped.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    ''' <summary>
    ''' A new or renamed user appears in gApp.UserNames at once.
    ''' </summary>
    Friend Overrides Sub RecordSaved(ByRef dRow As DataRow, ByVal isNewRecord As Boolean)
        ' Runs after every save, new or existing, because an edit to the name or the active flag
        ' changes the cached lists.
        gApp.RefreshUserTable()
    End Sub

    Friend Overrides Sub RowDeletedOrUndeleted(ByRef dRow As DataRow, isDeletedValue As String, purgeRecords As Boolean)
        ' Deleting, undeleting and purging all reload the cache, so a restored user returns to the
        ' people lists without a restart.
        gApp.RefreshUserTable()
    End Sub

End Class
