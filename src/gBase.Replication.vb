''' <summary>
''' The report settings (company name, address and footer the reports print) and the replication
''' of the current database into another SQLite database file.
''' </summary>
Partial Module gBase

    Friend Const SETTING_REPORT_COMPANY As String = "Report: Company Name"
    Friend Const SETTING_REPORT_ADDRESS As String = "Report: Company Address"
    Friend Const SETTING_REPORT_FOOTER As String = "Report: Footer"

    ''' <summary>
    ''' Edits the company name, address line and footer the reports print, kept as system settings.
    ''' </summary>
    Friend Sub ShowCustomReportSettings()
        Try
            Dim settingNames() As String = {SETTING_REPORT_COMPANY, SETTING_REPORT_ADDRESS, SETTING_REPORT_FOOTER}
            Dim captions() As String = {"Company Name:", "Company Address:", "Report Footer:"}
            Using dlg As New Form With {.Text = "Report Settings", .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen,
                    .ClientSize = New Size(460, 160), .MaximizeBox = False, .MinimizeBox = False, .ShowInTaskbar = False, .Font = New Font("Arial", 9.0!)}
                Dim txtValues As New List(Of TextBox)
                For i As Integer = 0 To settingNames.GetUpperBound(0)
                    Dim txt As New TextBox With {.Name = "txt" & i.ToString, .Location = New Point(130, 14 + i * 32), .Width = 316, .Text = ReadSystemSetting(settingNames(i), False, False)}
                    dlg.Controls.AddRange({New Label With {.Text = captions(i), .Location = New Point(10, 17 + i * 32), .AutoSize = True}, txt})
                    txtValues.Add(txt)
                Next
                Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(290, 120), .DialogResult = DialogResult.OK}
                Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(371, 120), .DialogResult = DialogResult.Cancel}
                dlg.Controls.AddRange({btnOK, btnCancel})
                dlg.AcceptButton = btnOK
                dlg.CancelButton = btnCancel
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                For i As Integer = 0 To settingNames.GetUpperBound(0)
                    SaveSystemSetting(settingNames(i), txtValues(i).Text.Trim, True, "", False)
                Next
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replication: copies every table of the current database into a SQLite database file the
    ''' user picks (a new one or an existing one), then says how many rows were copied.
    ''' </summary>
    Friend Sub OpenReplicationDialog()
        Try
            Dim dbPath As String = gDialogs.ShowSaveDialog("Replicate the Database into", ".db", gPrefs.PrefsFolder, "", False, "SQLite database (*.db;*.sqlite)|*.db;*.sqlite|All files|*.*")
            If dbPath.Length = 0 Then Exit Sub
            If Not IO.File.Exists(dbPath) AndAlso Not gDataSQLite.CreateDatabase(dbPath) Then Exit Sub
            Dim rowsCopied As Integer = ReplicateDatabase(mData.CreateSQLiteConnectionString(dbPath))
            MessageBox.Show(rowsCopied.ToString & " rows were copied into" & vbCrLf & dbPath, "Replication", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Creates each table of the program in the target database from its design and copies the
    ''' rows of the source database (the current one when none is given) into it (a row whose key
    ''' is there already is updated; a system row whose name is there already under another key,
    ''' such as a default report every database makes, is left out); returns the number of rows
    ''' copied.
    ''' </summary>
    Friend Function ReplicateDatabase(targetConn As String, Optional sourceConn As String = "") As Integer
        Dim rowsCopied As Integer = 0
        Try
            If sourceConn.Length = 0 Then sourceConn = mData.CurrentConnectionString
            For Each tableName As String In gApp.AppAllTables(True).Split("|"c)
                Dim wasInit As Boolean = False
                Dim tblObj As objTbl = ReferenceToTableObject(wasInit, tableName)
                If tblObj Is Nothing Then Continue For
                Dim fldsUpdated As Boolean = False
                If Not gData.ValidateTable(fldsUpdated, targetConn, tblObj._tableName, tblObj._fldNames, tblObj._fldTypes, tblObj._fldLengths, True, False) Then Continue For
                Dim nameFld As String = If(TypeOf tblObj Is objSystemTable, tblObj._dupCheckFld, "")
                Dim sourceRows As DataTable = gData.ReadDataTable(sourceConn, "SELECT * FROM " & tblObj._tableName, "", tblObj._tableName, "", "", "", "", "", 0, False)
                Dim targetKeys As DataTable = gData.ReadDataTable(targetConn, "SELECT " & tblObj._keyFld & If(nameFld.Length > 0, ", " & nameFld, "") & " FROM " & tblObj._tableName, "", tblObj._tableName, "", "", "", "", "", 0, False)
                If sourceRows Is Nothing OrElse targetKeys Is Nothing Then Continue For
                Dim existingKeys As New HashSet(Of String)
                Dim existingNames As New HashSet(Of String)
                For Each targetRow As DataRow In targetKeys.Rows
                    existingKeys.Add(targetRow(0).ToString)
                    If nameFld.Length > 0 Then existingNames.Add(targetRow(1).ToString)
                Next
                For Each dRow As DataRow In sourceRows.Rows
                    Dim isNew As Boolean = Not existingKeys.Contains(dRow(tblObj._keyFld).ToString)
                    If isNew AndAlso nameFld.Length > 0 AndAlso existingNames.Contains(dRow(nameFld).ToString) Then Continue For
                    If gData.SaveDataRow(dRow, targetConn, tblObj._tableName, tblObj._fldNames, tblObj._fldTypes, isNew, False) > 0 Then rowsCopied += 1
                Next
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return rowsCopied
    End Function

End Module
