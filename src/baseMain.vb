' Base main window for the application; derived forms override its empty hooks such as OpenPage,
' FloatForm and ShowLoginName. On load it checks the .NET version and closes the form if that
' fails. Otherwise it applies window settings, reads the float and worksheet preferences and calls
' OpenPage. With a single monitor, it also moves the window onto the primary screen.
' SetBaseSecurity, OpenDBFromList and OpenOrCreateDatabase set _isLoggedIn, which
' CheckForAutoBackup reads, so the backup flags can only turn on after a login check. The three
' FormMouse handlers must be wired by the caller to drag the window.
Imports System.ComponentModel

Friend Class baseMain

    Friend _isloaded As Boolean = False
    Friend _isLoggedIn As Boolean = False
    Friend _userIsAdmin As Boolean = True
    Friend _curDatabase As String = ""
    Friend _floatDlg As Boolean = False
    Friend _sectionKey As String = "General"
    Friend _openWksheets As String = ""
    Friend _backupToFolder As Boolean = False
    Friend _backupToCloud As Boolean = False

    Private _blnMoving As Boolean = False
    Private _mouseX As Integer
    Private _mouseY As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub baseMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing step is skipped and loading carries on with the next line.
        On Error Resume Next

        If gBase.ValidateDotNetVersion Then
            Me.DoubleBuffered = True
            Me.ShowIcon = True
            Me.ShowInTaskbar = True
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.StartPosition = FormStartPosition.Manual
            Me.Text = ""
            Dim isFloat As String = gPrefs.UserPrefRead(_sectionKey, "FloatList", False)
            ' Only the exact string "1" turns floating on; a missing or different value leaves it
            ' off.
            _floatDlg = isFloat = "1"
            FloatForm(_floatDlg)
            _openWksheets = gPrefs.PrefOpenAsWorksheets
            ' Pipes on both ends let OpenTableAsWorksheet match whole names only: "Orders|Items"
            ' becomes "|Orders|Items|", so "Item" finds no "|Item|".
            If _openWksheets.Length > 0 Then _openWksheets = "|" & _openWksheets & "|"
            OpenPage()
            ' With more than one screen the saved position is left alone.
            If Screen.AllScreens.Count = 1 Then
                If gForms.AmIOnThePrimaryScreen(Me) = False Then
                    Dim rect As Rectangle = New Rectangle
                    gForms.MoveToPrimaryScreen(rect, Me)
                End If
            End If
        Else
            Me.Close()
        End If

    End Sub

    Friend Sub OpenTablePage(ByVal tableName As String, Optional alwaysShowWorksheet As Boolean = False)
        On Error Resume Next
        gBase.OpenNextPage(tableName, "", alwaysShowWorksheet, "")
    End Sub

    Friend Function OpenTableAsWorksheet(ByVal tableName As String) As Boolean
        ' An empty list stays "", which never contains a pipe-wrapped name, so every table returns
        ' False.
        Return _openWksheets.Contains("|" & tableName & "|")
    End Function

    Friend Sub SetBaseSecurity(ByVal buttonNames As String)
        Dim baseFound As Boolean = False
        Dim securityOn As Boolean = gBase.SecurityEnabled
        Dim multiApp As Boolean = gBase.IsMultiSourceApplication
        Dim strName() As String = Nothing
        Try
            _userIsAdmin = gBase.UserIsAdmin()
            _isLoggedIn = gBase.UserIsLoggedIn()
            ' In a multi-source application every user is treated as admin regardless of
            ' UserIsAdmin.
            If multiApp = True Then _userIsAdmin = True
            'check for domain login if not found set it to the current domain user
            If Not buttonNames.Length = 0 Then
                strName = buttonNames.Split("|"c)
                ' Only the form's direct child controls are scanned; buttons inside panels or
                ' other containers are not reached.
                For Each ctrl As Control In Me.Controls
                    If ctrl.Name.StartsWith("btn") Then
                        ctrl.Cursor = Cursors.Hand
                        ' Listed names, matched exactly and case-sensitively, are always enabled;
                        ' every other "btn" control is enabled only while a user is logged in.
                        If strName.Contains(ctrl.Name) Then
                            ctrl.Enabled = True
                        Else
                            ctrl.Enabled = _isLoggedIn
                        End If
                    End If
                Next
            End If
            Dim uName As String = gBase.UserName
            If uName.Length = 0 Then
                uName = gUtils.CurrentUserDomainLoginName
                If uName.Contains("\") Then uName = uName.Substring(uName.IndexOf("\") + 1)
            End If
            ShowLoginName(uName)
            CheckForAutoBackup()

        Catch ex As Exception
            gLogs.WriteErrorLog("SetBaseSecurity Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            strName = Nothing
        End Try
    End Sub

    Private Sub baseMain_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        On Error Resume Next
        ' The window position is saved before the application shuts down.
        gForms.LocateMeSave(Me, "")
        gBase.ApplicationClose()
    End Sub

    Friend Sub FormMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _blnMoving = True
            _mouseX = e.X
            _mouseY = e.Y
        End If
    End Sub


    Friend Sub FormMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _blnMoving = False
        End If
    End Sub


    Friend Sub FormMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If _blnMoving Then
            Dim pt As New Point
            ' The form moves by the same distance the pointer moved since the button went down.
            ' For example, pressing at X 10 and moving to X 25 shifts the form 15 pixels right.
            pt.X = Me.Location.X + (e.X - _mouseX)
            pt.Y = Me.Location.Y + (e.Y - _mouseY)
            Me.Location = pt
        End If
    End Sub

    ' ***************************************
    ' * Override where needed in subclasses *
    ' ***************************************

    Friend Overridable Sub OpenPage()
    End Sub

    Friend Overridable Sub SetSecurity()
    End Sub

    Friend Overridable Sub FloatForm(ByVal floatMe As Boolean)
    End Sub

    Friend Overridable Sub ShowLoginName(ByVal loginName As String)
    End Sub

    Friend Overridable Sub ImportFromPreviousVersion()
    End Sub

    Friend Overridable Sub OpenCustomSettings()
    End Sub

    Friend Sub OpenDBFromList()
        Try
            ' The page is rebuilt only when a database was actually opened.
            If mData.OpenDatabaseFromList() Then
                _curDatabase = mData.CurrentDatabase
                _isLoggedIn = gBase.UserIsLoggedIn
                OpenPage()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub OpenOrCreateDatabase(ByVal isNewDatabase As Boolean)
        ' This call sits outside the Try, so its exceptions go to the caller instead of the log.
        Dim curDatabase As String = gBase.CreateOrOpenDatabase(isNewDatabase, True)
        Try
            ' An empty result leaves the current database and login state unchanged.
            If curDatabase.Length > 0 Then
                _curDatabase = curDatabase
                _isLoggedIn = gBase.UserIsLoggedIn
                OpenPage()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub MoveWindowsHome()
        Dim rect As New Rectangle
        ' Every open form, this one included, is moved to the primary screen.
        For Each myForm As Form In My.Application.OpenForms
            gForms.MoveToPrimaryScreen(rect, myForm)
        Next
    End Sub

    Friend Sub PreferencesUpdated()
        On Error Resume Next
        ' The worksheet list is rebuilt the same way as on load, so the pipe-wrapped format stays
        ' consistent.
        _openWksheets = gPrefs.PrefOpenAsWorksheets
        If _openWksheets.Length > 0 Then _openWksheets = "|" & _openWksheets & "|"
        CheckForAutoBackup()
        Me.BackColor = gPrefs.PrefFormBackColor
        Me.Refresh()
    End Sub

    Friend Sub CheckForAutoBackup()
        Dim reply As String = ""
        ' Both flags are reset first, so a logged-out user always ends with backups off.
        _backupToFolder = False
        _backupToCloud = False
        If _isLoggedIn = True Then
            reply = gPrefs.UserPrefRead("Backup", "BackupFolderOnClose", False)
            ' Only a stored "1" enables a backup; any other reply disables it.
            _backupToFolder = reply = "1"
            reply = gPrefs.UserPrefRead("Backup", "BackupCloudOnClose", False)
            _backupToCloud = reply = "1"
        End If
    End Sub
End Class
