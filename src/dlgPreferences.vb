''' <summary>
''' The "Backup Options / User Preferences" dialog: the form colour, the tables opened as
''' worksheets, whether print selections are remembered, and the backups made when the program
''' closes (to a folder and to a second, cloud-synced folder).
''' </summary>
Friend Class dlgPreferences
    Inherits baseDlg

    ''' <summary>
    ''' Only opens the colour picker; the chosen colour is held in the panel beside it.
    ''' </summary>
    Private ReadOnly _btnColor As New Button With {.Name = "btnColor", .Text = "Form Colour...", .Location = New Point(16, 16), .Size = New Size(130, 26), .BackColor = Color.WhiteSmoke}
    ''' <summary>
    ''' This panel's BackColor is the working value of the form colour, loaded from the saved
    ''' preference, changed by PickColor and saved only on OK.
    ''' </summary>
    Private ReadOnly _pnlColor As New Panel With {.Location = New Point(156, 18), .Size = New Size(60, 22), .BorderStyle = BorderStyle.FixedSingle}
    Private ReadOnly _chkPrintSelections As New CheckBox With {.Name = "chkPrintSelections", .Text = "Remember print selections", .Location = New Point(240, 20), .AutoSize = True, .BackColor = Color.Transparent}
    ''' <summary>
    ''' Holds one entry per custom table, checked when the table is listed in the saved worksheet
    ''' preference.
    ''' </summary>
    Private ReadOnly _lstWorksheets As New CheckedListBox With {.Name = "lstWorksheets", .Location = New Point(16, 72), .Size = New Size(460, 130), .CheckOnClick = True, .MultiColumn = True, .ColumnWidth = 220}
    Private ReadOnly _chkBackupFolder As New CheckBox With {.Name = "chkBackupFolder", .Text = "Back up the database to this folder when the program closes:", .Location = New Point(16, 220), .AutoSize = True, .BackColor = Color.Transparent}
    Private ReadOnly _txtBackupFolder As New TextBox With {.Name = "txtBackupFolder", .Location = New Point(16, 244), .Size = New Size(380, 22)}
    Private ReadOnly _chkBackupCloud As New CheckBox With {.Name = "chkBackupCloud", .Text = "Also back up to this cloud (synced) folder when the program closes:", .Location = New Point(16, 280), .AutoSize = True, .BackColor = Color.Transparent}
    Private ReadOnly _txtBackupCloud As New TextBox With {.Name = "txtBackupCloud", .Location = New Point(16, 304), .Size = New Size(380, 22)}
    Private ReadOnly _btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(300, 346), .Size = New Size(84, 28), .DialogResult = DialogResult.OK, .BackColor = Color.WhiteSmoke}
    Private ReadOnly _btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(392, 346), .Size = New Size(84, 28), .DialogResult = DialogResult.Cancel, .BackColor = Color.WhiteSmoke}

    Friend Sub New()
        MyBase.New()
        Me.Name = "dlgPreferences"
        Me.Text = "Backup Options / User Preferences"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(494, 388)
        ' Each Browse button carries its target text box in Tag, so both buttons can share
        ' BrowseFolder.
        Dim btnBrowseFolder As New Button With {.Text = "Browse...", .Location = New Point(402, 243), .Size = New Size(74, 24), .BackColor = Color.WhiteSmoke, .Tag = _txtBackupFolder}
        Dim btnBrowseCloud As New Button With {.Text = "Browse...", .Location = New Point(402, 303), .Size = New Size(74, 24), .BackColor = Color.WhiteSmoke, .Tag = _txtBackupCloud}
        Dim lblWorksheets As New Label With {.Text = "Tables opened as worksheets:", .Location = New Point(16, 52), .AutoSize = True, .BackColor = Color.Transparent}
        Me.Controls.AddRange({_btnColor, _pnlColor, _chkPrintSelections, lblWorksheets, _lstWorksheets, _chkBackupFolder, _txtBackupFolder, btnBrowseFolder,
                              _chkBackupCloud, _txtBackupCloud, btnBrowseCloud, _btnOK, _btnCancel})
        Me.AcceptButton = _btnOK
        Me.CancelButton = _btnCancel
        AddHandler _btnColor.Click, AddressOf PickColor
        AddHandler btnBrowseFolder.Click, AddressOf BrowseFolder
        AddHandler btnBrowseCloud.Click, AddressOf BrowseFolder
    End Sub

    ''' <summary>
    ''' Shows the saved preferences; OK saves them and the main window applies them.
    ''' </summary>
    Friend Function ShowPreferences() As Boolean
        Try
            _pnlColor.BackColor = gPrefs.PrefFormBackColor
            _chkPrintSelections.Checked = gPrefs.PrefPrintSelections
            ' Wrapping the saved list in "|" makes the match whole-name only: with "Tasks|Notes"
            ' saved, "|Tasks|Notes|" contains "|Tasks|" but not "|Task|", so a table named Task
            ' stays unchecked.
            Dim worksheets As String = "|" & gPrefs.PrefOpenAsWorksheets & "|"
            For Each tableName As String In gApp.TABLES_CUSTOM.Split("|"c)
                _lstWorksheets.Items.Add(tableName, worksheets.Contains("|" & tableName & "|"))
            Next
            ' Only the text "1" turns a backup on; any other stored value leaves the box
            ' unchecked.
            _chkBackupFolder.Checked = gPrefs.UserPrefRead("Backup", "BackupFolderOnClose", False) = "1"
            _txtBackupFolder.Text = gPrefs.UserPrefRead("Backup", "BackupFolder", False)
            _chkBackupCloud.Checked = gPrefs.UserPrefRead("Backup", "BackupCloudOnClose", False) = "1"
            _txtBackupCloud.Text = gPrefs.UserPrefRead("Backup", "BackupCloudFolder", False)
            gForms.LocateMe(Me, False, "", False, True)
            ' Cancel returns False before anything is written, so no preference changes.
            If Me.ShowDialog() <> DialogResult.OK Then Return False
            ' The window position is saved only after OK.
            gForms.LocateMeSave(Me, "")
            ' The colour is stored as its ARGB integer in text, so opaque white is saved as "-1".
            gPrefs.UserPrefSave("General", "FormBackColor", _pnlColor.BackColor.ToArgb.ToString, False)
            gPrefs.PrefPrintSelections = _chkPrintSelections.Checked
            Dim checkedTables As New List(Of String)
            ' Checked names come back in list order and are joined with "|", the same form that is
            ' read back and split at the start of this method.
            For Each tableName As String In _lstWorksheets.CheckedItems
                checkedTables.Add(tableName)
            Next
            gPrefs.UserPrefSave("General", "OpenAsWorksheets", String.Join("|", checkedTables), False)
            ' The backup flag is saved as "1" only when the box is checked and the path is not
            ' blank; checked with a path of only spaces saves "0" and an empty folder.
            gPrefs.UserPrefSave("Backup", "BackupFolderOnClose", If(_chkBackupFolder.Checked AndAlso _txtBackupFolder.Text.Trim.Length > 0, "1", "0"), False)
            gPrefs.UserPrefSave("Backup", "BackupFolder", _txtBackupFolder.Text.Trim, False)
            gPrefs.UserPrefSave("Backup", "BackupCloudOnClose", If(_chkBackupCloud.Checked AndAlso _txtBackupCloud.Text.Trim.Length > 0, "1", "0"), False)
            gPrefs.UserPrefSave("Backup", "BackupCloudFolder", _txtBackupCloud.Text.Trim, False)
            ' Main windows are gathered first and told afterwards, so a form opened or closed
            ' during PreferencesUpdated cannot alter OpenForms while it is being looped.
            Dim mainForms As New List(Of baseMain)
            For Each openForm As Form In My.Application.OpenForms
                If TypeOf openForm Is baseMain Then mainForms.Add(CType(openForm, baseMain))
            Next
            For Each mainForm As baseMain In mainForms
                mainForm.PreferencesUpdated()
            Next
            Return True
        Catch ex As Exception
            ' An error after some settings were already saved still returns False; the earlier
            ' saves stay in place.
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    Private Sub PickColor(sender As Object, e As EventArgs)
        Try
            ' The picker opens on the panel's current colour, and cancelling leaves that colour
            ' unchanged.
            Using dlg As New ColorDialog With {.Color = _pnlColor.BackColor, .FullOpen = True}
                If dlg.ShowDialog(Me) = DialogResult.OK Then _pnlColor.BackColor = dlg.Color
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' A "Browse..." button picks the folder of the text box in its Tag.
    ''' </summary>
    Private Sub BrowseFolder(sender As Object, e As EventArgs)
        Try
            ' The sender must be a Button whose Tag is a TextBox, otherwise the cast throws and
            ' the error is logged.
            Dim txt As TextBox = CType(CType(sender, Button).Tag, TextBox)
            ' The browser starts at the folder already typed, and the text box is changed only
            ' when the user confirms a folder.
            Using dlg As New FolderBrowserDialog With {.SelectedPath = txt.Text, .ShowNewFolderButton = True}
                If dlg.ShowDialog(Me) = DialogResult.OK Then txt.Text = dlg.SelectedPath
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
