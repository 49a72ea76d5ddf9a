''' <summary>
''' Records through the table objects as the program joins them: the design's calculations and
''' checks on save, delete and undelete, the user cache, and a design changed by a setting.
''' </summary>
Public Class RecordTests

    ''' <summary>
    ''' A new audit is refused while its name is empty and saved once named; the save fills the ID
    ''' from the name plus the flags and creation stamp, and a second audit with the same name is
    ''' refused.
    ''' </summary>
    <Fact>
    Public Sub AuditActivityIsSavedWithItsCalculationsAndChecks()
        NewDatabase()
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        Dim audit As DataRow = audits.CreateNewRecord(True, False)
        ' -1 marks a refused save, 1 a saved record.
        Assert.Equal(-1, audits.SaveDataRow(audit, True, False, True))
        audit("Audit_Name") = "Payroll 2027"
        Assert.Equal(1, audits.SaveDataRow(audit, True, False, True))

        Dim saved As DataRow = audits.ReadDataRow(audit("KeyID").ToString, "", "", False)
        ' The ID is computed on save from the name.
        Assert.Equal("Payroll 2027", saved("Audit_Activity_ID"))
        Assert.Equal("Yes", saved("IsActive"))
        Assert.Equal("No", saved("IsDeleted"))
        Assert.Equal(Environment.UserName, saved("Created_By"))
        ' Only the date part is compared, since the stamp also carries the time.
        Assert.Equal(Date.Today, CDate(saved("Created_Date")).Date)

        Dim twin As DataRow = audits.CreateNewRecord(True, False)
        twin("Audit_Name") = "Payroll 2027"
        ' The same name gives the same calculated ID, so the save is refused.
        Assert.Equal(-1, audits.SaveDataRow(twin, True, False, True))

        ' Deleting with "Yes" only flags the row, which can still be read; "No" clears the flag
        ' again.
        Assert.True(audits.DeleteRecord(audit("KeyID").ToString, "Yes", False))
        Assert.Equal("Yes", gBase.ReadFieldValueByKey(gApp._tblAuditActivity, "IsDeleted", audit("KeyID").ToString, False))
        Assert.True(audits.DeleteRecord(audit("KeyID").ToString, "No", False))
        Assert.Equal("No", gBase.ReadFieldValueByKey(gApp._tblAuditActivity, "IsDeleted", audit("KeyID").ToString, False))
    End Sub

    <Fact>
    Public Sub ATypeOrLengthMismatchIsRefused()
        NewDatabase()
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        Dim audit As DataRow = audits.CreateNewRecord(True, False)
        ' 300 characters exceed the name field's length, so validation fails.
        audit("Audit_Name") = New String("x"c, 300)
        Assert.False(gBase.ValidateInput(audit, audits._fldNames, audits._fldTypes, audits._fldLabels, audits._fldFormats, audits._fldLengths, audits._fldRequired, audits._fldCalcs, audits._fldControls, True, False))
        ' A one-column table created as VARCHAR can hold a non-date string, which is then
        ' validated as a DATETIME field and refused.
        Dim dateRow As DataRow = mData.CreateEmptyTable("Due", "VARCHAR", "T", False).NewRow
        dateRow("Due") = "not a date"
        Assert.False(gBase.ValidateInput(dateRow, "Due", "DATETIME", "Due", "", "0", "", "", "txt", True, False))
    End Sub

    <Fact>
    Public Sub CopiedRecordGetsANewKeyAndTheNextNumber()
        NewDatabase()
        Dim library As objTbl = TableObject(gApp._tblStandardLibrary)
        Dim template As DataRow = library.CreateNewRecord(True, False)
        For Each fld As String In {"Template_Type", "Template_Group", "Template_Category", "Template_Subject"}
            ' Each field gets its own name minus "Template_" (9 characters), e.g. "Subject".
            template(fld) = fld.Substring(9)
        Next
        Assert.Equal(1, library.SaveDataRow(template, True, False, True))
        ' The first library record gets reference 1000000 and its copy the next one, 1000001.
        Assert.Equal(1000000L, CLng(library.ReadDataRow(template("KeyID").ToString, "", "", False)("Reference_No")))
        Dim copy As DataRow = library.CopyRecord(template("KeyID").ToString, "1")
        Assert.NotNull(copy)
        Assert.NotEqual(template("KeyID"), copy("KeyID"))
        Assert.Equal(1000001L, CLng(copy("Reference_No")))
        ' The copy's subject gets " (Copy)" appended.
        Assert.Equal("Subject (Copy)", copy("Template_Subject"))
    End Sub

    <Fact>
    Public Sub SavedUserAppearsInTheUserNames()
        NewDatabase()
        Dim users As objTbl = TableObject(gApp._tblUserLibrary)
        Dim user As DataRow = users.CreateNewRecord(True, False)
        user("User_Name") = "Ada Lovelace"
        user("User_Email_Address") = "ada@example.org"
        Assert.Equal(1, users.SaveDataRow(user, True, False, True))
        ' The user lists are read right after the save, so the new user and the address are
        ' already in them.
        Assert.Contains("Ada Lovelace", gApp.UserNames().Cast(Of String))
        Assert.Equal("ada@example.org", gApp.UserEmailAddress("Ada Lovelace"))
    End Sub

    <Fact>
    Public Sub StandardLibraryHiddenFieldsSettingHidesThem()
        NewDatabase()
        ' Saving the setting is not enough on its own: the cached table object is closed so
        ' TableObject rebuilds the design with the setting.
        Assert.True(gBase.SaveSystemSetting("StandardLibraryHiddenFields", "Group", False, "", False))
        gApp.CloseAppObject(gApp._tblStandardLibrary)
        Dim library As objTbl = TableObject(gApp._tblStandardLibrary)
        Dim names() As String = library._fldNames.Split("|"c)
        Dim visible() As String = library._fldVisible.Split("|"c)
        ' An empty visibility flag hides the field; "x" shows it.
        Assert.Equal("", visible(Array.IndexOf(names, "Template_Group")))
        Assert.Equal("x", visible(Array.IndexOf(names, "Template_Category")))
        Dim template As DataRow = library.CreateNewRecord(True, False)
        For Each fld As String In {"Template_Type", "Template_Category", "Template_Subject"}
            template(fld) = fld.Substring(9)
        Next
        ' The record saves with Template_Group left unset now that the field is hidden.
        Assert.Equal(1, library.SaveDataRow(template, True, False, True))
    End Sub

    <Fact>
    Public Sub EditAfterCopyOnThePageOpensTheCopyAndKeepsItsCreatedDate()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        SaveAudit("Treasury 2027", #3/1/2027#, #4/1/2027#)
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        ' Opens the audit sheet so its toolbar can be clicked; Finally closes it even if an assert
        ' fails.
        gBase.OpenNextPage(gApp._tblAuditActivity, "", True, "")
        Try
            audits._sheet.SelectRowByKey(audit("KeyID").ToString, False)
            ' Copy names the new record by appending " (Copy)", which is how it is found next.
            ClickToolbar(audits._sheet, "Copy")
            Dim copy As DataRow = gBase.ReadDataRow(gApp._tblAuditActivity, "", "Payroll 2027 (Copy)", "Audit_Name")
            ' The creation date is kept to the second, the precision compared after the save.
            Dim created As String = CDate(copy("Created_Date")).ToString("yyyy-MM-dd HH:mm:ss")
            Dim editedKey As String = ""
            ' The editor's handler records which record it shows and saves it.
            WhenShown(Of Form)(Sub(editor)
                                   editedKey = audits._cFlds.GetFieldValue("KeyID")
                                   CType(editor.Controls.Find("btnSave", True)(0), Button).PerformClick()
                               End Sub, "Audit_Activity-Editor")
            ClickToolbar(audits._sheet, "Edit")
            ' Edit after Copy opens the copy, not the row selected before.
            Assert.Equal(copy("KeyID").ToString, editedKey)
            ' Saving in the editor must not rewrite the copy's creation date.
            Assert.Equal(created, CDate(gBase.ReadDataRow(gApp._tblAuditActivity, editedKey, "", "")("Created_Date")).ToString("yyyy-MM-dd HH:mm:ss"))
        Finally
            audits.CloseObject()
        End Try
    End Sub

End Class
