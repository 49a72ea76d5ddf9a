''' <summary>
''' The table objects of the system tables gBase names (settings, lookups, attachments, security,
''' reports, labels, custom form designs): each design is the standard system fields followed by
''' the table's own fields and its navigator ID.
''' </summary>
Friend Class objSystemTable
    Inherits objTbl

    ''' <summary>
    ''' Holds the table name passed to the constructor. InitializeDesign uses it to choose the
    ''' table's own fields and to name the navigator field "&lt;table&gt;_ID".
    ''' </summary>
    Private ReadOnly _systemTableName As String
    ''' <summary>
    ''' Holds one array per field, in design order. Each array keeps the ten positional values
    ''' passed to AddField, and DesignList reads one position across all of them.
    ''' </summary>
    Private ReadOnly _designRows As New List(Of String())

    Friend Sub New(tableName As String)
        _systemTableName = tableName
    End Sub

    ''' <summary>
    ''' One field: name, label, type, length, format, required, visible, calc, control, buttons.
    ''' </summary>
    Private Sub AddField(ParamArray design() As String)
        ' The array is stored as passed, so argument order decides which design string each value
        ' lands in: argument 0 feeds _fldNames, argument 1 _fldLabels, and so on up to argument 9
        ' for _fldButtons.
        _designRows.Add(design)
    End Sub

    Friend Overrides Sub InitializeDesign()
        ' Clearing first lets InitializeDesign run again on the same instance without adding every
        ' field a second time.
        _designRows.Clear()
        ' The eight standard system fields come first for every table name. Positions 0 to 7 are
        ' therefore the same in all system tables, and each table's own fields start at position
        ' 8.
        AddField("KeyID", "System Key", "VARCHAR", "100", "sys", "", "", "", "txt", "")
        AddField("IsActive", "Record Is Active", "VARCHAR", "4", "sys", "", "x", "@DEFAULT(Yes)", "chktxt", "")
        AddField("IsDeleted", "Marked For Deletion", "VARCHAR", "4", "sys", "", "x", "@DEFAULT(No)", "chktxt", "")
        AddField("IsEdited", "Is Edited", "VARCHAR", "4", "sys", "", "", "@DEFAULT(Yes)", "txt", "")
        AddField("Editor", "Last Editor", "VARCHAR", "50", "sys", "", "", "@EDITOR", "txt", "")
        AddField("EditDate", "Last Edited On", "NUMERIC", "0", "sys", "", "", "@EDITDATENUM", "txt", "")
        AddField("Created_By", "Created By / Date", "VARCHAR", "50", "", "", "x", "@CREATORNAME", "txt-ro", "")
        ' Created_Date has an empty label, so the "Created By / Date" label on Created_By is the
        ' only caption for the pair.
        AddField("Created_Date", "", "DATETIME", "0", "dt", "", "x", "@CREATEDATE", "txt-ro", "")
        ' For a table named X the navigator field is "X_ID". The duplicate check defaults to that
        ' field, so its values must be unique unless a case below clears _dupCheckFld.
        _navigatorFld = _systemTableName & "_ID"
        _dupCheckFld = _navigatorFld
        ' Every case appends its own fields and then adds the navigator field last. A table name
        ' that matches no case gets only the eight system fields, although _navigatorFld is still
        ' set.
        Select Case _systemTableName
            Case gBase._tblSysSettings
                AddField("Setting_Value", "Setting Value", "TEXT", "0", "", "", "x", "", "txt-mmmm", "")
                AddField(_navigatorFld, "Setting Name", "VARCHAR", "255", "", "x", "x", "", "txt", "")
                _formTitle = "System Settings"
            Case gBase._tblSysLookups
                AddField("Lookup_Type", "Lookup Type", "VARCHAR", "100", "", "x", "x", "", "txt", "")
                AddField("Table_Name", "Table / Field", "VARCHAR", "100", "", "x", "x", "", "txt", "")
                AddField("Field_Name", "", "VARCHAR", "100", "", "", "x", "", "txt", "")
                AddField("Lookup_Value", "Value", "TEXT", "0", "", "", "x", "", "txt-mm", "")
                AddField("Sort_Order", "Sort Order", "INT", "0", "nt", "", "x", "", "txt", "")
                ' Here the navigator value is not typed in; its calc template names the bracketed
                ' fields it is built from.
                AddField(_navigatorFld, "Record ID", "VARCHAR", "255", "", "", "", "[Lookup_Type]: [Table_Name].[Field_Name] [Sort_Order]", "txt", "")
                ' Many lookup rows share the same type, table and field, so the duplicate check is
                ' turned off. SaveDataRow skips the check when _dupCheckFld is empty.
                _dupCheckFld = ""
                _formTitle = "Drop-Down Lists"
                _defSort = "Lookup_Type ASC, Table_Name ASC, Field_Name ASC, Sort_Order ASC"
            Case gBase._tblSysAttach
                AddField("Source_Table", "Source Table / Record Key", "VARCHAR", "100", "", "", "x", "", "txt-ro", "")
                AddField("SourceKeyID", "", "VARCHAR", "100", "", "", "x", "", "txt-ro", "")
                AddField("File_Category", "Category", "VARCHAR", "100", "", "", "x", "", "txt", "")
                AddField("File_Name", "File Name / Document Type", "VARCHAR", "255", "", "x", "x", "", "txt", "Open File")
                AddField("Document_Type", "", "VARCHAR", "30", "", "", "x", "", "txt", "")
                AddField("File_Size", "File Size (bytes)", "BIGINT", "0", "n0", "", "x", "", "txt-ro", "")
                AddField("File_Data", "File", "IMAGE", "0", "nogrid", "", "", "", "txt", "")
                AddField("Attachment_Notes", "Notes", "TEXT", "0", "", "", "x", "", "txt-mmm", "")
                AddField(_navigatorFld, "Record ID", "VARCHAR", "255", "", "", "", "[Source_Table]: [File_Name]", "txt", "")
                ' Attachments are not checked for duplicates either; several files may share a
                ' source table and a file name.
                _dupCheckFld = ""
                _formTitle = "Attachments"
                _defSort = "Source_Table ASC, File_Name ASC"
            Case gBase._tblSysSecurity
                AddField("User_Name", "User Name", "VARCHAR", "100", "", "x", "x", "", "txt", "Set Password")
                ' The password and the salt are neither visible nor in the grid. They are written
                ' only through the "Set Password" button on User_Name.
                AddField("User_Password", "Password", "VARCHAR", "255", "nogrid", "", "", "", "txt", "")
                AddField("Password_Salt", "Password Salt", "VARCHAR", "100", "nogrid", "", "", "", "txt", "")
                AddField("User_Is_Admin", "Administrator", "VARCHAR", "4", "", "", "x", "@DEFAULT(No)", "chktxt", "")
                AddField(_navigatorFld, "Record ID", "VARCHAR", "255", "", "", "", "[User_Name]", "txt", "")
                _formTitle = "Users && Passwords"
                _defSort = "User_Name ASC"
            Case gBase._tblSysReports
                AddField("Report_Title", "Report Title", "VARCHAR", "150", "", "x", "x", "", "txt", "")
                AddField("Menu_Table", "Table / Single Record Report", "VARCHAR", "100", "", "x", "x", "", "txt", "")
                AddField("Is_SingleReport", "", "VARCHAR", "4", "", "", "x", "@DEFAULT(Yes)", "chktxt", "")
                AddField("Report_Layout", "Layout ([Field] tokens; list reports print one line per record)", "TEXT", "0", "nogrid", "", "x", "", "txt-mmmmmmmm", "")
                AddField(_navigatorFld, "Record ID", "VARCHAR", "255", "", "", "", "[Menu_Table]: [Report_Title]", "txt", "")
                _formTitle = "Reports"
                _defSort = "Menu_Table ASC, Report_Title ASC"
            Case gBase._tblSysLabels
                AddField("Label_Name", "Name", "VARCHAR", "150", "", "x", "x", "", "txt", "")
                AddField("Label_Text", "Label Text", "TEXT", "0", "", "", "x", "", "txt-mmmmm", "")
                AddField(_navigatorFld, "Record ID", "VARCHAR", "255", "", "", "", "[Label_Name]", "txt", "")
                _formTitle = "Labels"
                _defSort = "Label_Name ASC"
            Case gBase._tblSysDesigns
                AddField("Table_Name", "Table / Section", "VARCHAR", "100", "", "x", "x", "", "txt", "")
                AddField("Section_Tag", "", "VARCHAR", "100", "", "", "x", "", "txt", "")
                AddField("Field_Names", "Fields", "TEXT", "0", "", "", "x", "", "txt-mm", "")
                AddField("Custom_Labels", "Custom Labels", "TEXT", "0", "", "", "x", "", "txt-mm", "")
                AddField("Custom_Visible", "Custom Visible", "TEXT", "0", "", "", "x", "", "txt-mm", "")
                AddField(_navigatorFld, "Record ID", "VARCHAR", "255", "", "", "", "[Table_Name]: [Section_Tag]", "txt", "")
                _formTitle = "Custom Form Designs"
        End Select
        ' The collected rows become the pipe-delimited strings that objTbl reads. Each string has
        ' one entry per AddField call, so all of them stay aligned by position.
        _tableName = _systemTableName
        _fldNames = DesignList(0)
        _fldLabels = DesignList(1)
        _fldTypes = DesignList(2)
        _fldLengths = DesignList(3)
        _fldFormats = DesignList(4)
        _fldRequired = DesignList(5)
        _fldVisible = DesignList(6)
        _fldCalcs = DesignList(7)
        _fldControls = DesignList(8)
        _fldButtons = DesignList(9)
        _fldGroups = "|1+|||||1+|"
        _filterFields = "IsActive"
        ' A table without its own sort is sorted by its navigator field, for example "X_ID ASC".
        If _defSort.Length = 0 Then _defSort = _navigatorFld & " ASC"
        ' The empty schema table is built only once per instance. A later InitializeDesign keeps
        ' the table built first.
        If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
    End Sub

    ''' <summary>
    ''' The security table's "Set Password" (kept as a salted hash) and the attachments table's
    ''' "Open File".
    ''' </summary>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        Try
            Select Case buttonText
                Case "Set Password"
                    ' The login dialog gets the record's current User_Name and an empty password.
                    Dim loginName As String = _cFlds.GetFieldValue("User_Name"), password As String = ""
                    ' The fields change only when the dialog returns True; cancelling leaves the
                    ' stored hash and salt as they were.
                    If gBase.ShowLoginDialog(loginName, password, False) Then
                        ' A new salt is made each time a password is set. The salt and the hash of
                        ' the password with that salt are both written to the editor's fields, so
                        ' they reach the database only when the record is saved.
                        Dim salt As String = gBase.NewPasswordSalt()
                        _cFlds.SetFieldValue(salt, "Password_Salt", "")
                        _cFlds.SetFieldValue(gBase.HashPassword(password, salt), "User_Password", "")
                    End If
                    ' True tells the caller the button was handled, even when the dialog was
                    ' cancelled.
                    Return True
                Case "Open File"
                    ' The row is read from the database by key, so the file comes from the saved
                    ' record and not from unsaved values in the editor.
                    gBase.DetachAttachmentFromDataRow(gBase.ReadDataRow(_tableName, currentKeyID, "", ""), True, True, True, "", True)
                    Return True
            End Select
            ' All other buttons and actions go to the base class, which handles the color-list
            ' action.
            Return MyBase.RunToolsOption(fieldName, buttonText, fieldValue, ctrlAction, currentKeyID)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        ' This line is reached only after an exception has been logged.
        Return False
    End Function

    ''' <summary>
    ''' Joins one position of every design row with "|". For example, column 0 over the first three
    ''' rows gives "KeyID|IsActive|IsDeleted".
    ''' </summary>
    Private Function DesignList(column As Integer) As String
        Dim values As New List(Of String)
        For Each design As String() In _designRows
            values.Add(design(column))
        Next
        Return String.Join("|", values)
    End Function

End Class
