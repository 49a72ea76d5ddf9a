''' <summary>
''' The audit work of the fieldwork and findings tables through their editors, and attachments.
''' </summary>
Public Class AuditTests

    ''' <summary>
    ''' Checks the fieldwork editor's date rules against an audit that runs for one month. An end
    ''' past the audit's close is rejected and the previous end is put back. A saved end that falls
    ''' before the audit's start is moved up.
    ''' </summary>
    <Fact>
    Public Sub TaskDatesOutsideTheAuditAreSetBackAndAnEndBeforeTheStartIsMovedUp()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        Dim endAfterCheck As String = ""
        ' Registered before AddEditRecord, so the range warning raised by the third change is
        ' closed at once instead of being left waiting on the user.
        WhenShown(Of Form)(Sub(msg) msg.Close(), "Invalid Date Range")
        WhenShown(Of Form)(Sub(editor)
                               Dim key As String = fieldwork._cFlds.GetFieldValue("KeyID")
                               ' Each pair is field then value, while SetFieldValue takes the
                               ' value first. The start and the first end fall inside the audit;
                               ' the last end falls after the audit's close.
                               For Each change As String() In {New String() {"Task_Start_Date", "1/15/2027"}, New String() {"Task_End_Date", "1/20/2027"}, New String() {"Task_End_Date", "3/1/2027"}}
                                   fieldwork._cFlds.SetFieldValue(change(1), change(0), "")
                                   ' RunToolsOption gets the field, the new value and the record's
                                   ' key, so the editor applies its checks to the change as it
                                   ' would to a user's edit.
                                   fieldwork.RunToolsOption(change(0), "", change(1), 100, key)
                               Next
                               ' Read after the last change. The test expects the rejected end to
                               ' have been replaced by the end set just before it, not left at the
                               ' out-of-range value.
                               endAfterCheck = fieldwork._cFlds.GetFieldValue("Task_End_Date")
                               editor.Close()
                           End Sub, "Audit_Fieldwork-Editor")
        ' An empty key with the True flag adds a new fieldwork record under the audit's key. This
        ' shows the editor handled above, and the assertion runs after it returns.
        fieldwork.AddEditRecord("", True, False, False, audit("KeyID").ToString, "", True, True)
        Assert.Equal(#1/20/2027#.ToShortDateString, endAfterCheck)

        Dim wp As DataRow = SaveWorkpaper(audit, "Payroll controls")
        ' This end lies five days before the audit's start.
        wp("Task_End_Date") = #1/5/2027#
        Assert.Equal(1, fieldwork.SaveDataRow(wp, False, False, True))
        ' The stored end is expected two days after the audit's start, so the save moves an early
        ' end forward and still reports one row saved.
        Assert.Equal(#1/12/2027#, CDate(fieldwork.ReadDataRow(wp("KeyID").ToString, "", "", False)("Task_End_Date")))
    End Sub

    ''' <summary>
    ''' Builds a process with two risks, each with one control. Deleting one control must mark only
    ''' that control deleted. Purging the deleted process must then leave no fieldwork rows in the
    ''' grid or in the table.
    ''' </summary>
    <Fact>
    Public Sub DeletedControlSparesItsNumberUnderAnotherRiskAndAPurgedProcessTakesAll()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        Dim process As DataRow = SaveWorkpaper(audit, "Payroll")
        Dim docs As New List(Of DataRow)
        ' Each entry is the document type, then its process, risk and control numbers. The process
        ' reuses the workpaper saved above; the others are new workpapers under the same audit.
        For Each doc As String() In {New String() {"Process", "1", "0", "0"}, New String() {"Risk", "1", "1", "0"}, New String() {"Control", "1", "1", "1"}, New String() {"Risk", "1", "2", "0"}, New String() {"Control", "1", "2", "1"}}
            Dim wp As DataRow = If(doc(0) = "Process", process, SaveWorkpaper(audit, doc(0) & " of payroll"))
            wp("Workpaper_Type") = doc(0)
            ' The subject field is named after the type, so the first control gets Control_Subject
            ' set to "Control 1.1".
            wp(doc(0) & "_Subject") = doc(0) & " " & doc(2) & "." & doc(3)
            wp("P_No") = CInt(doc(1))
            wp("R_No") = CInt(doc(2))
            wp("C_No") = CInt(doc(3))
            Assert.Equal(1, fieldwork.SaveDataRow(wp, False, False, True))
            docs.Add(wp)
        Next
        ' docs(2) is the control under risk 1. The control under risk 2 has the same control
        ' number but must stay undeleted.
        Assert.True(fieldwork.DeleteRecord(docs(2)("KeyID").ToString, "Yes", False))
        Assert.Equal("No", fieldwork.ReadDataRow(docs(4)("KeyID").ToString, "", "", False)("IsDeleted").ToString)
        ' The process is deleted next. The purge below is expected to remove it together with
        ' every risk and control numbered under it.
        Assert.True(fieldwork.DeleteRecord(process("KeyID").ToString, "Yes", False))
        gBase.OpenNextPage(gApp._tblAuditFieldwork, "", True, "")
        Try
            ' Show Deleted lists the deleted rows so the process can be selected. The confirmation
            ' handler answers Yes before Purge is clicked.
            ClickToolbar(fieldwork._sheet, "Show Deleted")
            fieldwork._sheet.SelectRowByKey(process("KeyID").ToString, False)
            WhenShown(Of Form)(Sub(msg) msg.DialogResult = DialogResult.Yes, "Purge Deleted Records")
            ClickToolbar(fieldwork._sheet, "Purge")
            ' An empty grid, and after closing an empty table, show that the purge also reached
            ' the risks and the undeleted control.
            Assert.Equal(0, fieldwork._sheet.DataGridView1.Rows.Count)
        Finally
            ' Closed in Finally so the page does not stay open for later tests when an assertion
            ' fails.
            fieldwork.CloseObject()
        End Try
        Assert.Equal(0, gBase.ReadTableData(gApp._tblAuditFieldwork, False, 0, "", "", False, False).Rows.Count)
    End Sub

    ''' <summary>
    ''' Checks which audit a new document goes to when the audit page's selection and the fieldwork
    ''' page's selected row belong to different audits.
    ''' </summary>
    <Fact>
    Public Sub AddDocumentFromTheFieldworkPageAddsItUnderTheSelectedRowsAudit()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim wp As DataRow = SaveWorkpaper(audit, "Payroll controls")
        Dim otherAudit As DataRow = SaveAudit("Cash 2027", #3/1/2027#, #3/31/2027#)
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        gBase.OpenNextPage(gApp._tblAuditActivity, "", True, "")
        gBase.OpenNextPage(gApp._tblAuditFieldwork, "", True, "")
        Try
            ' The audit page shows the other audit; a key handed in stays and gets its own name.
            audits._sheet.SelectRowByKey(otherAudit("KeyID").ToString, False)
            Dim auditKey As String = audit("KeyID").ToString
            Dim auditName As String = ""
            ' ParentKeyAndName fills the name by reference from the key passed in. The audit
            ' page's selection of the other audit does not replace that key.
            gBase.ParentKeyAndName(auditKey, auditName, gApp._tblAuditActivity)
            Assert.Equal("Payroll 2027", auditName)
            fieldwork._sheet.SelectRowByKey(wp("KeyID").ToString, False)
            WhenShown(Of Form)(Sub(list)
                                   ' The accept button is pressed so the choice comes back as a
                                   ' user's OK would.
                                   list.Controls.OfType(Of ListBox).Single.SelectedItem = "NEW Audit Program"
                                   CType(list.AcceptButton, Button).PerformClick()
                               End Sub, "Choose the Document Type To Add")
            Dim editedKey As String = ""
            WhenShown(Of Form)(Sub(editor)
                                   editedKey = fieldwork._cFlds.GetFieldValue("KeyID")
                                   editor.Close()
                               End Sub, "Audit_Fieldwork-Editor")
            ' Add Document shows the type list and then the editor, and both are answered by the
            ' handlers registered above.
            ClickToolbar(fieldwork._sheet, "Add Document")
            Dim program As DataRow = gBase.ReadDataRow(gApp._tblAuditFieldwork, "", "Program", "Workpaper_Type")
            Assert.NotNull(program)
            ' The new program belongs to the audit of the selected fieldwork row, not to the audit
            ' selected on the audit page.
            Assert.Equal(audit("KeyID"), program("Audit_Activity_KeyID"))
            ' The editor opened on that same new record.
            Assert.Equal(program("KeyID").ToString, editedKey)
            ' With the audit page closed and no key handed in, the selected row's audit is found.
            audits.CloseObject()
            auditKey = ""
            gBase.ParentKeyAndName(auditKey, auditName, gApp._tblAuditActivity)
            Assert.Equal(audit("KeyID").ToString, auditKey)
        Finally
            fieldwork.CloseObject()
            ' Closing here in Finally also covers a failure that happens before the audit page's
            ' own close.
            audits.CloseObject()
        End Try
    End Sub

    ''' <summary>
    ''' Seeds a Monthly frequency and a control library item. It then drives the fieldwork editor
    ''' through choosing the control, setting the frequency and trimming the history.
    ''' </summary>
    <Fact>
    Public Sub ChosenControlFrequencyFillsSampleSizeAndTestDates()
        NewDatabase()
        Dim frequencies As objTbl = TableObject(gApp._tblLibControlFreq)
        Dim frequency As DataRow = frequencies.CreateNewRecord(True, False)
        frequency("Control_Frequency") = "Monthly"
        frequency("Control_Sample_Size") = 3
        ' Two test dates on separate lines. The editor is expected to copy them as one text with
        ' the line break kept.
        frequency("Control_Test_Dates") = "1/31/2027" & vbCrLf & "2/28/2027"
        Assert.Equal(1, frequencies.SaveDataRow(frequency, True, False, True))
        Dim controls As objTbl = TableObject(gApp._tblLibControl)
        Dim control As DataRow = controls.CreateNewRecord(True, False)
        ' Each entry is field=value, split on the equals sign.
        For Each pair As String In {"Control_Group=Review", "Control_Category=Payments", "Control_Subject=Payroll reconciliation", "Description_Copy=Yes", "Control_Description=Reconcile payroll monthly."}
            control(pair.Split("="c)(0)) = pair.Split("="c)(1)
        Next
        Assert.Equal(1, controls.SaveDataRow(control, True, False, True))
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim wp As DataRow = SaveWorkpaper(audit, "Payroll controls")
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        Dim sampleSize As String = "", testDates As String = "", history As String = "", description As String = ""
        WhenShown(Of Form)(Sub(editor)
                               ' The workpaper's description begins with the library description,
                               ' which the description assertion below relies on.
                               fieldwork._cFlds.SetFieldValue("Reconcile payroll monthly. Check approvals.", "Workpaper_Description", "")
                               ' Registered inside the editor callback, before the RunToolsOption
                               ' call that shows the library list, so it answers that list and not
                               ' an earlier form.
                               WhenShown(Of Form)(Sub(list)
                                                      list.Controls.OfType(Of ListBox).Single.SelectedItem = "Review: Payments - Payroll reconciliation"
                                                      CType(list.AcceptButton, Button).PerformClick()
                                                  End Sub, "Select from the Control Library")
                               fieldwork.RunToolsOption("Control_Group", "", "", 600, wp("KeyID").ToString)
                               description = fieldwork._cFlds.GetFieldValue("Workpaper_Description")
                               fieldwork._cFlds.SetFieldValue("Monthly", "Control_Frequency", "")
                               ' Setting the frequency and then running its option is expected to
                               ' fill the sample size and the test dates from the library row.
                               fieldwork.RunToolsOption("Control_Frequency", "", "Monthly", 200, wp("KeyID").ToString)
                               sampleSize = fieldwork._cFlds.GetFieldValue("Control_Sample_Size")
                               testDates = fieldwork._cFlds.GetFieldValue("Control_Test_Dates")
                               ' The history is seeded with the two test dates, so Delete has two
                               ' entries to work on.
                               fieldwork._cFlds.SetFieldValue(testDates, "Workpaper_History", "")
                               fieldwork.RunToolsOption("Workpaper_History", "Delete", testDates, 600, wp("KeyID").ToString)
                               history = fieldwork._cFlds.GetFieldValue("Workpaper_History")
                               editor.Close()
                           End Sub, "Audit_Fieldwork-Editor")
        fieldwork.AddEditRecord(wp("KeyID").ToString, False, False, False, "", "", True, True)
        Assert.Equal("3", sampleSize)
        Assert.Equal("1/31/2027" & vbCrLf & "2/28/2027", testDates)
        ' The history's Delete takes its first entry only.
        Assert.Equal("2/28/2027", history)
        ' A library description that the workpaper's description already holds leaves the rest of it.
        Assert.Equal("Reconcile payroll monthly. Check approvals.", description)
    End Sub

    ''' <summary>
    ''' Checks that a finding and an image added from a workpaper store that workpaper's key and ID,
    ''' and its audit's key.
    ''' </summary>
    <Fact>
    Public Sub FindingAndImageAddedFromAWorkpaperCarryItsKeys()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim wp As DataRow = SaveWorkpaper(audit, "Payroll controls")
        Dim wpName As String = wp("Audit_Fieldwork_ID").ToString
        ' The editor handler presses Save, so the finding is stored and can be read back by its
        ' workpaper key.
        WhenShown(Of Form)(Sub(editor) CType(editor.Controls.Find("btnSave", True)(0), Button).PerformClick(), "Audit_Findings-Editor")
        gApp.AddFindingFromWorkpaper(wp("KeyID").ToString, wpName, "Workpaper", audit("KeyID").ToString, audit("Audit_Activity_ID").ToString)
        ' ReadDataRow is given the value and the field to match: here the workpaper key in
        ' Audit_Fieldwork_KeyID.
        Dim finding As DataRow = gBase.ReadDataRow(gApp._tblAuditFindings, "", wp("KeyID").ToString, "Audit_Fieldwork_KeyID")
        Assert.NotNull(finding)
        Assert.Equal(audit("KeyID"), finding("Audit_Activity_KeyID"))
        Assert.Equal(wpName, finding("Audit_Fieldwork_ID"))

        Dim images As objTbl = TableObject(gApp._tblAuditImages)
        WhenShown(Of Form)(Sub(editor)
                               ' A subject is filled in before saving; the image is then read back
                               ' by the workpaper key.
                               images._cFlds.SetFieldValue("Cash count photo", "Image_Subject", "")
                               CType(editor.Controls.Find("btnSave", True)(0), Button).PerformClick()
                           End Sub, "Audit_Images-Editor")
        gApp.AddImageFromWorkpaper(wp("KeyID").ToString, wpName, "Workpaper", audit("KeyID").ToString, audit("Audit_Activity_ID").ToString)
        Dim image As DataRow = gBase.ReadDataRow(gApp._tblAuditImages, "", wp("KeyID").ToString, "Audit_Fieldwork_KeyID")
        Assert.NotNull(image)
        Assert.Equal(audit("KeyID"), image("Audit_Activity_KeyID"))
        Assert.Equal("Workpaper", image("Workpaper_Type"))
    End Sub

    ''' <summary>
    ''' Seeds a user with an email address and one standard issue. The findings editor must then
    ''' copy the responsible person's email, record the approval level in the history, and fill the
    ''' subject and recommendation from the issue.
    ''' </summary>
    <Fact>
    Public Sub FindingFillsTheEmailTheHistoryAndTheStandardIssueTemplate()
        NewDatabase()
        Dim users As objTbl = TableObject(gApp._tblUserLibrary)
        Dim user As DataRow = users.CreateNewRecord(True, False)
        user("User_Name") = "Grace Hopper"
        user("User_Email_Address") = "grace@example.org"
        Assert.Equal(1, users.SaveDataRow(user, True, False, True))
        Dim issues As objTbl = TableObject(gApp._tblStandardLibIssue)
        Dim issue As DataRow = issues.CreateNewRecord(True, False)
        For Each pair As String In "Finding_Group=Payroll|Finding_Category=Approval|Finding_Type=Control gap|Finding_Subject=Unapproved overtime|Finding_Recommendation=Approve overtime in advance".Split("|"c)
            issue(pair.Split("="c)(0)) = pair.Split("="c)(1)
        Next
        Assert.Equal(1, issues.SaveDataRow(issue, True, False, True))
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        Dim findings As objTbl = TableObject(gApp._tblAuditFindings)
        Dim values As New Dictionary(Of String, String)
        WhenShown(Of Form)(Sub(editor)
                               Dim key As String = findings._cFlds.GetFieldValue("KeyID")
                               findings._cFlds.SetFieldValue("Grace Hopper", "Person_Responsible", "")
                               ' Running the option for the responsible person is what is expected
                               ' to look up that user's email.
                               findings.RunToolsOption("Person_Responsible", "", "Grace Hopper", 200, key)
                               findings._cFlds.SetFieldValue("Grace Hopper", "Finding_Reviewer", "")
                               ' The reviewer set just above is expected at the end of the history
                               ' entry, after a colon and two spaces, with the level in brackets.
                               findings.RunToolsOption("Finding_Approval_Level", "", "Level 1", 200, key)
                               WhenShown(Of Form)(Sub(list)
                                                      ' Index 0 picks the only issue in the library.
                                                      list.Controls.OfType(Of ListBox).Single.SelectedIndex = 0
                                                      CType(list.AcceptButton, Button).PerformClick()
                                                  End Sub, "Select from the Standard Issue Library")
                               findings.RunToolsOption("Finding_Group", "", "", 600, key)
                               For Each fld As String In {"Person_Responsible_Email", "Finding_History", "Finding_Subject", "Finding_Recommendation"}
                                   values(fld) = findings._cFlds.GetFieldValue(fld)
                               Next
                               editor.Close()
                           End Sub, "Audit_Findings-Editor")
        findings.AddEditRecord("", True, False, False, audit("KeyID").ToString, "", True, True)
        Assert.Equal("grace@example.org", values("Person_Responsible_Email"))
        Assert.EndsWith(":  Grace Hopper (Level 1)", values("Finding_History"))
        Assert.Equal("Unapproved overtime", values("Finding_Subject"))
        Assert.Equal("Approve overtime in advance", values("Finding_Recommendation"))
    End Sub

    ''' <summary>
    ''' Stores a file as an attachment and detaches it again, expecting the same bytes and the same
    ''' name.
    ''' </summary>
    <Fact>
    Public Sub AttachmentIsStoredZippedAndComesBackUnchanged()
        NewDatabase()
        Dim source As String = IO.Path.Combine(ConfigHome, "evidence.txt")
        ' The array's upper bound is 50000, so the file holds 50001 bytes. The fixed seed gives
        ' the same content on every run.
        Dim content(50000) As Byte
        Dim rnd As New Random(7)
        rnd.NextBytes(content)
        IO.File.WriteAllBytes(source, content)
        Dim attachKey As String = gBase.AddAttachmentFromSourceTable(source, "evidence.txt", "REC1", gApp._tblAuditImages, gApp._tblAuditImages & " Documents", "", "", "")
        Assert.NotEqual("", attachKey)
        Dim stored As DataRow = gBase.ReadDataRow(gBase._tblSysAttach, attachKey, "", "")
        ' File_Size is expected to hold the original length, not the size of the stored form.
        Assert.Equal(content.Length, CInt(stored("File_Size")))
        Dim restored As String = gBase.DetachAttachmentFromDataRow(stored, False, True, True, "", False)
        Assert.Equal("evidence.txt", IO.Path.GetFileName(restored))
        ' Byte-for-byte equality shows the stored form is restored exactly.
        Assert.Equal(content, IO.File.ReadAllBytes(restored))
    End Sub

    ''' <summary>
    ''' Double-clicks the library item (a document node of the tree) as the user does.
    ''' </summary>
    Private Shared Sub ChooseLibraryItem(tree As ctrlTreeview, itemText As String)
        ' Document nodes sit two levels under the root: root, then categories, then documents. The
        ' first whose trimmed text starts with the item text is taken; First throws when none
        ' matches, which fails the test.
        Dim node As TreeNode = tree.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(category) category.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text.Trim.StartsWith(itemText))
        tree.TreeView1.SelectedNode = node
        ' The protected handler is invoked through reflection because TreeView gives no public way
        ' to raise a double-click. A left button with a click count of two matches a user's
        ' double-click.
        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(tree.TreeView1, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0)})
    End Sub

    ''' <summary>
    ''' Seeds a process, two risks and a control in the libraries. It picks one of each in the
    ''' library picker and checks the three fieldwork rows added to the audit.
    ''' </summary>
    <Fact>
    Public Sub LibraryPickerAddsAProcessItsRiskAndControlsToTheAudit()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/10/2027#, #2/10/2027#)
        For Each item As String() In {New String() {gApp._tblLibProcess, "Process_Subject=Payroll|Process_SubProcess=Payments"},
                                      New String() {gApp._tblLibRisk, "Risk_Group=Fraud|Risk_Category=Payments|Risk_Subject=Ghost employees"},
                                      New String() {gApp._tblLibControl, "Control_Group=Review|Control_Category=Payments|Control_Subject=Payroll reconciliation"},
                                      New String() {gApp._tblLibRisk, "Risk_Group=Bribery|Risk_Category=Payments|Risk_Subject=Kickbacks"}}
            Dim library As objTbl = TableObject(item(0))
            Dim libRow As DataRow = library.CreateNewRecord(True, False)
            For Each pair As String In item(1).Split("|"c)
                libRow(pair.Split("="c)(0)) = pair.Split("="c)(1)
            Next
            Assert.Equal(1, library.SaveDataRow(libRow, True, False, True))
        Next
        ' Blanks the second risk's group directly in the database, expecting one row affected. The
        ' picker is still expected below to list that risk under its full label.
        Assert.Equal(1, gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Library_Risk SET Risk_Group = NULL WHERE Risk_Subject = 'Kickbacks'", False, False))
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        ' The setting is restored in Finally so other tests run with it off.
        gApp.ProcessAuditEnabled = True
        Try
            gBase.OpenNextPage(gApp._tblAuditFieldwork, "", True, "")
            ' Filtering the page to the audit gives Add Document an audit to add under.
            fieldwork.ReloadWorksheetByFilter("Audit_Activity_KeyID = '" & audit("KeyID").ToString & "'", audit("KeyID").ToString, False, "")
            WhenShown(Of Form)(Sub(list)
                                   list.Controls.OfType(Of ListBox).Single.SelectedItem = "NEW Process"
                                   CType(list.AcceptButton, Button).PerformClick()
                               End Sub, "Choose the Document Type To Add")
            ' The list handler above picks the process type. The picker this leads to is left
            ' open, so it is found among the open forms and must be the only one.
            fieldwork.RunToolsOption("", "Add Document", "", 750, "")
            Dim picker As dlgLibrary = Application.OpenForms.OfType(Of dlgLibrary).Single
            ' The picker's trees are used in order: processes, then risks, then controls.
            Dim trees As List(Of ctrlTreeview) = picker.Controls(0).Controls.OfType(Of ctrlTreeview).ToList
            Assert.Contains(trees(1).TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(category) category.Nodes.Cast(Of TreeNode)), Function(n) n.Text.Trim.StartsWith("Bribery: Payments - Kickbacks"))
            ChooseLibraryItem(trees(0), "Payroll - Payments")
            ChooseLibraryItem(trees(1), "Fraud: Payments - Ghost employees")
            ChooseLibraryItem(trees(2), "Review: Payments - Payroll reconciliation")
            ' btnAdd adds the chosen items; the picker and the page are then closed by hand.
            CType(picker.Controls.Find("btnAdd", True)(0), Button).PerformClick()
            picker.Close()
            fieldwork.CloseObject()
        Finally
            gApp.ProcessAuditEnabled = False
        End Try
        Dim added As DataTable = gBase.ReadTableData(gApp._tblAuditFieldwork, False, 0, "Audit_Activity_KeyID = '" & audit("KeyID").ToString & "'", "Workpaper_SubSection ASC", False, False)
        ' Sorted by Workpaper_SubSection, the rows are expected as process, risk, control. The
        ' second risk was not chosen and adds no row.
        Assert.Equal({"Process", "Risk", "Control"}, added.Rows.Cast(Of DataRow).Select(Function(r) r("Workpaper_Type").ToString))
        Assert.Equal({"Payroll", "Ghost employees", "Payroll reconciliation"}, added.Rows.Cast(Of DataRow).Select(Function(r) r("Fieldwork_Subject").ToString))
    End Sub

    ''' <summary>
    ''' Zips a folder holding a file and a subfolder, unzips it elsewhere and checks both files'
    ''' contents, so the subfolder path must survive the round trip. No database is needed.
    ''' </summary>
    <Fact>
    Public Sub FolderZippedAndUnzippedKeepsItsFiles()
        ' A fresh GUID in the name keeps each run away from folders left by an earlier run.
        Dim source As String = IO.Path.Combine(ConfigHome, "Evidence-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(source, "Cash"))
        IO.File.WriteAllText(IO.Path.Combine(source, "memo.txt"), "memo")
        IO.File.WriteAllText(IO.Path.Combine(source, "Cash", "count.txt"), "count")
        Dim zipFile As String = source & ".zip"
        Assert.True(gFileZip.CompressFolder(source, zipFile))
        Dim target As String = source & "-restored"
        Assert.True(gFileZip.UncompressFolder(zipFile, target))
        Assert.Equal("memo", IO.File.ReadAllText(IO.Path.Combine(target, "memo.txt")))
        Assert.Equal("count", IO.File.ReadAllText(IO.Path.Combine(target, "Cash", "count.txt")))
    End Sub

    ''' <summary>
    ''' Generates quarterly test dates from a month-end start. It expects four dates three months
    ''' apart, each on the last day of its month.
    ''' </summary>
    <Fact>
    Public Sub TestDatesListedFromTheControlFrequency()
        Dim dates As ArrayList = Nothing
        ' Accepts the date dialog when it is shown, so generation does not wait for a user.
        WhenShown(Of dlgAddDates)(Sub(dlg) CType(dlg.AcceptButton, Button).PerformClick())
        Using dlg As New dlgAddDates
            Assert.True(dlg.GenerateDateList(dates, "Quarterly", "1/31/2027"))
        End Using
        ' Compared as short date strings because the list holds strings. A step from a 31st into a
        ' 30-day month lands on the 30th, and the next step lands on the 31st again.
        Assert.Equal({#1/31/2027#, #4/30/2027#, #7/31/2027#, #10/31/2027#}.Select(Function(d) d.ToShortDateString), dates.Cast(Of String))
    End Sub

End Class
