''' <summary>
''' The framework's shared services: the program's start and close, the databases and their
''' tables, login and security, system settings and drop-down lists, custom form options, table
''' objects and their pages, record reads, and the design's input checks and calculations.
''' </summary>
Partial Module gBase

    Friend Const LKUP_FILLIST As String = "FILLIST"
    Friend Const CUSTOM_SETTING_TABLE As String = "<Custom Setting>"
    Friend Const CUSTOM_SETTING_FIELD As String = "<No Field>"
    Friend Const _tblSysSettings As String = "System_Settings"
    Friend Const _tblSysLookups As String = "System_Lookups"
    Friend Const _tblSysAttach As String = "System_Attachments"
    Friend Const _tblSysSecurity As String = "System_Security"
    Friend Const _tblSysReports As String = "System_Reports"
    Friend Const _tblSysLabels As String = "System_Labels"
    Friend Const _tblSysDesigns As String = "System_Designs"
    Friend Const TABLES_SYSTEM As String = _tblSysSettings & "|" & _tblSysLookups & "|" & _tblSysAttach & "|" & _tblSysSecurity & "|" & _tblSysReports & "|" & _tblSysLabels
    Friend Const TABLES_SYSTEM_DESIGNS As String = _tblSysDesigns

    Private ReadOnly _systemObjects As New Dictionary(Of String, objTbl)
    Private _userName As String = ""
    Private _userIsAdmin As Boolean = False
    Private _userLoggedIn As Boolean = False

#Region "Start and close"
    ''' <summary>
    ''' The program's start, before the main window: the licence, the last database (or a new one
    ''' in the user's program folder), and the login. False ends the program.
    ''' </summary>
    Friend Function ApplicationStart() As Boolean
        gApp.VerifyLicenseRequirements()
        If Not gLicense._licenseIsValid Then Return False
        Dim lastConn As String = gPrefs.UserPrefRead("DataSettings", "LastConnection", False)
        Dim opened As Boolean = False
        If lastConn.Length > 0 AndAlso (Not mData.IsConnStrSQLite(lastConn) OrElse IO.File.Exists(mData.DatabaseNameFromConnStr(lastConn))) Then opened = OpenDatabase(lastConn)
        If Not opened Then
            Dim newPath As String = IO.Path.Combine(gPrefs.PrefsFolder, My.Application.Info.AssemblyName & ".db")
            If Not IO.File.Exists(newPath) Then gDataSQLite.CreateDatabase(newPath)
            OpenDatabase(mData.CreateSQLiteConnectionString(newPath))
        End If
        If Not LoginAtStart() Then Return False
        gApp.IsOrgStructureHierarchy()
        gApp.ApplicationOpened()
        Return True
    End Function

    Friend Function ValidateDotNetVersion() As Boolean
        Return Environment.Version.Major >= 4
    End Function

    Friend Function IsMultiSourceApplication() As Boolean
        Return gApp.IsMultiSourceApplication
    End Function

    ''' <summary>
    ''' The program's close: the backups the main window's flags ask for, then gApp's close.
    ''' </summary>
    Friend Sub ApplicationClose()
        Try
            Dim mainForm As baseMain = Nothing
            For Each openForm As Form In My.Application.OpenForms
                If TypeOf openForm Is baseMain Then
                    mainForm = CType(openForm, baseMain)
                    Exit For
                End If
            Next
            If mainForm IsNot Nothing Then
                If mainForm._backupToFolder Then BackupDatabase(gPrefs.UserPrefRead("Backup", "BackupFolder", False))
                If mainForm._backupToCloud Then BackupDatabase(gPrefs.UserPrefRead("Backup", "BackupCloudFolder", False))
            End If
            gApp.ApplicationClose()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Zips the current SQLite database file into the folder as "name yyyy-MM-dd HHmmss.zip";
    ''' returns the zip's path, or "".
    ''' </summary>
    Friend Function BackupDatabase(folder As String) As String
        Dim dbFile As String = mData.CurrentDatabase
        If folder.Length = 0 OrElse Not mData.IsConnStrSQLite(mData.CurrentConnectionString) OrElse Not IO.File.Exists(dbFile) Then Return ""
        If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
        Dim zipFile As String = IO.Path.Combine(folder, IO.Path.GetFileNameWithoutExtension(dbFile) & " " & Now.ToString("yyyy-MM-dd HHmmss") & ".zip")
        Return If(gFileZip.CompressFile(dbFile, zipFile), zipFile, "")
    End Function
#End Region

