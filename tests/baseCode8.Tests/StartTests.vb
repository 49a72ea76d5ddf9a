''' <summary>
''' The start of the program: the main window, window placement, and the database opened at start.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' The main window's title starts with the custom app title, and it has one button per custom
    ''' table, named "btn" plus the table name.
    ''' </summary>
    <Fact>
    Public Sub MainWindowOpensWithItsTitleAndButtons()
        NewDatabase()
        Using main As New fMain
            main.Show()
            Application.DoEvents()
            Assert.StartsWith(gApp.AppTitleCustom, main.Text)
            For Each tableName As String In gApp.TABLES_CUSTOM.Split("|"c)
                Assert.True(main.Controls.ContainsKey("btn" & tableName), tableName)
            Next
            For Each buttonName As String In {"btnPlanner", "btnSetup", "btnPrint", "btnPreferences", "btnNewDatabase", "btnOpenDatabase"}
                ' The fixed buttons must be enabled while a database is open.
                Assert.True(main.Controls(buttonName).Enabled, buttonName)
            Next
            main.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Placement saved for a form is restored to another form of the same name.
    ''' </summary>
    <Fact>
    Public Sub WindowPlacementSavedOnCloseIsRestored()
        Dim first As Form = New Form With {.Name = "PlacementTest", .StartPosition = FormStartPosition.Manual, .FormBorderStyle = FormBorderStyle.Sizable}
        first.SetBounds(120, 90, 420, 330)
        ' Saved under the form's name in UserPrefs.xml.
        gForms.LocateMeSave(first, "")
        Assert.Contains("PlacementTest", IO.File.ReadAllText(IO.Path.Combine(gPrefs.PrefsFolder, "UserPrefs.xml")))
        Dim second As Form = New Form With {.Name = "PlacementTest", .StartPosition = FormStartPosition.Manual, .FormBorderStyle = FormBorderStyle.Sizable}
        gForms.LocateMe(second, False, "", False, False)
        ' The manual start position lets the restored bounds stand.
        Assert.Equal(New Rectangle(120, 90, 420, 330), second.Bounds)
    End Sub

    ''' <summary>
    ''' With no last connection, start creates a database holding every table; after another
    ''' database is made, start reopens that one instead.
    ''' </summary>
    <Fact>
    Public Sub StartCreatesTheDatabaseWithEveryTableAndReopensIt()
        gPrefs.UserPrefSave("DataSettings", "LastConnection", "", False)
        Assert.True(gBase.ApplicationStart())
        Dim dbPath As String = mData.CurrentDatabase
        Assert.True(IO.File.Exists(dbPath))
        For Each tableName As String In gApp.AppAllTables(True).Split("|"c)
            Assert.True(gData.TableExists(mData.CurrentConnectionString, tableName), tableName)
        Next
        Dim other As String = NewDatabase()
        ' Start now opens the last database used rather than making a new one.
        Assert.True(gBase.ApplicationStart())
        Assert.Equal(other, mData.CurrentDatabase)
    End Sub

End Class
