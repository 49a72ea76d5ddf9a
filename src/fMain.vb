''' <summary>
''' The main window: a button for each table page, and for the planner, the setup wizard, the
''' print dialog, the preferences and the databases; the login name and the open database.
''' </summary>
Friend Class fMain
    Inherits baseMain

    Private ReadOnly lblLogin As New Label With {.Name = "lblLogin", .AutoSize = True, .Location = New Point(12, 10), .Font = New Font("Arial", 9.0!, FontStyle.Bold)}
    Private ReadOnly lblDatabase As New Label With {.Name = "lblDatabase", .AutoSize = False, .Location = New Point(12, 30), .Size = New Size(600, 18)}
    Private ReadOnly chkFloat As New CheckBox With {.Name = "chkFloat", .Text = "Keep on top", .AutoSize = True}

    Public Sub New()
        MyBase.New()
        Me.Name = "fMain"
        Me.Text = gApp.AppTitleCustom
        Me.BackColor = gPrefs.PrefFormBackColor
        Me.Controls.AddRange({lblLogin, lblDatabase, chkFloat})
        Dim pos As Integer = 0
        ' Each '|'-separated table name gets a button in order, captioned with underscores as
        ' spaces. The raw name goes in the Tag, where MainButton_Click finds it.
        For Each tableName As String In gApp.TABLES_CUSTOM.Split("|"c)
            AddButton("btn" & tableName, tableName.Replace("_", " "), pos, tableName)
            pos += 1
        Next
        ' Rounds the count up to a multiple of 3 so the fixed buttons start on a new row: 7 table
        ' buttons give (9 \ 3) * 3 = 9, while 6 stay 6.
        pos = ((pos + 2) \ 3) * 3
        AddButton("btnPlanner", "Planner", pos, "")
        AddButton("btnSetup", "Setup Wizard", pos + 1, "")
        AddButton("btnPrint", "Print...", pos + 2, "")
        AddButton("btnPreferences", "Preferences", pos + 3, "")
        AddButton("btnNewDatabase", "New Database", pos + 4, "")
        AddButton("btnOpenDatabase", "Open Database", pos + 5, "")
        AddButton("btnRecentDatabases", "Recent Databases", pos + 6, "")
        AddButton("btnImportPrevious", "Import From Previous Version", pos + 7, "")
        ' With pos a multiple of 3, (pos + 9) \ 3 is the row after the last fixed button at pos +
        ' 7. For pos = 9 that is row 6, y = 62 + 240 = 302, just under the last button's bottom at
        ' 292.
        chkFloat.Location = New Point(12, 62 + ((pos + 9) \ 3) * 40)
        ' Three 200-pixel columns plus margins give a width of 624; the height ends 12 pixels
        ' under the check box.
        Me.ClientSize = New Size(3 * 200 + 24, chkFloat.Bottom + 12)
        AddHandler chkFloat.CheckedChanged, AddressOf chkFloat_CheckedChanged
    End Sub

    ''' <summary>
    ''' A button of the main window; a table page's button keeps its table in its Tag.
    ''' </summary>
    Private Sub AddButton(buttonName As String, caption As String, pos As Integer, pageTable As String)
        ' Lays buttons on a three-column grid of 200 by 40 pixel cells, at column pos Mod 3 and
        ' row pos \ 3. Pos 4 lands at column 1, row 1, so at (212, 98).
        Dim btn As New Button With {.Name = buttonName, .Text = caption, .Size = New Size(190, 34), .Location = New Point(12 + (pos Mod 3) * 200, 58 + (pos \ 3) * 40),
            .BackColor = Color.WhiteSmoke, .FlatStyle = FlatStyle.Flat, .Tag = pageTable}
        AddHandler btn.Click, AddressOf MainButton_Click
        Me.Controls.Add(btn)
    End Sub

    ''' <summary>
    ''' Runs what the clicked button stands for, by its name; a table button opens its table's page.
    ''' </summary>
    Private Sub MainButton_Click(sender As Object, e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        Select Case btn.Name
            Case "btnPlanner"
                ShowPlanner()
            Case "btnSetup"
                OpenCustomSettings()
            Case "btnPrint"
                ShowPrintDialog()
            Case "btnPreferences"
                gPrefs.ShowPreferences(True)
            Case "btnNewDatabase"
                OpenOrCreateDatabase(True)
            Case "btnOpenDatabase"
                OpenOrCreateDatabase(False)
            Case "btnRecentDatabases"
                OpenDBFromList()
            Case "btnImportPrevious"
                ImportFromPreviousVersion()
            Case Else
                ' Any name not listed above is a table button, whose Tag holds its table name.
                OpenTablePage(btn.Tag.ToString)
        End Select
    End Sub

    Private Sub chkFloat_CheckedChanged(sender As Object, e As EventArgs)
        ' Saves the choice under "FloatList" as "1" or "0" before applying it.
        gPrefs.UserPrefSave(_sectionKey, "FloatList", If(chkFloat.Checked, "1", "0"), False)
        FloatForm(chkFloat.Checked)
    End Sub

    Friend Overrides Sub OpenPage()
        ' The title shows only the database's file name; the label below shows its full path.
        Me.Text = gApp.AppTitleCustom & " - " & IO.Path.GetFileName(mData.CurrentDatabase)
        lblDatabase.Text = "Database: " & mData.CurrentDatabase
        SetSecurity()
    End Sub

    Friend Overrides Sub SetSecurity()
        SetBaseSecurity("btnNewDatabase|btnOpenDatabase|btnRecentDatabases|btnPreferences")
    End Sub

    ''' <summary>
    ''' Setting Checked to its current value raises no CheckedChanged, so the call from
    ''' chkFloat_CheckedChanged ends here. Called with a new value, the handler runs once, saving
    ''' the preference and calling this again before TopMost is set.
    ''' </summary>
    Friend Overrides Sub FloatForm(floatMe As Boolean)
        chkFloat.Checked = floatMe
        Me.TopMost = floatMe
        gForms.LocateMe(Me, False, "", False, False)
    End Sub

    Friend Overrides Sub ShowLoginName(loginName As String)
        lblLogin.Text = "User: " & loginName
    End Sub

    ''' <summary>
    ''' Copies the records of a database of a previous version into the current one, keys kept.
    ''' </summary>
    Friend Overrides Sub ImportFromPreviousVersion()
        Dim oldPath As String = gDialogs.ShowOpenDialog("Choose the Database of the Previous Version", "SQLite database (*.db;*.sqlite)|*.db;*.sqlite|All files|*.*", gPrefs.PrefsFolder, False)
        ' An empty path stops before anything is copied.
        If oldPath.Length = 0 Then Exit Sub
        ' Copies between the current connection and a SQLite connection built for the chosen file;
        ' the number of rows it returns is reported.
        Dim rowsCopied As Integer = gBase.ReplicateDatabase(mData.CurrentConnectionString, mData.CreateSQLiteConnectionString(oldPath))
        MessageBox.Show(rowsCopied.ToString & " records were imported from" & vbCrLf & oldPath, "Import From Previous Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
        OpenPage()
    End Sub

    Friend Overrides Sub OpenCustomSettings()
        Dim wizard As New dlgSetup
        Dim savedWithOK As Boolean = wizard.ShowSetupWizard()
        ' Runs whether or not the wizard ended with OK; only OK refreshes preferences and the
        ' page.
        gApp.IsOrgStructureHierarchy()
        If savedWithOK Then
            PreferencesUpdated()
            OpenPage()
        End If
        wizard.Dispose()
    End Sub

    ''' <summary>
    ''' The print dialog of a table chosen from the list, for the row selected on its page.
    ''' </summary>
    Private Sub ShowPrintDialog()
        Dim tableName As String = gDialogs.ShowListBox(gApp.TABLES_CUSTOM, "", "Choose the Table to Print", False, False, False, False)
        ' An empty choice from the list of the same '|'-separated tables stops the print.
        If tableName.Length = 0 Then Exit Sub
        Dim wasInit As Boolean = False
        Dim tblObj As objTbl = gBase.ReferenceToTableObject(wasInit, tableName)
        If tblObj Is Nothing Then Exit Sub
        Dim curRow As DataRow = Nothing
        ' Only a table with an open page supplies its current record. Otherwise ShowPrintOptions
        ' gets Nothing and passes an empty key, so the current-record options print every record
        ' not deleted.
        If tblObj._sheet IsNot Nothing Then curRow = tblObj.ReadDataRow(tblObj._sheet.CurrentRecordKeyID, "", "", False)
        gBase.ShowPrintOptions(tblObj, curRow)
    End Sub

    ''' <summary>
    ''' The planner of the audits' fieldwork tasks.
    ''' </summary>
    Private Sub ShowPlanner()
        ' The planner's table, parent link and field names are all set before ShowSchedule is
        ' called at the end.
        gPlanner._itemTblName = gApp._tblAuditFieldwork
        gPlanner._parentTableName = gApp._tblAuditActivity
        gPlanner._parentKeyField = "Audit_Activity_KeyID"
        gPlanner._projectNameField = "Audit_Activity_ID"
        gPlanner._descriptionField = "Fieldwork_Subject"
        gPlanner._startDateField = "Task_Start_Date"
        gPlanner._endDateField = "Task_End_Date"
        gPlanner._colorField = "Workpaper_Status"
        gPlanner._levelField = "Workpaper_SubSection"
        gPlanner._assignedFlds = "Person_Assigned"
        gPlanner._parentStartDateField = "Planned_Start_Date"
        gPlanner._parentEndDateField = "Planned_End_Date"
        gPlanner._parentFilter = mData.FILTER_ACTIVE
        ' Tasks are filtered to active ones that have both a start and an end date.
        gPlanner._childFilter = mData.FILTER_ACTIVE & " AND Task_Start_Date IS NOT NULL AND Task_End_Date IS NOT NULL"
        gPlanner._sortText = "Audit_Activity_ID ASC, Audit_Activity_KeyID ASC, Workpaper_Section ASC, Workpaper_SubSection ASC"
        Dim taskKeys As ArrayList = gBase.ReadFieldList(gApp._tblAuditFieldwork, mData.FLD_KEYID, mData.FILTER_ACTIVE, "", False, False)
        ' The count of active fieldwork records; a failed read (Nothing) counts as 0.
        gPlanner._begRecordCount = If(taskKeys Is Nothing, 0, taskKeys.Count)
        gPlanner.ShowSchedule()
    End Sub

End Class
