''' <summary>
''' Every test runs against its own per-user folder (preferences, log) and a new SQLite database
''' opened through the program's own gBase.OpenDatabase, which creates every table from its design.
''' Tests run one at a time: the program's state is shared.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestDatabase

    Private ReadOnly _configHome As String = MakeConfigHome()

    Private Function MakeConfigHome() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "baseCode8Tests-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", folder)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", folder)
        Return folder
    End Function

    ''' <summary>
    ''' Opens a new empty database as the program's current one; returns its file path.
    ''' </summary>
    Friend Function NewDatabase() As String
        Dim dbPath As String = IO.Path.Combine(_configHome, Guid.NewGuid.ToString("N") & ".db")
        Assert.True(gDataSQLite.CreateDatabase(dbPath))
        Assert.True(gBase.OpenDatabase(mData.CreateSQLiteConnectionString(dbPath)))
        Return dbPath
    End Function

    ''' <summary>
    ''' Runs the action on the program's next modal dialog of this type once it is shown (as the
    ''' user would click through it).
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(action As Action(Of T), Optional formTitle As String = Nothing)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim dlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso (formTitle Is Nothing OrElse f.Text = formTitle OrElse f.Name = formTitle))
                                   If dlg Is Nothing Then Exit Sub
                                   timer.Stop()
                                   action(dlg)
                               End Sub
        timer.Start()
    End Sub

    Friend Function TableObject(tableName As String) As objTbl
        Dim wasInit As Boolean = False
        Return gBase.ReferenceToTableObject(wasInit, tableName)
    End Function

    ''' <summary>
    ''' Saves an audit with the name and planned dates; returns its row.
    ''' </summary>
    Friend Function SaveAudit(auditName As String, plannedStart As Date, plannedEnd As Date) As DataRow
        Dim audits As objTbl = TableObject(gApp._tblAuditActivity)
        Dim audit As DataRow = audits.CreateNewRecord(True, False)
        audit("Audit_Name") = auditName
        audit("Planned_Start_Date") = plannedStart
        audit("Planned_End_Date") = plannedEnd
        Assert.Equal(1, audits.SaveDataRow(audit, True, False, True))
        Return audit
    End Function

    ''' <summary>
    ''' Saves a workpaper of the audit with the subject and task dates; returns its row.
    ''' </summary>
    Friend Function SaveWorkpaper(audit As DataRow, subject As String, Optional taskStart As Date = #1/12/2027#, Optional taskEnd As Date = #1/20/2027#) As DataRow
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        Dim wp As DataRow = fieldwork.CreateNewRecord(True, False)
        wp("Audit_Activity_KeyID") = audit("KeyID")
        wp("Audit_Activity_ID") = audit("Audit_Activity_ID")
        wp("Workpaper_Section") = "A"
        wp("Workpaper_SubSection") = 10000
        wp("Fieldwork_Subject") = subject
        wp("Task_Start_Date") = taskStart
        wp("Task_End_Date") = taskEnd
        For Each numberField As String In {"P_No", "R_No", "C_No", "WP_No"}
            wp(numberField) = 0
        Next
        Assert.Equal(1, fieldwork.SaveDataRow(wp, True, False, True))
        Return wp
    End Function

    ''' <summary>
    ''' Runs the print and returns the pages the printer stand-in (stubs/pdf-printer.sh) wrote to
    ''' ~/PDF, as images of 100 pixels an inch (one pixel a hundredth of an inch).
    ''' </summary>
    Friend Function PrintedPages(print As Action) As List(Of Bitmap)
        Dim pdfFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before As String() = IO.Directory.GetFiles(pdfFolder, "*.pdf")
        print()
        Dim imageRoot As String = IO.Path.Combine(_configHome, Guid.NewGuid.ToString("N"))
        For tries As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            Dim printed As String = IO.Directory.GetFiles(pdfFolder, "*.pdf").FirstOrDefault(Function(f) Not before.Contains(f))
            If printed Is Nothing Then Continue For
            Using pdftoppm As Process = Process.Start(New ProcessStartInfo("pdftoppm", "-r 100 -png """ & printed & """ """ & imageRoot & """") With {.UseShellExecute = False})
                pdftoppm.WaitForExit()
                If pdftoppm.ExitCode = 0 Then Exit For
            End Using
        Next
        Return IO.Directory.GetFiles(_configHome, IO.Path.GetFileName(imageRoot) & "-*.png").OrderBy(Function(f) f).Select(Function(f) New Bitmap(f)).ToList
    End Function

    ''' <summary>
    ''' The lines of text in an area of a page image: the runs of pixel rows that hold any ink.
    ''' </summary>
    Friend Function InkLines(page As Bitmap, area As Rectangle) As Integer
        Dim lines As Integer = 0
        Dim inLine As Boolean = False
        For y As Integer = Math.Max(area.Top, 0) To Math.Min(area.Bottom, page.Height) - 1
            Dim ink As Boolean = False
            For x As Integer = Math.Max(area.Left, 0) To Math.Min(area.Right, page.Width) - 1
                If page.GetPixel(x, y).GetBrightness < 0.94 Then
                    ink = True
                    Exit For
                End If
            Next
            If ink AndAlso Not inLine Then lines += 1
            inLine = ink
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Clicks a button of the page's toolbar as the user does.
    ''' </summary>
    Friend Sub ClickToolbar(sheet As ctrlSheet, caption As String)
        sheet.ToolStrip1.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = caption).PerformClick()
    End Sub

    Friend ReadOnly Property ConfigHome As String
        Get
            Return _configHome
        End Get
    End Property

End Module