#Region "Databases"
    Friend Function RecentConnections() As String()
        Return gPrefs.UserPrefRead("DataSettings", "RecentConnections", False).Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Opens a database: it becomes the current one, every table is created or brought up to date
    ''' from its design, and it heads the recent list. In place of another database, the login of
    ''' that one is cleared and this one's login is asked as at the start; where it is refused, the
    ''' other database stays open with its login.
    ''' </summary>
    Friend Function OpenDatabase(connStr As String) As Boolean
        Try
            If mData.IsConnStrSQLite(connStr) AndAlso Not IO.File.Exists(mData.DatabaseNameFromConnStr(connStr)) Then
                MessageBox.Show("The database file was not found:" & vbCrLf & mData.DatabaseNameFromConnStr(connStr), "Open Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            Dim previousConn As String = mData.CurrentConnectionString
            If Not UseDatabase(connStr) Then Return False
            If previousConn.Length > 0 Then
                ' A refused login leaves the user of the other database logged in.
                If Not LoginAtStart() Then
                    UseDatabase(previousConn)
                    Return False
                End If
                gApp.IsOrgStructureHierarchy()
            End If
            Dim recent As New List(Of String)(RecentConnections)
            recent.Remove(connStr)
            recent.Insert(0, connStr)
            gPrefs.UserPrefSave("DataSettings", "RecentConnections", String.Join("|", recent.GetRange(0, Math.Min(10, recent.Count))), False)
            gPrefs.UserPrefSave("DataSettings", "LastConnection", connStr, False)
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, connStr)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Makes the database the current one: the table objects of the one before are closed, every
    ''' table is created or brought up to date, and the default reports, the users and, when next
    ''' asked, the category captions are read.
    ''' </summary>
    Private Function UseDatabase(connStr As String) As Boolean
        For Each tableName As String In gApp.AppAllTables(False).Split("|"c)
            gApp.CloseAppObject(tableName)
        Next
        For Each sysObj As objTbl In _systemObjects.Values
            sysObj.CloseObject()
        Next
        _systemObjects.Clear()
        mData.CurrentConnectionString = connStr
        gApp.OrgPrimaryCategory = ""
        If Not ValidateAppTables() Then Return False
        CreateDefaultReports()
        gApp.RefreshUserTable()
        Return True
    End Function

    ''' <summary>
    ''' Creates or brings up to date every table the program knows from its design.
    ''' </summary>
    Friend Function ValidateAppTables() As Boolean
        Dim allValid As Boolean = True
        Dim connStr As String = mData.CurrentConnectionString
        For Each tableName As String In gApp.AppAllTables(True).Split("|"c)
            If tableName.Length = 0 Then Continue For
            Dim wasInit As Boolean = False
            Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
            If tblObj Is Nothing Then Continue For
            Dim fldsUpdated As Boolean = False
            If gData.ValidateTable(fldsUpdated, connStr, tblObj._tableName, tblObj._fldNames, tblObj._fldTypes, tblObj._fldLengths, True, False) Then
                gData.CreateTableIndex(connStr, tblObj._tableName, tblObj._navigatorFld)
            Else
                allValid = False
            End If
        Next
        Return allValid
    End Function

    ''' <summary>
    ''' Creates (isNewDatabase) or opens a database the user picks: a SQLite file, or where the
    ''' licence offers them a SQL Server database. Returns the database, or "".
    ''' </summary>
    Friend Function CreateOrOpenDatabase(isNewDatabase As Boolean, promptUser As Boolean) As String
        Try
            Dim dbType As String = mData.FileTypeSQLite
            Dim dbTypes() As String = gApp.LicensedDatabaseTypes().Split("|"c)
            If promptUser AndAlso dbTypes.Length > 1 Then
                dbType = gDialogs.ShowListBox(New ArrayList(dbTypes), dbType, "Choose the Type of Database", False, False, False, False)
                If dbType.Length = 0 Then Return ""
            End If
            If dbType <> mData.FileTypeSQLite Then
                If mData.PromptUserToUpdateServerInfo(dbType = mData.FileTypeSQLEXP) Then Return mData.CurrentDatabase
                Return ""
            End If
            Dim dbPath As String
            If isNewDatabase Then
                dbPath = gDialogs.ShowSaveDialog("Create a New Database", ".db", gPrefs.PrefsFolder, "", True, "SQLite database (*.db)|*.db")
                If dbPath.Length = 0 Then Return ""
                If IO.File.Exists(dbPath) Then IO.File.Delete(dbPath)
                If Not gDataSQLite.CreateDatabase(dbPath) Then Return ""
            Else
                dbPath = gDialogs.ShowOpenDialog("Open a Database", "SQLite database (*.db;*.sqlite)|*.db;*.sqlite|All files|*.*", gPrefs.PrefsFolder, False)
                If dbPath.Length = 0 Then Return ""
            End If
            If OpenDatabase(mData.CreateSQLiteConnectionString(dbPath)) Then Return dbPath
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return ""
    End Function
#End Region

