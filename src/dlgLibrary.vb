''' <summary>
''' The library picker of an audit's fieldwork: one process, one risk and any controls chosen
''' from the libraries (each shown as category / document / description in a ctrlTreeview), then
''' handed to the fieldwork table through _RequestAddLibraryItems.
''' </summary>
Friend Class dlgLibrary
    Inherits Form

    ''' <summary>
    ''' Raised only by AddToAudit, which holds the form's choices until a handler sets
    ''' saveSuccessful to True. When raised, processRows always holds one row, riskRows holds none
    ''' or one, and controlRows holds any number.
    ''' </summary>
    Friend Event _RequestAddLibraryItems(ByRef saveSuccessful As Boolean, ByRef processRows() As DataRow, ByRef riskRows() As DataRow, ByRef controlRows() As DataRow, auditKeyID As String, auditName As String)

    Private WithEvents tvProcess As New ctrlTreeview
    Private WithEvents tvRisk As New ctrlTreeview
    Private WithEvents tvControl As New ctrlTreeview
    Private ReadOnly lstControls As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly lblProcess As New Label With {.Dock = DockStyle.Top, .Height = 18}
    Private ReadOnly lblRisk As New Label With {.Dock = DockStyle.Top, .Height = 18}
    ''' <summary>
    ''' Holds the table each tree last loaded, keyed by that tree, so RowsByKey can turn chosen key
    ''' IDs back into rows. A tree that has not loaded yet has no entry.
    ''' </summary>
    Private ReadOnly _tables As New Dictionary(Of ctrlTreeview, DataTable)
    ''' <summary>
    ''' Holds the chosen control keys in the order they were chosen, without duplicates.
    ''' RemoveControl removes from it by the list box's selected index.
    ''' </summary>
    Private ReadOnly _controlKeys As New List(Of String)
    ''' <summary>
    ''' The single chosen process key, with "" meaning none is chosen. RowsByKey skips an empty key,
    ''' so "" gives no row; the risk key works the same way.
    ''' </summary>
    Private _processKey As String = ""
    Private _riskKey As String = ""
    Private _auditKeyID As String = ""
    Private _auditName As String = ""

    Public Sub New()
        Me.Text = "Add From the Libraries"
        Me.Name = "dlgLibrary"
        ' Two columns of two, each wide and high enough for a tree's minimum size (575 x 325).
        Me.MinimumSize = New Size(1200, 760)
        Me.Size = Me.MinimumSize
        ' Manual start position leaves the placement to gForms.LocateMe in ShowLibraryOptions.
        Me.StartPosition = FormStartPosition.Manual
        Me.Font = New Font("Arial", 9.0!)
        ' Each loop pass adds one 50% column and one 50% row, giving two columns and two tree
        ' rows. A third row of a fixed 40 pixels holds the button bar.
        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 3}
        For i As Integer = 0 To 1
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            grid.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        Next
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))
        Dim chosen As New Panel With {.Dock = DockStyle.Fill}
        ' Docked controls lay out from the last one added to the first. So lblProcess sits at the
        ' top, then lblRisk, then the caption, and the Fill list takes the space left.
        chosen.Controls.Add(lstControls)
        chosen.Controls.Add(New Label With {.Dock = DockStyle.Top, .Height = 18, .Text = "Controls (double-click to remove):"})
        chosen.Controls.Add(lblRisk)
        chosen.Controls.Add(lblProcess)
        AddHandler lstControls.DoubleClick, AddressOf RemoveControl
        For Each tv As ctrlTreeview In {tvProcess, tvRisk, tvControl}
            tv.Dock = DockStyle.Fill
        Next
        grid.Controls.Add(tvProcess, 0, 0)
        grid.Controls.Add(tvRisk, 1, 0)
        grid.Controls.Add(tvControl, 0, 1)
        grid.Controls.Add(chosen, 1, 1)
        ' Right-to-left flow puts Close at the right edge, Add To Audit to its left, and the hint
        ' label left of both.
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnClose As New Button With {.Text = "Close", .AutoSize = True, .Name = "btnClose"}
        Dim btnAdd As New Button With {.Text = "Add To Audit", .AutoSize = True, .Name = "btnAdd"}
        AddHandler btnClose.Click, AddressOf btnClose_Click
        AddHandler btnAdd.Click, AddressOf AddToAudit
        bar.Controls.AddRange({btnClose, btnAdd, New Label With {.Text = "Double-click a library item to choose it.", .AutoSize = True, .Padding = New Padding(0, 8, 20, 0)}})
        grid.Controls.Add(bar, 0, 2)
        grid.SetColumnSpan(bar, 2)
        Me.Controls.Add(grid)
        ' No tables are loaded yet, so this first call shows "(none)" for the process and risk and
        ' leaves the control list empty.
        ShowChoices()
    End Sub

    ''' <summary>
    ''' Shows the libraries for the audit (non-modal).
    ''' </summary>
    Friend Sub ShowLibraryOptions(auditName As String, auditKeyID As String)
        _auditName = auditName
        _auditKeyID = auditKeyID
        Me.Text = "Add From the Libraries - " & auditName
        ' Calls the three load handlers directly to fill the trees. They ignore their arguments,
        ' so these values have no effect.
        tvProcess__DataLoadTreeview("", False)
        tvRisk__DataLoadTreeview("", False)
        tvControl__DataLoadTreeview("", False)
        gForms.LocateMe(Me, True, "", False, True)
    End Sub

    Private Sub LoadLibrary(tv As ctrlTreeview, title As String, tableName As String, categoryField As String, documentField As String, descriptionField As String)
        Try
            tv.lblName.Text = title
            tv.BaseNodeField = tableName
            tv.Level1Field = categoryField
            tv.Level2Field = documentField
            tv.Level3Field = descriptionField
            tv.InitializeTreeview()
            ' Reads only active rows. A Nothing result becomes an empty table, so the tree and
            ' RowsByKey still have a table to work with.
            Dim tbl As DataTable = gBase.ReadTableData(tableName, False, 0, mData.FILTER_ACTIVE, "", False, False)
            If tbl Is Nothing Then tbl = New DataTable
            ' Replaces the stored table on each reload. A chosen key that is no longer in the
            ' fresh rows stops appearing in ShowChoices and is not passed on by AddToAudit.
            _tables(tv) = tbl
            tv.LoadTreeview(tbl, New List(Of String), "", "")
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the tree asks for a reload and when ShowLibraryOptions calls it. It ignores both
    ''' parameters and always reloads the whole process library.
    ''' </summary>
    Private Sub tvProcess__DataLoadTreeview(selectedBaseName As String, loadBaseList As Boolean) Handles tvProcess._DataLoadTreeview
        LoadLibrary(tvProcess, "Process Library", gApp._tblLibProcess, "Process_Subject", "Library_Process_ID", "Process_Description")
    End Sub

    Private Sub tvRisk__DataLoadTreeview(selectedBaseName As String, loadBaseList As Boolean) Handles tvRisk._DataLoadTreeview
        LoadLibrary(tvRisk, "Risk Library", gApp._tblLibRisk, "Risk_Group", "Library_Risk_ID", "Risk_Description")
    End Sub

    Private Sub tvControl__DataLoadTreeview(selectedBaseName As String, loadBaseList As Boolean) Handles tvControl._DataLoadTreeview
        LoadLibrary(tvControl, "Control Library", gApp._tblLibControl, "Control_Group", "Library_Control_ID", "Control_Description")
    End Sub

    ''' <summary>
    ''' A new choice replaces the previous process, so at most one process is chosen at a time; the
    ''' risk handler below works the same way.
    ''' </summary>
    Private Sub tvProcess__DataAddEditRecord(recordKeyID As String, removeDocument As Boolean, isBaseItem As Boolean) Handles tvProcess._DataAddEditRecord
        _processKey = recordKeyID
        ShowChoices()
    End Sub

    Private Sub tvRisk__DataAddEditRecord(recordKeyID As String, removeDocument As Boolean, isBaseItem As Boolean) Handles tvRisk._DataAddEditRecord
        _riskKey = recordKeyID
        ShowChoices()
    End Sub

    Private Sub tvControl__DataAddEditRecord(recordKeyID As String, removeDocument As Boolean, isBaseItem As Boolean) Handles tvControl._DataAddEditRecord
        ' Controls add up rather than replace each other, and choosing the same control twice
        ' still lists it only once.
        If Not _controlKeys.Contains(recordKeyID) Then _controlKeys.Add(recordKeyID)
        ShowChoices()
    End Sub

    Private Sub RemoveControl(sender As Object, e As EventArgs)
        ' SelectedIndex is -1 when no row is selected, for example after a double-click on the
        ' list's empty space.
        If lstControls.SelectedIndex < 0 Then Exit Sub
        _controlKeys.RemoveAt(lstControls.SelectedIndex)
        ShowChoices()
    End Sub

    Private Function RowsByKey(tv As ctrlTreeview, keys As IEnumerable(Of String)) As DataRow()
        If Not _tables.ContainsKey(tv) Then Return New DataRow() {}
        Dim rows As New List(Of DataRow)
        For Each k As String In keys
            If k.Length = 0 Then Continue For
            ' Single quotes are doubled so that a key such as O'Neil becomes 'O''Neil' and cannot
            ' break the Select filter. Only the first match is used, and keys with no match are
            ' skipped, so the result can be shorter than keys.
            Dim found() As DataRow = _tables(tv).Select(mData.FLD_KEYID & " = '" & k.Replace("'", "''") & "'")
            If found.Length > 0 Then rows.Add(found(0))
        Next
        Return rows.ToArray
    End Function

    Private Sub ShowChoices()
        ' Each single key is wrapped in an array so it can share RowsByKey with the control list.
        ' An empty key gives an empty array, which shows as "(none)".
        Dim processRows() As DataRow = RowsByKey(tvProcess, {_processKey})
        Dim riskRows() As DataRow = RowsByKey(tvRisk, {_riskKey})
        lblProcess.Text = "Process: " & If(processRows.Length > 0, processRows(0)("Library_Process_ID").ToString, "(none)")
        lblRisk.Text = "Risk: " & If(riskRows.Length > 0, riskRows(0)("Library_Risk_ID").ToString, "(none)")
        ' The list is rebuilt from _controlKeys on every call, so it always mirrors the current
        ' choices.
        lstControls.Items.Clear()
        For Each dRow As DataRow In RowsByKey(tvControl, _controlKeys)
            lstControls.Items.Add(dRow("Library_Control_ID").ToString)
        Next
    End Sub

    Private Sub AddToAudit(sender As Object, e As EventArgs)
        Try
            Dim saveSuccessful As Boolean = False
            Dim processRows() As DataRow = RowsByKey(tvProcess, {_processKey})
            Dim riskRows() As DataRow = RowsByKey(tvRisk, {_riskKey})
            Dim controlRows() As DataRow = RowsByKey(tvControl, _controlKeys)
            ' A process is required, but the risk and control arrays may be empty when the event
            ' is raised.
            If processRows.Length = 0 Then
                MessageBox.Show("Please choose a process (double-click it in the Process Library).", "No Process", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Event handlers run synchronously, so saveSuccessful already holds their result on
            ' the next line. With no handler attached, it stays False.
            RaiseEvent _RequestAddLibraryItems(saveSuccessful, processRows, riskRows, controlRows, _auditKeyID, _auditName)
            ' Choices are cleared only after a successful save, so a failed save keeps them for
            ' another try.
            If saveSuccessful Then
                _processKey = ""
                _riskKey = ""
                _controlKeys.Clear()
                ShowChoices()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the window position on every close, whether from the Close button or the title bar.
    ''' </summary>
    Private Sub dlgLibrary_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        gForms.LocateMeSave(Me, "")
    End Sub

End Class
