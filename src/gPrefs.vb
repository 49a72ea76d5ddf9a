''' <summary>
''' User preferences: section/key/value text kept in UserPrefs.xml in the per-user program folder,
''' so they work before any database is open and persist across runs.
''' </summary>
Module gPrefs

    ''' <summary>
    ''' Loaded lazily by PrefsTable on first use, then shared by every read and save for the rest of
    ''' the run.
    ''' </summary>
    Private _prefs As DataTable = Nothing

    Friend ReadOnly Property PrefsFolder() As String
        Get
            Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), My.Application.Info.AssemblyName)
            ' Created on each access when it is missing, so the log and the preferences file can
            ' be written without checking first.
            If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
            Return folder
        End Get
    End Property

    Private ReadOnly Property PrefsTable() As DataTable
        Get
            If _prefs Is Nothing Then
                _prefs = New DataTable("UserPrefs")
                _prefs.Columns.Add("Section")
                _prefs.Columns.Add("PrefKey")
                _prefs.Columns.Add("PrefValue")
                ' The key on the Section and PrefKey pair lets Rows.Find look a value up by that
                ' pair and rejects a second row for the same pair.
                _prefs.PrimaryKey = {_prefs.Columns(0), _prefs.Columns(1)}
                Dim prefsFile As String = IO.Path.Combine(PrefsFolder, "UserPrefs.xml")
                Try
                    ' A missing file leaves the table empty. A read error is logged without
                    ' telling the user, and values that were not read come back as "".
                    If IO.File.Exists(prefsFile) Then _prefs.ReadXml(prefsFile)
                Catch ex As Exception
                    gLogs.WriteToLog(ex, False, "")
                End Try
            End If
            Return _prefs
        End Get
    End Property

    ''' <summary>
    ''' Returns "" when the value was never saved. The flag is accepted for the callers and ignored:
    ''' every preference is per user.
    ''' </summary>
    Friend Function UserPrefRead(ByVal section As String, ByVal key As String, Optional ByVal sharedPref As Boolean = False) As String
        Try
            Dim row As DataRow = PrefsTable.Rows.Find(New Object() {section, key})
            If row IsNot Nothing Then Return row("PrefValue").ToString
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return ""
    End Function

    Friend Sub UserPrefSave(ByVal section As String, ByVal key As String, ByVal value As String, Optional ByVal sharedPref As Boolean = False)
        Try
            Dim row As DataRow = PrefsTable.Rows.Find(New Object() {section, key})
            If row Is Nothing Then
                PrefsTable.Rows.Add(section, key, value)
            Else
                row("PrefValue") = value
            End If
            ' The whole table is rewritten on every save, together with its schema, so each change
            ' persists at once.
            PrefsTable.WriteXml(IO.Path.Combine(PrefsFolder, "UserPrefs.xml"), XmlWriteMode.WriteSchema)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Friend ReadOnly Property PrefFormBackColor() As Color
        Get
            Dim argb As String = UserPrefRead("General", "FormBackColor", False)
            ' The colour is stored as ARGB integer text, so "-1" gives opaque white. Missing or
            ' non-numeric text falls back to gApp's default colour.
            If argb.Length > 0 AndAlso IsNumeric(argb) Then Return Color.FromArgb(CInt(argb))
            Return gApp.AppDefaultBackcolor
        End Get
    End Property

    Friend ReadOnly Property PrefOpenAsWorksheets() As String
        Get
            Return UserPrefRead("General", "OpenAsWorksheets", False)
        End Get
    End Property

    Friend Property PrefPrintSelections() As Boolean
        Get
            ' Only "1" counts as True, so a value that was never saved reads as False.
            Return UserPrefRead("General", "PrintSelections", False) = "1"
        End Get
        Set(value As Boolean)
            UserPrefSave("General", "PrintSelections", If(value, "1", "0"), False)
        End Set
    End Property

    ''' <summary>
    ''' The "Backup Options / User Preferences" dialog (always modal; every caller passes True).
    ''' </summary>
    Friend Sub ShowPreferences(ByVal showModal As Boolean)
        ' showModal is ignored. Using disposes the dialog once ShowPreferences returns.
        Using dlg As New dlgPreferences
            dlg.ShowPreferences()
        End Using
    End Sub

End Module
