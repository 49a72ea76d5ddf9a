Imports System.Reflection

''' <summary>
''' The planner of the audits' fieldwork tasks, and its grid printed across pages.
''' </summary>
Public Class PlannerTests

    ''' <summary>
    ''' Sends a mouse event to the grid as the user's mouse would.
    ''' </summary>
    Private Shared Sub GridMouse(grid As DataGridView, handlerName As String, rowIdx As Integer, colIdx As Integer)
        ' Column comes before row in the event-args constructor, the reverse of this helper's
        ' parameters; the cell-local point (5, 5) and a single left-button press make it look like
        ' an ordinary click.
        Dim args As New DataGridViewCellMouseEventArgs(colIdx, rowIdx, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' The grid's OnCellMouse* methods are protected, so they are found by name with NonPublic
        ' binding and invoked; each raises the matching grid event, which runs the planner's own
        ' handlers as real mouse input would.
        GetType(DataGridView).GetMethod(handlerName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {args})
    End Sub

    ''' <summary>
    ''' Opens the planner from the main window's button; returns its control.
    ''' </summary>
    Private Shared Function OpenPlanner(main As fMain) As ctrlSched
        ' The main window is shown first so its button is visible and enabled; PerformClick does
        ' nothing on a button that cannot be selected.
        main.Show()
        CType(main.Controls("btnPlanner"), Button).PerformClick()
        ' Pumps pending messages so the schedule window opened by the click exists and is listed
        ' in OpenForms before it is looked up.
        Application.DoEvents()
        ' Single throws unless exactly one open form has this caption, so each test must close the
        ' planner it opened or the next lookup fails.
        Dim schedule As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Project Schedule")
        ' Only the form's direct children are searched, so the ctrlSched must sit directly on the
        ' schedule form.
        Return schedule.Controls.OfType(Of ctrlSched).Single
    End Function

    ''' <summary>
    ''' One audit with a single five-day workpaper: the grid should show a plan row and a task row,
    ''' and dragging the task's bar should move both its dates by the number of columns dragged.
    ''' </summary>
    <Fact>
    Public Sub PlannerShowsTheTasksAndSavesADraggedTask()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/4/2027#, #3/31/2027#)
        Dim task As DataRow = SaveWorkpaper(audit, "Walkthrough", #1/11/2027#, #1/15/2027#)
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)

        Using main As New fMain
            Dim planner As ctrlSched = OpenPlanner(main)
            Dim grid As DataGridView = planner.DataGridView1
            ' Row 0 is the audit's plan and row 1 its only task.
            Assert.Equal(2, grid.Rows.Count)
            Dim taskRow As DataGridViewRow = grid.Rows(1)
            ' Bar cells are the coloured ones: cells painted white and cells with no style colour
            ' (Color.Empty) both count as background.
            Dim barColumns As List(Of Integer) = Enumerable.Range(0, grid.Columns.Count).Where(Function(c) taskRow.Cells(c).Style.BackColor <> Color.White AndAlso taskRow.Cells(c).Style.BackColor <> Color.Empty).ToList
            ' One coloured cell for each of the task's five days.
            Assert.Equal(5, barColumns.Count)

            ' Pressing inside the bar (its third cell) and dragging three columns right moves the
            ' whole task: start and end each become three days later, so the length stays five
            ' days, as the asserts below check.
            Dim fromCol As Integer = barColumns(2)
            GridMouse(grid, "OnCellMouseDown", 1, fromCol)
            ' Moves are sent one column at a time, as a real drag crosses each cell, ending on the
            ' column where the button is released.
            For col As Integer = fromCol + 1 To fromCol + 3
                GridMouse(grid, "OnCellMouseMove", 1, col)
            Next
            GridMouse(grid, "OnCellMouseUp", 1, fromCol + 3)
            ' Save writes the moved dates to the database; only the stored dates are checked, not
            ' the grid.
            planner.btnSave.PerformClick()
            planner.ParentForm.Close()
            main.Close()
        End Using
        ' Read back only after both windows are closed, so the asserts test what was stored.
        Dim saved As DataRow = fieldwork.ReadDataRow(task("KeyID").ToString, "", "", False)
        Assert.Equal(#1/14/2027#, CDate(saved("Task_Start_Date")))
        Assert.Equal(#1/18/2027#, CDate(saved("Task_End_Date")))
        ' The save and close leave the fieldwork table object out of batch-editing mode.
        Assert.False(fieldwork._isBatchEditing)
    End Sub

    ''' <summary>
    ''' A drag that starts on the plan's first cell moves only its start edge, and tasks starting
    ''' before the new edge are pulled in; a drag from inside the bar moves the plan and its tasks
    ''' together.
    ''' </summary>
    <Fact>
    Public Sub DraggedPlanEdgePullsItsTasksInAndAMovedPlanShiftsThemOneStep()
        NewDatabase()
        Using main As New fMain
            ' The planner is first opened and closed once on another database, so the checks below
            ' run on a second opening of it, against a fresh database.
            OpenPlanner(main).ParentForm.Close()
            main.Close()
        End Using
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #1/4/2027#, #1/29/2027#)
        ' Both tasks begin on the plan's first day; one spans five days, the other twelve.
        Dim tasks As DataRow() = {SaveWorkpaper(audit, "Walkthrough", #1/4/2027#, #1/8/2027#), SaveWorkpaper(audit, "Testing", #1/4/2027#, #1/15/2027#)}
        Using main As New fMain
            Dim planner As ctrlSched = OpenPlanner(main)
            Dim grid As DataGridView = planner.DataGridView1
            ' Column where the plan's bar begins in row 0, found by its colour as in the first
            ' test.
            Dim firstBarColumn As Integer = Enumerable.Range(0, grid.Columns.Count).First(Function(c) grid.Rows(0).Cells(c).Style.BackColor <> Color.White AndAlso grid.Rows(0).Cells(c).Style.BackColor <> Color.Empty)
            ' The first press is on the start edge and moves it one day later; the second, ten
            ' columns in, lands inside the now shorter bar and moves the plan one day. Trace: plan
            ' start two days later, plan end one day later; each task start is pulled to the new
            ' edge then shifted (two days later), each task end only shifted (one day later).
            For Each pressedColumn As Integer In {firstBarColumn, firstBarColumn + 10}
                GridMouse(grid, "OnCellMouseDown", 0, pressedColumn)
                GridMouse(grid, "OnCellMouseMove", 0, pressedColumn + 1)
                GridMouse(grid, "OnCellMouseUp", 0, pressedColumn + 1)
            Next
            planner.btnSave.PerformClick()
            planner.ParentForm.Close()
            main.Close()
        End Using
        Dim savedAudit As DataRow = TableObject(gApp._tblAuditActivity).ReadDataRow(audit("KeyID").ToString, "", "", False)
        Assert.Equal({#1/6/2027#, #1/30/2027#}, {CDate(savedAudit("Planned_Start_Date")), CDate(savedAudit("Planned_End_Date"))})
        Dim fieldwork As objTbl = TableObject(gApp._tblAuditFieldwork)
        ' Results follow the order of tasks, start then end for each, matching the expected array.
        Dim saved As DataRow() = tasks.Select(Function(t) fieldwork.ReadDataRow(t("KeyID").ToString, "", "", False)).ToArray
        Assert.Equal({#1/6/2027#, #1/9/2027#, #1/6/2027#, #1/16/2027#}, saved.SelectMany(Function(t) {CDate(t("Task_Start_Date")), CDate(t("Task_End_Date"))}))
    End Sub

    ''' <summary>
    ''' In the month view the headers run from the month before the audit's first month to the month
    ''' after its last, each listed once, and a task inside one month colours only that month's
    ''' cell.
    ''' </summary>
    <Fact>
    Public Sub MonthViewHasEachMonthOnceAndAFebruaryTaskInFebruary()
        NewDatabase()
        Dim audit As DataRow = SaveAudit("Payroll 2027", #12/1/2026#, #4/30/2027#)
        SaveWorkpaper(audit, "Walkthrough", #2/10/2027#, #2/12/2027#)
        Using main As New fMain
            Dim planner As ctrlSched = OpenPlanner(main)
            planner.btnMonth.PerformClick()
            Dim grid As DataGridView = planner.DataGridView1
            Dim headers As List(Of String) = grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToList
            Assert.Equal({"2026 - NOV", "2026 - DEC", "2027 - JAN", "2027 - FEB", "2027 - MAR", "2027 - APR", "2027 - MAY"}, headers)
            Dim taskRow As DataGridViewRow = grid.Rows(1)
            ' Where's index overload pairs each header with its column index, since the headers
            ' were taken in column order.
            Dim barColumns As List(Of String) = headers.Where(Function(h, c) taskRow.Cells(c).Style.BackColor <> Color.White AndAlso taskRow.Cells(c).Style.BackColor <> Color.Empty).ToList
            Assert.Equal({"2027 - FEB"}, barColumns)
            ' The view is switched back to days before the planner closes.
            planner.btnDay.PerformClick()
            planner.ParentForm.Close()
            main.Close()
        End Using
    End Sub


    ''' <summary>
    ''' Thirty 100-pixel columns make a grid about 3000 pixels wide, far beyond the 750-unit
    ''' printable width, so it must print across several pages; the host is wider than the grid so
    ''' every column is on screen.
    ''' </summary>
    <Fact>
    Public Sub GridWiderThanTwoPagesPrintsEachPartOnce()
        Using host As New Form With {.Size = New Size(3400, 300), .StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0)}
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .RowHeadersVisible = False, .AllowUserToAddRows = False}
            host.Controls.Add(grid)
            host.Show()
            For c As Integer = 0 To 29
                grid.Columns.Add("C" & c, "")
                grid.Columns(c).Width = 100
                ' Each column gets its own colour: blue fixed at 128, red 40 + 7c and green 255 -
                ' 7c, so column 3 is (61, 234, 128).
                grid.Columns(c).DefaultCellStyle.BackColor = Color.FromArgb(255, 40 + c * 7, 255 - c * 7, 128)
            Next
            grid.Rows.Add(3)
            Dim doc As New cPrintGrid(grid) With {.ReportTitle = "Wide grid"}
            Dim onPages As New List(Of HashSet(Of Integer))
            Dim more As Boolean = True
            ' Pages are drawn until the document reports no more, capped at 20 so a document that
            ' never stops cannot hang the test.
            Do While more AndAlso onPages.Count < 20
                Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    ' A letter-size page in hundredths of an inch with 50-unit margins, passed to
                    ' the document as PrintDocument would pass it for each page.
                    Dim args As New Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), doc.DefaultPageSettings)
                    ' OnPrintPage is protected, so it is invoked by reflection, once per page,
                    ' drawing into the bitmap.
                    GetType(cPrintGrid).GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, {args})
                    more = args.HasMorePages
                    Dim seen As New HashSet(Of Integer)
                    ' Sampling every 5 pixels across and 10 down is enough to hit every printed
                    ' column band while keeping GetPixel calls few.
                    For x As Integer = 0 To bmp.Width - 1 Step 5
                        For y As Integer = 0 To bmp.Height - 1 Step 10
                            Dim px As Color = bmp.GetPixel(x, y)
                            ' A pixel with blue 128 is read back to its column by inverting the
                            ' red formula: red 61 gives (61 - 40) \ 7 = 3.
                            If px.B = 128 AndAlso px.G > 0 Then seen.Add((px.R - 40) \ 7)
                        Next
                    Next
                    onPages.Add(seen)
                End Using
            Loop
            ' The grid needs more than two pages, so middle pages are exercised, not only a first
            ' and a last.
            Assert.True(onPages.Count > 2)
            For Each c As Integer In Enumerable.Range(0, 30)
                ' Every column must appear on some page.
                Assert.True(onPages.Any(Function(p) p.Contains(c)), "column " & c)
            Next
            ' One repeat per page is allowed, since a column cut by a page edge may show on both
            ' sides; more repeats mean parts were printed twice.
            Assert.True(onPages.Sum(Function(p) p.Count) <= 30 + onPages.Count, "columns printed twice")

            ' A grid too large for one bitmap is put back to its size and colour on screen.
            grid.Rows.Add(60)
            ' With 63 rows of 60000 pixels each the grid is far too tall to draw into one bitmap,
            ' so the page drawing fails.
            For Each row As DataGridViewRow In grid.Rows
                row.Height = 60000
            Next
            Dim shownSize As Size = grid.Size
            Dim shownColor As Color = grid.BackgroundColor
            ' The failure is reported, and so is the page that cannot be drawn.
            Dim closer As New Timer With {.Interval = 200}
            ' The failure is shown in a modal window captioned "baseCode8 Error" that would block
            ' the test; this timer's ticks run inside that window's message loop and close it.
            AddHandler closer.Tick, Sub() Application.OpenForms.OfType(Of Form).Where(Function(f) f.Text = "baseCode8 Error").ToList.ForEach(Sub(f) f.Close())
            closer.Start()
            Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
                GetType(cPrintGrid).GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(doc, {New Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), doc.DefaultPageSettings)})
            End Using
            closer.Stop()
            Assert.Equal(shownSize, grid.Size)
            Assert.Equal(shownColor, grid.BackgroundColor)
        End Using
    End Sub

End Class