#Region "Login and security"
    Friend Function SecurityEnabled() As Boolean
        Return ReadSystemSetting("NetBIOS", False, False) = "1"
    End Function

    Friend Function SecurityWindowsLoginEnabled() As Boolean
        Return ReadSystemSetting("WinBIOS", False, False) = "1"
    End Function

    ''' <summary>
    ''' Without security every user counts as logged in.
    ''' </summary>
    Friend Function UserIsLoggedIn() As Boolean
        Return _userLoggedIn OrElse Not SecurityEnabled()
    End Function

    Friend Function UserIsAdmin() As Boolean
        Return _userIsAdmin OrElse Not SecurityEnabled()
    End Function

    Friend Function UserName() As String
        Return _userName
    End Function

    ''' <summary>
    ''' The name stamped on records: the login, or the desktop user without one.
    ''' </summary>
    Friend Function CurrentUserName() As String
        If _userName.Length > 0 Then Return _userName
        Return Environment.UserName
    End Function
#End Region

#Region "System settings and drop-down lists"
    Friend Function ReadSystemSetting(settingName As String, showMessage As Boolean, useCache As Boolean) As String
        Try
            If mData.CurrentConnectionString.Length = 0 Then Return ""
            Dim tbl As DataTable = ReadTableData(_tblSysSettings, False, 1, "System_Settings_ID = '" & settingName.Replace("'", "''") & "' AND IsDeleted = 'No'", "", False, False)
            If tbl IsNot Nothing AndAlso tbl.Rows.Count > 0 Then Return tbl.Rows(0)("Setting_Value").ToString
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Saves a setting under its name, replacing its value when it exists.
    ''' </summary>
    Friend Function SaveSystemSetting(settingName As String, settingValue As String, showMessage As Boolean, settingCategory As String, refreshCache As Boolean) As Boolean
        Try
            Dim wasInit As Boolean = False
            Dim sysObj As objTbl = ReferenceToTableObject(wasInit, _tblSysSettings)
            Dim dRow As DataRow = sysObj.ReadDataRow("", settingName, "", False)
            Dim isNew As Boolean = dRow Is Nothing
            If isNew Then dRow = sysObj.CreateNewRecord(True, False)
            dRow("System_Settings_ID") = settingName
            dRow("Setting_Value") = settingValue
            dRow("IsDeleted") = "No"
            Return sysObj.SaveDataRow(dRow, isNew, showMessage, True) > 0
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Removes the setting with this key.
    ''' </summary>
    Friend Function DeleteSystemSetting(settingKeyID As String) As Boolean
        Return gData.DeleteByQueryOrKey(mData.CurrentConnectionString, _tblSysSettings, mData.FLD_KEYID & " = '" & settingKeyID.Replace("'", "''") & "'", settingKeyID, False, False) > 0
    End Function

    ''' <summary>
    ''' The values of a drop-down list (lookup type, table, field) in their order; Nothing when
    ''' the list is empty.
    ''' </summary>
    Friend Function SysLookupsCustomSetting(lookupType As String, tableName As String, fieldName As String) As ArrayList
        If mData.CurrentConnectionString.Length = 0 Then Return Nothing
        Dim filter As String = "Lookup_Type = '" & lookupType.Replace("'", "''") & "' AND Table_Name = '" & tableName.Replace("'", "''") &
            "' AND Field_Name = '" & fieldName.Replace("'", "''") & "' AND IsDeleted = 'No'"
        Dim tbl As DataTable = ReadTableData(_tblSysLookups, False, 0, filter, "Sort_Order ASC", False, False)
        If tbl Is Nothing OrElse tbl.Rows.Count = 0 Then Return Nothing
        Dim values As New ArrayList
        For Each dRow As DataRow In tbl.Rows
            values.Add(dRow("Lookup_Value").ToString)
        Next
        Return values
    End Function

    ''' <summary>
    ''' The text of a custom setting (such as a category caption); "" when none is saved.
    ''' </summary>
    Friend Function SysLookupsCustomSetting(settingName As String) As String
        Dim values As ArrayList = SysLookupsCustomSetting(settingName, CUSTOM_SETTING_TABLE, CUSTOM_SETTING_FIELD)
        If values Is Nothing OrElse values.Count = 0 Then Return ""
        Return values(0).ToString
    End Function

    ''' <summary>
    ''' Replaces a drop-down list's values (a custom setting passes one value and no list);
    ''' {"DELETE"} removes the list.
    ''' </summary>
    Friend Function SysSaveCustomSetting(lookupType As String, tableName As String, fieldName As String, value As String, values As ArrayList) As Boolean
        Dim connStr As String = mData.CurrentConnectionString
        Dim filter As String = "Lookup_Type = '" & lookupType.Replace("'", "''") & "' AND Table_Name = '" & tableName.Replace("'", "''") & "' AND Field_Name = '" & fieldName.Replace("'", "''") & "'"
        If gData.DeleteByQueryOrKey(connStr, _tblSysLookups, filter, "", False, True) < 0 Then Return False
        If values Is Nothing Then values = New ArrayList From {value}
        If values.Count = 1 AndAlso values(0).ToString = "DELETE" Then Return True
        Dim wasInit As Boolean = False
        Dim sysObj As objTbl = ReferenceToTableObject(wasInit, _tblSysLookups)
        sysObj._isBatchEditing = True
        Dim allSaved As Boolean = True
        For i As Integer = 0 To values.Count - 1
            Dim dRow As DataRow = sysObj.CreateNewRecord(True, False)
            dRow("Lookup_Type") = lookupType
            dRow("Table_Name") = tableName
            dRow("Field_Name") = fieldName
            dRow("Lookup_Value") = values(i).ToString
            dRow("Sort_Order") = i + 1
            allSaved = allSaved And sysObj.SaveDataRow(dRow, True, True, True) > 0
        Next
        sysObj._isBatchEditing = False
        Return allSaved
    End Function
#End Region

#Region "Custom form options"
    ''' <summary>
    ''' Applies the custom labels and visible flags saved for the table (and section, such as a
    ''' workpaper type) to the label and visible lists of its fields.
    ''' </summary>
    Friend Sub ReadCustomOptions(ByRef fldLabels As String, ByRef fldVisible As String, fldNames As String, tableName As String, sectionKey As String)
        Try
            If mData.CurrentConnectionString.Length = 0 Then Exit Sub
            Dim tbl As DataTable = ReadTableData(_tblSysDesigns, False, 1, "Table_Name = '" & tableName.Replace("'", "''") & "' AND Section_Tag = '" & sectionKey.Replace("'", "''") & "' AND IsDeleted = 'No'", "", False, False)
            If tbl Is Nothing OrElse tbl.Rows.Count = 0 Then Exit Sub
            Dim names() As String = fldNames.Split("|"c)
            Dim labels() As String = fldLabels.Split("|"c)
            Dim visible() As String = fldVisible.Split("|"c)
            Dim savedNames() As String = tbl.Rows(0)("Field_Names").ToString.Split("|"c)
            Dim savedLabels() As String = tbl.Rows(0)("Custom_Labels").ToString.Split("|"c)
            Dim savedVisible() As String = tbl.Rows(0)("Custom_Visible").ToString.Split("|"c)
            For i As Integer = 0 To savedNames.GetUpperBound(0)
                Dim idx As Integer = Array.IndexOf(names, savedNames(i))
                If idx < 0 Then Continue For
                If i <= savedLabels.GetUpperBound(0) AndAlso idx <= labels.GetUpperBound(0) AndAlso savedLabels(i).Length > 0 Then labels(idx) = savedLabels(i)
                If i <= savedVisible.GetUpperBound(0) AndAlso idx <= visible.GetUpperBound(0) AndAlso visible(idx) <> "g" Then visible(idx) = If(savedVisible(i) = "x", "x", "")
            Next
            fldLabels = String.Join("|", labels)
            fldVisible = String.Join("|", visible)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form designer's labels and visible flags for a table and section.
    ''' </summary>
    Friend Function SaveCustomOptions(tableName As String, sectionKey As String, fldNames As String, customLabels As String, customVisible As String) As Boolean
        Dim wasInit As Boolean = False
        Dim sysObj As objTbl = ReferenceToTableObject(wasInit, _tblSysDesigns)
        Dim filter As String = "Table_Name = '" & tableName.Replace("'", "''") & "' AND Section_Tag = '" & sectionKey.Replace("'", "''") & "'"
        Dim tbl As DataTable = ReadTableData(_tblSysDesigns, False, 1, filter, "", False, False)
        Dim isNew As Boolean = tbl Is Nothing OrElse tbl.Rows.Count = 0
        Dim dRow As DataRow = If(isNew, sysObj.CreateNewRecord(True, False), tbl.Rows(0))
        dRow("Table_Name") = tableName
        dRow("Section_Tag") = sectionKey
        dRow("Field_Names") = fldNames
        dRow("Custom_Labels") = customLabels
        dRow("Custom_Visible") = customVisible
        dRow("IsDeleted") = "No"
        Return sysObj.SaveDataRow(dRow, isNew, True, True) > 0
    End Function

    ''' <summary>
    ''' Removes every saved custom form option, after asking.
    ''' </summary>
    Friend Function ClearCustomOptions() As Boolean
        If MessageBox.Show("Reset every custom form label and hidden field to the program's defaults?", "Clear Custom Options", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return False
        Return gData.DeleteByQueryOrKey(mData.CurrentConnectionString, _tblSysDesigns, "", "", False, True) >= 0
    End Function
#End Region

#Region "Table objects and pages"
    ''' <summary>
    ''' The table object of a program or system table, created and given its design when needed;
    ''' wasInitialized is False when this call created it.
    ''' </summary>
    Friend Function ReferenceToTableObject(ByRef wasInitialized As Boolean, tableName As String) As objTbl
        Try
            If ("|" & TABLES_SYSTEM & "|" & TABLES_SYSTEM_DESIGNS & "|").Contains("|" & tableName & "|") Then
                wasInitialized = _systemObjects.ContainsKey(tableName)
                If Not wasInitialized Then _systemObjects(tableName) = New objSystemTable(tableName)
                If _systemObjects(tableName).IsInitialized Then Return _systemObjects(tableName)
                Return Nothing
            End If
            If gApp.IsObjectInitialized(wasInitialized, tableName) Then Return gApp.ReferenceToTableObject(tableName)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens a table's worksheet page (one per table), filtered when asked; a record's key opens
    ''' its editor directly unless the table opens as a worksheet.
    ''' </summary>
    Friend Sub OpenNextPage(tableName As String, keyID As String, alwaysShowWorksheet As Boolean, filter As String)
        Try
            Dim wasInit As Boolean = False
            Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
            If tblObj Is Nothing Then Exit Sub
            Dim asWorksheet As Boolean = alwaysShowWorksheet
            For Each openForm As Form In My.Application.OpenForms
                If TypeOf openForm Is baseMain Then asWorksheet = asWorksheet OrElse CType(openForm, baseMain).OpenTableAsWorksheet(tableName)
            Next
            If keyID.Length > 0 AndAlso Not asWorksheet Then
                tblObj.AddEditRecord(keyID, False, False, False, "", "", True, True)
                Exit Sub
            End If
            If tblObj._fPage Is Nothing OrElse tblObj._fPage.IsDisposed Then
                Dim page As New Form With {.Name = tableName & "-Page", .Text = tblObj._formTitle.Replace("&&", "&"), .StartPosition = FormStartPosition.Manual,
                    .Size = New Size(1000, 600), .Font = New Font("Arial", 9.0!), .Tag = tblObj}
                If My.Application.OpenForms.Count > 0 Then page.Icon = My.Application.OpenForms(0).Icon
                tblObj._sheet = New ctrlSheet With {.Dock = DockStyle.Fill}
                tblObj._sheet.InitializeFromTable(tblObj)
                page.Controls.Add(tblObj._sheet)
                AddHandler page.FormClosing, AddressOf TablePage_FormClosing
                tblObj._fPage = page
                gForms.LocateMe(page, False, "", False, True)
                page.Show()
            End If
            If filter.Length > 0 Then tblObj._sheet.SetParentFilter(filter, "")
            tblObj._sheet.LoadData(True, keyID)
            tblObj._fPage.Activate()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' A table's page closing: its place is saved, and its table object (the page's Tag) lets go of
    ''' the worksheet.
    ''' </summary>
    Private Sub TablePage_FormClosing(sender As Object, e As FormClosingEventArgs)
        Dim page As Form = CType(sender, Form)
        gForms.LocateMeSave(page, "")
        CType(page.Tag, objTbl)._sheet = Nothing
    End Sub

    ''' <summary>
    ''' Reloads a child table's open worksheet for one parent record.
    ''' </summary>
    Friend Sub ChildLoadWorksheet(tableName As String, filter As String, parentKeyID As String, showMessage As Boolean)
        Dim wasInit As Boolean = False
        Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
        If tblObj IsNot Nothing Then tblObj.ReloadWorksheetByFilter(filter, parentKeyID, False, "")
    End Sub

    ''' <summary>
    ''' The parent record the user is working in: a key handed in stays and only its name is found.
    ''' With none, the one its child worksheets are filtered by, or else the row selected on the
    ''' parent table's page, or else the parent of the row selected on an open child page.
    ''' </summary>
    Friend Sub ParentKeyAndName(ByRef parentKeyID As String, ByRef parentName As String, parentTable As String)
        If parentKeyID.Length = 0 Then
            Dim openChildren As New List(Of objTbl)
            For Each tableName As String In gApp.AppAllTables(False).Split("|"c)
                Dim childObj As objTbl = gApp.ReferenceToTableObject(tableName)
                If childObj IsNot Nothing AndAlso childObj._parentTable = parentTable AndAlso childObj._sheet IsNot Nothing Then openChildren.Add(childObj)
            Next
            For Each childObj As objTbl In openChildren
                parentKeyID = childObj._sheet.CurrentParentKeyID
                If parentKeyID.Length > 0 Then Exit For
            Next
            Dim parentPage As objTbl = gApp.ReferenceToTableObject(parentTable)
            If parentKeyID.Length = 0 AndAlso parentPage IsNot Nothing AndAlso parentPage._sheet IsNot Nothing Then parentKeyID = parentPage._sheet.CurrentRecordKeyID
            If parentKeyID.Length = 0 Then
                For Each childObj As objTbl In openChildren
                    Dim childRow As DataRow = childObj.ReadDataRow(childObj._sheet.CurrentRecordKeyID, "", "", False)
                    If childRow IsNot Nothing Then parentKeyID = childRow(childObj._parentKeyFld).ToString
                    If parentKeyID.Length > 0 Then Exit For
                Next
            End If
        End If
        Dim wasInit As Boolean = False
        Dim parentObj As objTbl = ReferenceToTableObject(wasInit, parentTable)
        parentName = If(parentKeyID.Length > 0 AndAlso parentObj IsNot Nothing, ReadFieldValueByKey(parentTable, parentObj._navigatorFld, parentKeyID, False), "")
    End Sub

    ''' <summary>
    ''' Opens a table's editor for a record (or a new one with the parent's key and name); returns
    ''' the saved record's navigator value, or "".
    ''' </summary>
    Friend Function AddEditRecord(keyID As String, isNewRecord As Boolean, isCopyRecord As Boolean, isDeletedRecord As Boolean,
                                  tableName As String, parentKeyID As String, parentName As String) As String
        Dim wasInit As Boolean = False
        Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
        If tblObj Is Nothing Then Return ""
        Return tblObj.AddEditRecord(keyID, isNewRecord, isCopyRecord, isDeletedRecord, parentKeyID, parentName, True, True)
    End Function

    ''' <summary>
    ''' Removes a record (purge) or marks it deleted, after asking when promptUser is set.
    ''' </summary>
    Friend Function DeleteRecordByKey(tableName As String, keyID As String, promptUser As Boolean, purgeRecord As Boolean) As Boolean
        If promptUser AndAlso MessageBox.Show("Delete this record?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return False
        Dim wasInit As Boolean = False
        Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
        If tblObj Is Nothing Then Return False
        Return tblObj.DeleteRecord(keyID, "Yes", purgeRecord)
    End Function

    ''' <summary>
    ''' Lets the user pick a colour for a field; the field then holds the colour's ARGB number.
    ''' </summary>
    Friend Sub ShowColorDialog(ByRef cFlds As ctrlFlds, fieldName As String, fieldValue As String)
        If cFlds Is Nothing Then Exit Sub
        Using dlg As New ColorDialog With {.FullOpen = True}
            If IsNumeric(fieldValue) Then dlg.Color = Color.FromArgb(CInt(fieldValue))
            If dlg.ShowDialog() = DialogResult.OK Then
                cFlds.SetFieldValue(dlg.Color.ToArgb.ToString, fieldName, "")
                Dim ctrl As Control = cFlds.FindMyControl(fieldName)
                If ctrl IsNot Nothing Then ctrl.BackColor = dlg.Color
            End If
        End Using
    End Sub
#End Region

#Region "Record reads"
    ''' <summary>
    ''' The rows of a table the filter selects, in the sort order (all columns). Every read goes
    ''' to the database: useCache and refreshCache (False at every caller) are not used.
    ''' </summary>
    Friend Function ReadTableData(tableName As String, showMessage As Boolean, numberOfRows As Integer, filterText As String, sortText As String,
                                  Optional useCache As Boolean = False, Optional refreshCache As Boolean = False) As DataTable
        Try
            Dim connStr As String = mData.CurrentConnectionString
            If connStr.Length = 0 OrElse tableName.Length = 0 Then Return Nothing
            Dim qry As String = "SELECT * FROM " & tableName
            If filterText.Length > 0 Then qry &= " WHERE " & filterText
            If sortText.Length > 0 Then qry &= " ORDER BY " & sortText
            Dim isSQLite As Boolean = mData.IsConnStrSQLite(connStr)
            If numberOfRows > 0 AndAlso isSQLite Then qry &= " LIMIT " & numberOfRows.ToString
            Return gData.ReadDataTable(connStr, qry, "", tableName, "", "", "", filterText, sortText, If(isSQLite, 0, numberOfRows), showMessage)
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' One row by its key, or else by its navigator value; Nothing when there is none.
    ''' </summary>
    Friend Function ReadDataRow(tableName As String, keyID As String, navValue As String, fieldName As String) As DataRow
        Dim filter As String
        If keyID.Length > 0 Then
            filter = mData.FLD_KEYID & " = '" & keyID.Replace("'", "''") & "'"
        ElseIf navValue.Length > 0 Then
            Dim wasInit As Boolean = False
            Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
            If tblObj Is Nothing Then Return Nothing
            filter = If(fieldName.Length > 0, fieldName, tblObj._navigatorFld) & " = '" & navValue.Replace("'", "''") & "'"
        Else
            Return Nothing
        End If
        Dim tbl As DataTable = ReadTableData(tableName, False, 1, filter, "", False, False)
        If tbl Is Nothing OrElse tbl.Rows.Count = 0 Then Return Nothing
        Return tbl.Rows(0)
    End Function

    ''' <summary>
    ''' The distinct non-empty values of one field over the rows the filter selects, sorted.
    ''' </summary>
    Friend Function ReadFieldList(tableName As String, fieldName As String, filterText As String, sortText As String, showMessage As Boolean, includeBlank As Boolean) As ArrayList
        Dim qry As String = "SELECT DISTINCT " & fieldName & " FROM " & tableName & " WHERE " & fieldName & " IS NOT NULL"
        If filterText.Length > 0 Then qry &= " AND (" & filterText & ")"
        qry &= " ORDER BY " & If(sortText.Length > 0, sortText, fieldName)
        Dim tbl As DataTable = gData.ReadDataTable(mData.CurrentConnectionString, qry, "", tableName, "", "", "", "", "", 0, showMessage)
        If tbl Is Nothing Then Return Nothing
        Dim values As New ArrayList
        For Each dRow As DataRow In tbl.Rows
            If dRow(0).ToString.Length > 0 Then values.Add(dRow(0).ToString)
        Next
        Return values
    End Function

    Friend Function ReadFieldValueByKey(tableName As String, fieldName As String, keyID As String, showMessage As Boolean) As String
        Dim dRow As DataRow = ReadDataRow(tableName, keyID, "", "")
        If dRow Is Nothing OrElse Not dRow.Table.Columns.Contains(fieldName) Then Return ""
        Return dRow(fieldName).ToString
    End Function

    ''' <summary>
    ''' The key of the record whose field (the navigator field) holds the value; "" when none.
    ''' </summary>
    Friend Function ReadKeyByNavigatorValue(tableName As String, navigatorField As String, navValue As String, showMessage As Boolean) As String
        If navValue.Length = 0 Then Return ""
        Dim dRow As DataRow = ReadDataRow(tableName, "", navValue, navigatorField)
        If dRow Is Nothing Then Return ""
        Return dRow(mData.FLD_KEYID).ToString
    End Function

    Friend Function KeyIDByNavigator(tableName As String, navValue As String) As String
        Return ReadKeyByNavigatorValue(tableName, "", navValue, False)
    End Function
#End Region

#Region "Input checks and calculations"
    ''' <summary>
    ''' The label of a field for messages: its own label, the first part of a shared label, or
    ''' its name.
    ''' </summary>
    Friend Function FieldLabel(fieldName As String, fldNames As String, fldLabels As String) As String
        Dim names() As String = fldNames.Split("|"c)
        Dim labels() As String = fldLabels.Split("|"c)
        Dim idx As Integer = Array.IndexOf(names, fieldName)
        If idx >= 0 AndAlso idx <= labels.GetUpperBound(0) AndAlso labels(idx).Length > 0 AndAlso Not labels(idx).Contains(" / ") Then Return labels(idx)
        Return fieldName.Replace("_", " ")
    End Function

    ''' <summary>
    ''' Puts text into a row's column as the column's type: empty text (or text that is not a
    ''' date or number) in a date or number column becomes NULL.
    ''' </summary>
    Friend Sub SetRowValue(dRow As DataRow, fieldName As String, value As String)
        Dim colType As Type = dRow.Table.Columns(fieldName).DataType
        If colType Is GetType(String) Then
            dRow(fieldName) = value
        ElseIf colType Is GetType(Date) Then
            dRow(fieldName) = If(IsDate(value), CObj(CDate(value)), DBNull.Value)
        ElseIf colType Is GetType(Byte()) Then
            Exit Sub
        ElseIf IsNumeric(value) Then
            dRow(fieldName) = Convert.ChangeType(CDec(value), colType)
        Else
            dRow(fieldName) = DBNull.Value
        End If
    End Sub

    ''' <summary>
    ''' The template with each [Field] replaced by the row's value (dates as short dates); a field
    ''' the row does not have, or an empty one, gives "".
    ''' </summary>
    Friend Function FillTemplate(template As String, dRow As DataRow) As String
        Dim filled As New Text.StringBuilder
        Dim lastEnd As Integer = 0
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(template, "\[([^\[\]]+)\]")
            filled.Append(template, lastEnd, m.Index - lastEnd)
            Dim fld As String = m.Groups(1).Value
            If dRow.Table.Columns.Contains(fld) AndAlso Not IsDBNull(dRow(fld)) Then
                If TypeOf dRow(fld) Is Date Then
                    filled.Append(CDate(dRow(fld)).ToShortDateString)
                Else
                    filled.Append(dRow(fld).ToString)
                End If
            End If
            lastEnd = m.Index + m.Length
        Next
        filled.Append(template, lastEnd, template.Length - lastEnd)
        Return filled.ToString
    End Function

    ''' <summary>
    ''' Applies the design's calculations to the row: @DEFAULT(v) fills an empty field, @EDITOR and
    ''' @EDITDATENUM stamp the editor and time, @CREATORNAME and @CREATEDATE stamp a new record;
    ''' with includeTemplates also @IF(...) and [Field] templates.
    ''' </summary>
    Friend Sub ApplyFieldCalcs(dRow As DataRow, fldNames As String, fldCalcs As String, isNewRecord As Boolean, includeTemplates As Boolean)
        Dim names() As String = fldNames.Split("|"c)
        Dim calcs() As String = fldCalcs.Split("|"c)
        For i As Integer = 0 To Math.Min(names.GetUpperBound(0), calcs.GetUpperBound(0))
            Dim calc As String = calcs(i)
            Dim fld As String = names(i)
            If calc.Length = 0 OrElse Not dRow.Table.Columns.Contains(fld) Then Continue For
            Dim isEmpty As Boolean = Not mData.FieldHasValue(dRow, fld)
            If calc.StartsWith("@DEFAULT(") Then
                If isEmpty Then SetRowValue(dRow, fld, calc.Substring(9).TrimEnd(")"c))
            ElseIf calc = "@EDITOR" Then
                SetRowValue(dRow, fld, CurrentUserName())
            ElseIf calc = "@EDITDATENUM" Then
                SetRowValue(dRow, fld, Now.ToOADate.ToString)
            ElseIf calc = "@CREATORNAME" Then
                If isNewRecord OrElse isEmpty Then SetRowValue(dRow, fld, CurrentUserName())
            ElseIf calc = "@CREATEDATE" Then
                If isNewRecord OrElse isEmpty Then dRow(fld) = Now
            ElseIf includeTemplates AndAlso calc.StartsWith("@IF(") Then
                Dim parts() As String = calc.Substring(4, calc.Length - 5).Split("!"c)
                If parts.Length = 3 Then
                    Dim cond() As String = parts(0).Split({"<>", "="}, 2, StringSplitOptions.None)
                    Dim leftValue As String = FillTemplate(cond(0).Trim, dRow)
                    Dim rightValue As String = If(cond.Length > 1, cond(1).Trim.Trim("'"c), "")
                    Dim isTrue As Boolean = If(parts(0).Contains("<>"), leftValue <> rightValue, leftValue = rightValue)
                    SetRowValue(dRow, fld, FillTemplate(If(isTrue, parts(1), parts(2)).Trim, dRow))
                End If
            ElseIf includeTemplates AndAlso calc.Contains("[") Then
                SetRowValue(dRow, fld, FillTemplate(calc, dRow))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the design's calculations, then refuses the row (with a message when promptUser)
    ''' when a required field is empty, a date or number field holds other text, or a text is
    ''' longer than its field.
    ''' </summary>
    Friend Function ValidateInput(ByRef dRow As DataRow, fldNames As String, fldTypes As String, fldLabels As String, fldFormats As String, fldLengths As String,
                                  fldRequired As String, fldCalcs As String, fldControls As String, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        If dRow Is Nothing Then Return False
        ApplyFieldCalcs(dRow, fldNames, fldCalcs, isNewRecord, True)
        Dim names() As String = fldNames.Split("|"c)
        Dim types() As String = mData.DesignParts(fldTypes, names.Length)
        Dim lengths() As String = mData.DesignParts(fldLengths, names.Length)
        Dim required() As String = mData.DesignParts(fldRequired, names.Length)
        Dim msg As String = ""
        For i As Integer = 0 To names.GetUpperBound(0)
            If Not dRow.Table.Columns.Contains(names(i)) Then Continue For
            Dim value As String = If(IsDBNull(dRow(names(i))), "", dRow(names(i)).ToString)
            Dim fldType As String = types(i).ToUpper
            ' {0} stands for the field's label, looked up only for a message.
            If required(i) = "x" AndAlso value.Trim.Length = 0 Then
                msg = "Please enter the {0}."
            ElseIf value.Length > 0 AndAlso fldType = mData.FLDTYPE_DATE AndAlso Not IsDate(value) Then
                msg = "The {0} must be a date."
            ElseIf value.Length > 0 AndAlso (fldType = mData.FLDTYPE_INT OrElse fldType = mData.FLDTYPE_BIGINT OrElse fldType = mData.FLDTYPE_NUMERIC OrElse fldType = mData.FLDTYPE_DECIMAL) AndAlso Not IsNumeric(value) Then
                msg = "The {0} must be a number."
            ElseIf fldType = mData.FLDTYPE_VARCHAR AndAlso IsNumeric(lengths(i)) AndAlso CInt(lengths(i)) > 0 AndAlso value.Length > CInt(lengths(i)) Then
                msg = "The {0} can hold at most " & lengths(i) & " characters."
            End If
            If msg.Length > 0 Then
                If promptUser Then MessageBox.Show(msg.Replace("{0}", FieldLabel(names(i), fldNames, fldLabels)), "Please Check This Record", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Next
        Return True
    End Function
#End Region

End Module
