''' <summary>
''' The setup wizard's lists and form designer, security and login, backups on close, and
''' replication.
''' </summary>
Public Class SetupTests

    ''' <summary>
    ''' A status added in the setup wizard is saved and then offered in the fieldwork editor's
    ''' status list.
    ''' </summary>
    <Fact>
    Public Sub DropDownListSavedInTheWizardFillsTheEditorList()
        NewDatabase()
        WhenShown(Of dlgSetup)(Sub(wizard)
                                   wizard.Workpaper_Status.Items.Add("Awaiting Evidence")
                                   ' The save button is enabled first so PerformClick takes
                                   ' effect.
                                   wizard.btnFieldworkSave.Enabled = True
                                   wizard.btnFieldworkSave.PerformClick()
                                   ' OK ends the wizard, so ShowSetupWizard returns True.
                                   wizard.btnOK.PerformClick()
                               End Sub)
        Using wizard As New dlgSetup
            Assert.True(wizard.ShowSetupWizard())
        End Using
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        Dim statusItems As New List(Of String)
        WhenShown(Of Form)(Sub(editor)
                               ' The items are read while the editor is open, and then it is
                               ' closed so AddEditRecord can return.
                               statusItems.AddRange(CType(fieldwork._cFlds.FindMyControl("Workpaper_Status"), ComboBox).Items.Cast(Of Object).Select(Function(i) i.ToString))
                               editor.Close()
                           End Sub, "Audit_Fieldwork-Editor")
        fieldwork.AddEditRecord("", True, False, False, audit("KeyID").ToString, "", True, True)
        Assert.Contains("Awaiting Evidence", statusItems)
    End Sub

    ''' <summary>
    ''' A label typed and a field unchecked in the form designer reach the saved table design.
    ''' </summary>
    <Fact>
    Public Sub FormDesignerLabelAndHiddenFieldReachTheTableDesign()
        NewDatabase()
        Dim findings As objTbl = TableObject(gApp._tblAuditFindings)
        Dim designer As New ctrlCustomOpts
        Dim updatedLabels As String = ""
        ' The event's labels argument is kept to show the change was raised on save.
        AddHandler designer._OptionsUpdated, Sub(updated, tableName, sectionTag, fldNames, customLabels, customVisible) updatedLabels = customLabels
        designer.LoadFormEditorControls(findings._fldNames, findings._fldLabelsDef, findings._fldVisibleDef, findings._fldGroups, findings._fldRequired, findings._fldLabels,
                                        findings._fldVisible, findings._fldRequiredXNH, findings._tableName, "", findings._formTitle)
        designer.Controls.Find("txtFinding_Category", True)(0).Text = "Root Cause Area"
        CType(designer.Controls.Find("chkFinding_Type", True)(0), CheckBox).Checked = False
        CType(designer.Controls.Find("btnSave", True)(0), Button).PerformClick()
        Assert.Contains("Root Cause Area", updatedLabels)

        ' The cached object is closed and rebuilt so the design is read again from what was saved.
        gApp.CloseAppObject(gApp._tblAuditFindings)
        findings = TableObject(gApp._tblAuditFindings)
        Dim names() As String = findings._fldNames.Split("|"c)
        Assert.Equal("Root Cause Area", findings._fldLabels.Split("|"c)(Array.IndexOf(names, "Finding_Category")))
        ' An empty visibility entry means the field is hidden.
        Assert.Equal("", findings._fldVisible.Split("|"c)(Array.IndexOf(names, "Finding_Type")))
    End Sub

    ''' <summary>
    ''' Saves the user "auditor" (password "s3cret") and turns security on.
    ''' </summary>
    Private Shared Sub SaveUserAndTurnOnSecurity(isAdmin As Boolean)
        Dim security As objTbl = TableObject(gBase._tblSysSecurity)
        Dim user As DataRow = security.CreateNewRecord(True, False)
        user("User_Name") = "auditor"
        ' The hash depends on the salt, so the salt is kept with the row for checking later
        ' logins.
        user("Password_Salt") = gBase.NewPasswordSalt()
        user("User_Password") = gBase.HashPassword("s3cret", user("Password_Salt").ToString)
        If isAdmin Then user("User_Is_Admin") = "Yes"
        Assert.Equal(1, security.SaveDataRow(user, True, False, True))
        ' Saved in the current database; the tests that turn security on set it back to "0" when
        ' done.
        Assert.True(gBase.SaveSystemSetting("NetBIOS", "1", False, "", False))
    End Sub

    ''' <summary>
    ''' With security on, start-up asks for a login until one succeeds: a wrong password is refused,
    ''' and the right one logs in as admin.
    ''' </summary>
    <Fact>
    Public Sub WithSecurityOnAWrongPasswordIsRefusedAndTheRightOneLogsIn()
        NewDatabase()
        SaveUserAndTurnOnSecurity(True)

        ' The passwords are used in order, one per login dialog shown.
        Dim attempts As New Queue(Of String)({"wrong", "s3cret"})
        Dim answerLogin As Action(Of Form) = Nothing
        answerLogin = Sub(dlg)
                          dlg.Controls("txtUserName").Text = "auditor"
                          dlg.Controls("txtPassword").Text = attempts.Dequeue()
                          ' The handler registers itself again before clicking OK, so the dialog
                          ' shown after the refusal is answered too.
                          If attempts.Count > 0 Then WhenShown(Of Form)(answerLogin, "baseCode8 Login")
                          CType(dlg.Controls("btnOK"), Button).PerformClick()
                      End Sub
        WhenShown(Of Form)(answerLogin, "baseCode8 Login")
        ' Closes a window captioned "Login" so a message shown during login does not block.
        WhenShown(Of Form)(Sub(msg) msg.Close(), "Login")
        Assert.True(gBase.LoginAtStart())
        ' Both answers were used, so the dialog was shown twice.
        Assert.Equal(0, attempts.Count)
        Assert.True(gBase.UserIsLoggedIn())
        Assert.True(gBase.UserIsAdmin())
        Assert.Equal("auditor", gBase.UserName())
        ' A direct login check with the wrong password is refused too.
        Assert.False(gBase.LoginUser("auditor", "wrong"))
        gBase.SaveSystemSetting("NetBIOS", "0", False, "", False)
        ' With the setting back at "0", start-up succeeds with no login dialog to answer.
        Assert.True(gBase.LoginAtStart())
    End Sub

    ''' <summary>
    ''' Closing the main window with backup on close turned on writes one zip holding only the
    ''' database file.
    ''' </summary>
    <Fact>
    Public Sub BackupOnCloseWritesAZipHoldingTheDatabase()
        Dim dbPath As String = NewDatabase()
        ' A new folder for each run, so exactly one zip is expected.
        Dim backupFolder As String = IO.Path.Combine(ConfigHome, "Backups-" & Guid.NewGuid.ToString("N"))
        gPrefs.UserPrefSave("Backup", "BackupFolderOnClose", "1", False)
        gPrefs.UserPrefSave("Backup", "BackupFolder", backupFolder, False)
        Using main As New fMain
            main.Show()
            Application.DoEvents()
            main.Close()
        End Using
        ' Turned off before the asserts so a failure does not leave later closings making backups.
        gPrefs.UserPrefSave("Backup", "BackupFolderOnClose", "0", False)
        Dim zips() As String = IO.Directory.GetFiles(backupFolder, "*.zip")
        Assert.Single(zips)
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zips(0))
            ' The one entry is named as the database file.
            Assert.Equal(IO.Path.GetFileName(dbPath), zip.Entries.Single.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Replication fills an empty target, and running it again adds no duplicates.
    ''' </summary>
    <Fact>
    Public Sub ReplicationCopiesTheRowsIntoTheOtherDatabase()
        NewDatabase()
        SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim target As String = IO.Path.Combine(ConfigHome, Guid.NewGuid.ToString("N") & ".db")
        ' A new SQLite database serves as the target.
        Assert.True(gDataSQLite.CreateDatabase(target))
        Dim targetConn As String = mData.CreateSQLiteConnectionString(target)
        Assert.True(gBase.ReplicateDatabase(targetConn) > 0)
        Dim copied As DataTable = gData.ReadDataTable(targetConn, "SELECT * FROM Audit_Activity", "", "Audit_Activity", "", "", "", "", "", 0, False)
        Assert.Equal("Payroll 2027", copied.Rows(0)("Audit_Name"))
        gBase.ReplicateDatabase(targetConn)
        ' After the second run the table still has one row.
        Assert.Equal(1, gData.ReadDataTable(targetConn, "SELECT * FROM Audit_Activity", "", "Audit_Activity", "", "", "", "", "", 0, False).Rows.Count)
    End Sub

    ''' <summary>
    ''' Opening a database with security on asks for a login; cancelling leaves the current database
    ''' and login as they were, and a good login opens it as the non-admin user.
    ''' </summary>
    <Fact>
    Public Sub OpeningADatabaseWithSecurityOnAsksItsLoginAndARefusalKeepsTheOneOpen()
        Dim secured As String = NewDatabase()
        SaveUserAndTurnOnSecurity(False)
        ' A second new database is made current, so the secured one is opened over it.
        Dim first As String = NewDatabase()
        Dim securedConn As String = mData.CreateSQLiteConnectionString(secured)
        WhenShown(Of Form)(Sub(dlg) CType(dlg.Controls("btnCancel"), Button).PerformClick(), "baseCode8 Login")
        Assert.False(gBase.OpenDatabase(securedConn))
        ' The refused open keeps the first database current.
        Assert.Equal(first, mData.CurrentDatabase)
        Assert.True(gBase.UserIsLoggedIn())
        WhenShown(Of Form)(Sub(dlg)
                               dlg.Controls("txtUserName").Text = "auditor"
                               dlg.Controls("txtPassword").Text = "s3cret"
                               CType(dlg.Controls("btnOK"), Button).PerformClick()
                           End Sub, "baseCode8 Login")
        Assert.True(gBase.OpenDatabase(securedConn))
        Assert.Equal("auditor", gBase.UserName())
        Assert.False(gBase.UserIsAdmin())
        ' Reset in the secured database, which is now the current one.
        gBase.SaveSystemSetting("NetBIOS", "0", False, "", False)
    End Sub

    ''' <summary>
    ''' Replicating another database into the current one adds its audit but no second copy of the
    ''' default reports that both already hold.
    ''' </summary>
    <Fact>
    Public Sub ImportFromAPreviousVersionKeepsOneOfEachDefaultReport()
        Dim previous As String = NewDatabase()
        SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        NewDatabase()
        ' The number of reports the new database starts with.
        Dim reportCount As Integer = gBase.ReadTableData(gBase._tblSysReports, False, 0, "", "", False, False).Rows.Count
        ' The asserts show the copy runs from the second connection into the first, here the
        ' current database.
        Assert.True(gBase.ReplicateDatabase(mData.CurrentConnectionString, mData.CreateSQLiteConnectionString(previous)) > 0)
        Assert.Equal(reportCount, gBase.ReadTableData(gBase._tblSysReports, False, 0, "", "", False, False).Rows.Count)
        Assert.NotNull(gBase.ReadDataRow(gApp._tblAuditActivity, "", "Payroll 2027", "Audit_Name"))
    End Sub


End Class
