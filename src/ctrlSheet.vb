''' <summary>
''' The worksheet of a table page: a grid of the table's rows (columns named after the fields),
''' filtered by the design's filter fields and the parent record, sorted, coloured by the colour
''' and conditional-format fields, with the add, edit, copy, delete and undelete actions, the
''' design's option buttons, printing, export and import, and grid pictures. With no table object
''' it shows a table of data read only.
''' </summary>
Friend Class ctrlSheet
    Inherits UserControl

    ''' <summary>
    ''' The grid is bound to the DefaultView of the last table loaded, so its rows follow that
    ''' view's filter and sort. Its columns are generated from the table's columns, and
    ''' LoadDataTable then shows, hides, labels and sizes each one by the design.
    ''' </summary>
    Friend WithEvents DataGridView1 As New DataGridView
    Friend WithEvents ToolStrip1 As New ToolStrip
    ''' <summary>
    ''' Key under which this sheet's preferences are read and saved: the filter field, the row
    ''' colours and the conditional-format colours. If it is still empty when InitializeControl
    ''' runs, it becomes the table name plus "-Worksheet".
    ''' </summary>
    Friend _userPrefsKey As String = ""
    ''' <summary>
    ''' Nothing means the sheet has no table object. LoadData, ApplyColors and the add, edit, copy,
    ''' delete, export and import actions then return early.
    ''' </summary>
    Friend _tblObj As objTbl = Nothing
    Private _tableName As String = ""
    ''' <summary>
    ''' Column whose cell values identify rows for selecting, editing, copying and deleting. Every
    ''' key lookup gives "" or Nothing when the grid has no column by this name.
    ''' </summary>
    Private _keyFld As String = mData.FLD_KEYID
    ''' <summary>
    ''' This array and the field arrays after it are read with the field count of _fldNames.
    ''' LoadDataTable uses an index found in _fldNames directly in each of them.
    ''' </summary>
    Private _fldNames() As String = {}
    Private _fldLabels() As String = {}
    Private _fldFormats() As String = {}
    Private _fldVisible() As String = {}
    Private _fldWidths() As String = {}
    ''' <summary>
    ''' Field whose value picks a row's back colour from the user's ColorField preferences. When it
    ''' is empty, row colouring and the Row Colors menu item are both off.
    ''' </summary>
    Private _colorFld As String = ""
    Private _sortText As String = ""
    ''' <summary>
    ''' Filter text for the parent record, added to CurrentFilter. _parentKeyID is that record's
    ''' key, passed to new records and to imports.
    ''' </summary>
    Private _parentFilter As String = ""
    Private _parentKeyID As String = ""
    ''' <summary>
    ''' Filter built from the toolbar's field and value. Clear empties it, and choosing the parent's
    ''' navigator field replaces it with a parent filter.
    ''' </summary>
    Private _userFilter As String = ""
    ''' <summary>
    ''' The table last shown. VisibleTable, the exports and SetSortOrder work on its DefaultView,
    ''' and it stays Nothing until LoadDataTable runs.
    ''' </summary>
    Private _dataTable As DataTable = Nothing
    Private _isViewOnly As Boolean = False
    Private _showAllRows As Boolean = False
    ''' <summary>
    ''' DropDownList lets only the design's filter fields be chosen. The value box can be typed in,
    ''' but filtering runs only when one of its listed items is selected.
    ''' </summary>
    Private WithEvents cboFilterField As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .ToolTipText = "Filter by"}
    Private WithEvents cboFilterValue As New ToolStripComboBox With {.ToolTipText = "Filter value"}
    ''' <summary>
    ''' CheckOnClick flips Checked before Click is raised, so the reload in btnShowDeleted_Click
    ''' already sees the new state through CurrentFilter.
    ''' </summary>
    Private btnShowDeleted As New ToolStripButton("Show Deleted") With {.CheckOnClick = True}

    ''' <summary>
    ''' Builds only the empty grid and toolbar. InitializeFromTable, or InitializeControl followed
    ''' by LoadDataTable, must run before any rows show.
    ''' </summary>
    Public Sub New()
        Me.Font = New Font("Arial", 9.0!)
        With DataGridView1
            .Dock = DockStyle.Fill
            ' The grid is read-only and users can't add or delete rows in it. Every change goes
            ' through a toolbar action and the table object, followed by a reload.
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
            .RowHeadersWidth = 24
            .BackgroundColor = Color.White
            .AutoGenerateColumns = True
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(245, 248, 252)
        End With
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.LayoutStyle = ToolStripLayoutStyle.Flow
        ' The Fill-docked grid is added before the toolbar, so the toolbar docks first and the
        ' grid fills only the space left under it.
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(ToolStrip1)
    End Sub

#Region "Properties"
    Friend Property IsViewOnlyWorksheet As Boolean
        Get
            Return _isViewOnly
        End Get
        Set(value As Boolean)
            _isViewOnly = value
        End Set
    End Property

    Friend Property ShowAllRows As Boolean
        Get
            Return _showAllRows
        End Get
        Set(value As Boolean)
            _showAllRows = value
        End Set
    End Property

    Friend ReadOnly Property CurrentRecordKeyID As String
        Get
            ' Returns "" when no row is current or the key column is missing, so callers test
            ' Length instead of catching an error.
            If DataGridView1.CurrentRow Is Nothing OrElse Not DataGridView1.Columns.Contains(_keyFld) Then Return ""
            Return DataGridView1.CurrentRow.Cells(_keyFld).Value.ToString
        End Get
    End Property

    ''' <summary>
    ''' The key of the parent record the sheet is filtered by ("" when none).
    ''' </summary>
    Friend ReadOnly Property CurrentParentKeyID As String
        Get
            Return _parentKeyID
        End Get
    End Property

    Friend ReadOnly Property SelectedRowIndex As Integer
        Get
            ' -1 when no row is current; otherwise the row's index in the grid's current sort
            ' order.
            If DataGridView1.CurrentRow Is Nothing Then Return -1
            Return DataGridView1.CurrentRow.Index
        End Get
    End Property

    Friend ReadOnly Property SelectedRowIDs As ArrayList
        Get
            Dim keys As New ArrayList
            ' Gives an empty list when there is no key column, so the callers' loops do nothing.
            If Not DataGridView1.Columns.Contains(_keyFld) Then Return keys
            For Each dgvRow As DataGridViewRow In DataGridView1.SelectedRows
                ' Inserting at 0 reverses the order SelectedRows gives. Keys enumerated as A, B, C
                ' come back as C, B, A.
                keys.Insert(0, dgvRow.Cells(_keyFld).Value.ToString)
            Next
            ' With no row selected but a current cell, falls back to the current row's key, so the
            ' actions still work on one record.
            If keys.Count = 0 AndAlso DataGridView1.CurrentRow IsNot Nothing Then keys.Add(CurrentRecordKeyID)
            Return keys
        End Get
    End Property
#End Region

#Region "Setup"
    ''' <summary>
    ''' Sets up the sheet for a table page from its table object's design.
    ''' </summary>
    Friend Sub InitializeFromTable(tblObj As objTbl)
        ' Stored before anything else, so BuildToolbar and the loaders can read the design's
        ' options, filter fields and colour fields from it.
        _tblObj = tblObj
        ' Copies the design's field lists into the sheet. The widths are read after this call
        ' because InitializeControl leaves every width empty.
        InitializeControl(tblObj._parentTable, tblObj._parentKeyFld, tblObj._tableName, tblObj._keyFld, tblObj._navigatorFld, tblObj._fldNames, tblObj._fldLabels,
                          tblObj._fldTypes, tblObj._fldFormats, tblObj._fldVisible, tblObj._fldControls, tblObj._colorFld, tblObj._defSort, 0, True)
        ' Replaces those empty widths. Each width is a factor of 110 pixels in LoadDataTable, so
        ' "1.5" gives a column 165 pixels wide.
        _fldWidths = mData.DesignParts(tblObj._fldWidths, _fldNames.Length)
        ' Built last, because its filter fields, option buttons and colour menu items come from
        ' the design and from the _colorFld set above.
        BuildToolbar()
    End Sub

    ''' <summary>
    ''' Sets up the columns a sheet shows: the visible fields not marked "nogrid" or "sys".
    ''' </summary>
    Friend Function InitializeControl(parentTable As String, parentKeyFld As String, tableName As String, keyFld As String, navigatorFld As String,
                                      fldNames As String, fldLabels As String, fldTypes As String, fldFmts As String, fldVisible As String, fldControls As String,
                                      colorFld As String, defSort As String, frozenColumns As Integer, allowEdit As Boolean) As Boolean
        Try
            _tableName = tableName
            ' An empty key field falls back to the common key field, so CurrentRecordKeyID and the
            ' key lookups keep working.
            _keyFld = If(keyFld.Length > 0, keyFld, mData.FLD_KEYID)
            ' Design lists are "|"-separated. An empty fldNames splits into one empty name, which
            ' LoadDataTable treats as a one-field design and shows every column.
            _fldNames = fldNames.Split("|"c)
            Dim n As Integer = _fldNames.Length
            _fldLabels = mData.DesignParts(fldLabels, n)
            _fldFormats = mData.DesignParts(fldFmts, n)
            _fldVisible = mData.DesignParts(fldVisible, n)
            _fldWidths = mData.DesignParts("", n)
            _colorFld = colorFld
            _sortText = defSort
            ' A key set before this call is kept; otherwise every sheet on the same table shares
            ' one worksheet key.
            If _userPrefsKey.Length = 0 Then _userPrefsKey = tableName & "-Worksheet"
            DataGridView1.Name = "DataGridView1"
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        ' Reached only when setting up threw; the exception has already been logged with a
        ' message.
        Return False
    End Function

    Private Sub BuildToolbar()
        ' Clearing lets the toolbar be rebuilt from the design.
        ToolStrip1.Items.Clear()
        Dim newItems As String = _tblObj._newItemOptions
        ' The design's new-item options replace the plain Add button, each becoming a button of
        ' its own.
        If newItems.Length > 0 Then
            For Each opt As String In newItems.Split("|"c)
                ' An "X-" prefix is dropped from the caption, so "X-Invoice" shows as "Invoice".
                ' NewItemOption_Click passes the caption, so RunOption never receives the prefix.
                Dim caption As String = If(opt.StartsWith("X-"), opt.Substring(2), opt)
                ' Items.Add(text) returns the new item, so the handler is attached in the same
                ' statement.
                AddHandler ToolStrip1.Items.Add(caption).Click, AddressOf NewItemOption_Click
            Next
        Else
            AddHandler ToolStrip1.Items.Add("Add").Click, AddressOf ToolbarButton_Click
        End If
        ' These captions must match the Case labels in ToolbarButton_Click, since it branches on
        ' the item's text.
        AddHandler ToolStrip1.Items.Add("Edit").Click, AddressOf ToolbarButton_Click
        AddHandler ToolStrip1.Items.Add("Copy").Click, AddressOf ToolbarButton_Click
        AddHandler ToolStrip1.Items.Add("Delete").Click, AddressOf ToolbarButton_Click
        AddHandler ToolStrip1.Items.Add("Undelete").Click, AddressOf ToolbarButton_Click
        AddHandler ToolStrip1.Items.Add("Purge").Click, AddressOf ToolbarButton_Click
        ToolStrip1.Items.Add(btnShowDeleted)
        AddHandler btnShowDeleted.Click, AddressOf btnShowDeleted_Click
        ToolStrip1.Items.Add(New ToolStripSeparator)
        ToolStrip1.Items.Add(New ToolStripLabel("Filter:"))
        ToolStrip1.Items.Add(cboFilterField)
        ToolStrip1.Items.Add(cboFilterValue)
        AddHandler ToolStrip1.Items.Add("Clear").Click, AddressOf ToolbarButton_Click
        cboFilterField.Items.Clear()
        ' Empty entries, as from an empty design list, are skipped; with no fields the filter
        ' boxes stay empty and can't filter.
        For Each fld As String In _tblObj._filterFields.Split("|"c)
            If fld.Length > 0 Then cboFilterField.Items.Add(fld)
        Next
        ' Restores the user's last filter field, or else picks the first one. Either selection
        ' raises SelectedIndexChanged, which fills the value list.
        Dim lastFilterField As String = gPrefs.UserPrefRead(_userPrefsKey, "FilterField", False)
        If cboFilterField.Items.Contains(lastFilterField) Then cboFilterField.SelectedItem = lastFilterField Else If cboFilterField.Items.Count > 0 Then cboFilterField.SelectedIndex = 0
        For Each optBtn As String In _tblObj._optionSheetBtns.Split("|"c)
            ' Only the part before "//" is the caption, so "Approve//rest" gives "Approve".
            ' Entries with an empty caption are skipped.
            Dim caption As String = optBtn.Split({"//"}, StringSplitOptions.None)(0)
            If caption.Length = 0 Then Continue For
            Dim btnOption As ToolStripItem = ToolStrip1.Items.Add(caption)
            btnOption.BackColor = Color.LightYellow
            AddHandler btnOption.Click, AddressOf SheetOption_Click
        Next
        ToolStrip1.Items.Add(New ToolStripSeparator)
        Dim mnuMore As New ToolStripDropDownButton("More")
        AddHandler mnuMore.DropDownItems.Add("Print...").Click, AddressOf MoreMenuItem_Click
        ' The attachments print item appears only when some design field uses the "att" control.
        If _tblObj._fldControls.Split("|"c).Contains("att") Then AddHandler mnuMore.DropDownItems.Add("Print with Attachments (PDF)...").Click, AddressOf MoreMenuItem_Click
        If _colorFld.Length > 0 Then AddHandler mnuMore.DropDownItems.Add("Row Colors...").Click, AddressOf MoreMenuItem_Click
        ' The caption is built from the field name, with underscores shown as spaces, so
        ' "Due_Status" gives "Due Status Colors...". This item therefore has its own handler
        ' instead of a fixed Case.
        If _tblObj._condFmtValueField.Length > 0 Then AddHandler mnuMore.DropDownItems.Add(_tblObj._condFmtValueField.Replace("_", " ") & " Colors...").Click, AddressOf CondFmtColors_Click
        AddHandler mnuMore.DropDownItems.Add("Copy as Picture").Click, AddressOf MoreMenuItem_Click
        AddHandler mnuMore.DropDownItems.Add("Save as Picture...").Click, AddressOf MoreMenuItem_Click
        AddHandler mnuMore.DropDownItems.Add("Export to Excel...").Click, AddressOf MoreMenuItem_Click
        AddHandler mnuMore.DropDownItems.Add("Export to CSV...").Click, AddressOf MoreMenuItem_Click
        AddHandler mnuMore.DropDownItems.Add("Import Records...").Click, AddressOf MoreMenuItem_Click
        ToolStrip1.Items.Add(mnuMore)
    End Sub

    ''' <summary>
    ''' The toolbar's Add, Edit, Copy, Delete, Undelete, Purge and Clear (the filter), by their text.
    ''' </summary>
    Private Sub ToolbarButton_Click(sender As Object, e As EventArgs)
        ' Dispatches on the caption; a caption with no Case does nothing.
        Select Case CType(sender, ToolStripItem).Text
            Case "Add"
                AddRecord()
            Case "Edit"
                EditSelectedRow()
            Case "Copy"
                CopySelectedRows()
            Case "Delete"
                ' The first argument is the IsDeleted value to write and the second asks for a
                ' purge. Delete writes "Yes", Undelete writes "No", and Purge removes rows already
                ' marked "Yes".
                DeleteSelectedRows("Yes", False)
            Case "Undelete"
                DeleteSelectedRows("No", False)
            Case "Purge"
                DeleteSelectedRows("Yes", True)
            Case "Clear"
                ' Clear also drops the parent filter and key, so the reload shows the whole table,
                ' still leaving out deleted rows unless they are shown.
                cboFilterValue.Text = ""
                _userFilter = ""
                _parentFilter = ""
                _parentKeyID = ""
                LoadData(False)
        End Select
    End Sub

    ''' <summary>
    ''' A new-item option of the design (its text the option without "X-").
    ''' </summary>
    Private Sub NewItemOption_Click(sender As Object, e As EventArgs)
        ' New-item options pass no field name and the action code 750; RunOption adds the current
        ' record's key.
        RunOption("", CType(sender, ToolStripItem).Text, 750)
    End Sub

    ''' <summary>
    ''' An option button of the design (its text the part before "//").
    ''' </summary>
    Private Sub SheetOption_Click(sender As Object, e As EventArgs)
        RunOption("", CType(sender, ToolStripItem).Text, mCtrlAction.beforeListOpen)
    End Sub

    Private Sub btnShowDeleted_Click(sender As Object, e As EventArgs)
        ' Reloads with the toggled state, so CurrentFilter either adds or leaves out the IsDeleted
        ' test.
        LoadData(False)
    End Sub

    ''' <summary>
    ''' The items of the "More" menu, by their text (the conditional-format colours have their own
    ''' handler, their text being the field's).
    ''' </summary>
    Private Sub MoreMenuItem_Click(sender As Object, e As EventArgs)
        ' One Try covers every item, so a failing print, export or import is logged with a message
        ' instead of escaping the click.
        Try
            Select Case CType(sender, ToolStripItem).Text
                Case "Print..."
                    PrintCurrentRecord()
                Case "Print with Attachments (PDF)..."
                    PrintWithAttachments()
                Case "Row Colors..."
                    ' The dialog is offered the values the colour field holds in the table, read
                    ' again on each click.
                    EditColors(_colorFld, "ColorField", gBase.ReadFieldList(_tableName, _colorFld, "", "", False, False))
                Case "Copy as Picture"
                    ' Both picture items use VisibleTable, so the picture holds the rows as
                    ' filtered and sorted, with the visible columns in display order.
                    gPrintGrid.ConvertDataTableToBitmap(VisibleTable(), "", True, "", True)
                Case "Save as Picture..."
                    Dim bitmapPath As String = gDialogs.ShowSaveDialog("Save the Worksheet as a Picture", ".bmp")
                    ' An empty path, as from a cancelled dialog, skips saving.
                    If bitmapPath.Length > 0 Then gPrintGrid.ConvertDataTableToBitmap(VisibleTable(), bitmapPath, True, "", True)
                Case "Export to Excel..."
                    ExportRows("xlsx")
                Case "Export to CSV..."
                    ExportRows("csv")
                Case "Import Records..."
                    ImportRows()
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub CondFmtColors_Click(sender As Object, e As EventArgs)
        ' Offers the design's own list of values, not the values found in the data.
        EditColors(_tblObj._condFmtValueField, "CondFmt", New ArrayList(_tblObj._condFmtFieldValues.Split("|"c)))
    End Sub
#End Region

#Region "Data"
    ''' <summary>
    ''' Sets the filter of the parent record (its key shows as CurrentParentKeyID).
    ''' </summary>
    Friend Sub SetParentFilter(filterText As String, parentKeyID As String)
        ' Only stores the filter; the caller must call LoadData for it to take effect.
        _parentFilter = filterText
        _parentKeyID = parentKeyID
    End Sub

    ''' <summary>
    ''' Applies the sort to the loaded view at once. A bad sort text is logged without a message,
    ''' but _sortText keeps it, and LoadDataTable silently tries it again on the next load.
    ''' </summary>
    Friend Sub SetSortOrder(sortText As String)
        _sortText = sortText
        If _dataTable IsNot Nothing Then
            Try
                _dataTable.DefaultView.Sort = sortText
            Catch ex As Exception
                gLogs.WriteToLog(ex, False, sortText)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The filter the sheet reads with: the parent record, the user's filter, and rows not
    ''' marked deleted unless those are shown.
    ''' </summary>
    Friend Function CurrentFilter() As String
        ' Each part is wrapped in brackets so an OR inside it can't bind across the AND joins. For
        ' a parent "A = 1" and a user "B = 'x'", with deleted rows hidden, the result is "(A = 1)
        ' AND (B = 'x') AND IsDeleted = 'No'". With no filters and deleted rows shown, it is "".
        Dim parts As New List(Of String)
        If _parentFilter.Length > 0 Then parts.Add("(" & _parentFilter & ")")
        If _userFilter.Length > 0 Then parts.Add("(" & _userFilter & ")")
        If Not btnShowDeleted.Checked Then parts.Add("IsDeleted = 'No'")
        Return String.Join(" AND ", parts)
    End Function

    ''' <summary>
    ''' Reads the table's rows again and shows them, keeping (or moving to) the selected row.
    ''' </summary>
    Friend Sub LoadData(showMessage As Boolean, Optional selectKeyID As String = "")
        Try
            ' A sheet without a table object shows only what LoadDataTable was given and never
            ' reloads itself.
            If _tblObj Is Nothing Then Exit Sub
            ' Takes the current row's key before the reload, so that row can be selected again
            ' after the grid rebinds.
            If selectKeyID.Length = 0 Then selectKeyID = CurrentRecordKeyID
            ' The current filter and sort go into the read, so the remembered row is found again
            ' only if it still passes the filter.
            Dim thisTbl As DataTable = gBase.ReadTableData(_tableName, showMessage, 0, CurrentFilter(), _sortText, False, False)
            ' A Nothing result leaves the old rows in the grid.
            If thisTbl IsNot Nothing Then LoadDataTable(thisTbl, False)
            If selectKeyID.Length > 0 Then SelectRowByKey(selectKeyID, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the rows of a table in the grid, with the design's labels, widths and formats.
    ''' </summary>
    Friend Sub LoadDataTable(thisTbl As DataTable, showMessage As Boolean)
        Try
            ' Kept for VisibleTable, the exports and SetSortOrder.
            _dataTable = thisTbl
            ' An invalid sort is ignored here, so the rows still show, just unsorted.
            If _sortText.Length > 0 Then
                Try
                    thisTbl.DefaultView.Sort = _sortText
                Catch
                End Try
            End If
            ' Binding the view generates the columns again, so the loop below sets up their look
            ' after every load.
            DataGridView1.DataSource = thisTbl.DefaultView
            For Each col As DataGridViewColumn In DataGridView1.Columns
                ' A column matches a design field only by its exact name.
                Dim idx As Integer = Array.IndexOf(_fldNames, col.Name)
                col.SortMode = DataGridViewColumnSortMode.Automatic
                If idx < 0 Then
                    ' Columns outside the design show only when the design has at most one field,
                    ' or when a view-only sheet has no table object. AndAlso binds tighter than
                    ' OrElse here.
                    col.Visible = _fldNames.Length <= 1 OrElse _isViewOnly AndAlso _tblObj Is Nothing
                    Continue For
                End If
                Dim fmt As String = _fldFormats(idx)
                ' Shown only for the visible flags "x" or "g", and only when the format is neither
                ' "nogrid" nor "sys".
                col.Visible = (_fldVisible(idx) = "x" OrElse _fldVisible(idx) = "g") AndAlso fmt <> "nogrid" AndAlso fmt <> "sys"
                col.HeaderText = GridLabel(idx)
                ' The width is a factor of 110 pixels, so "0.5" gives 55. A non-numeric or empty
                ' width keeps the grid's default.
                If IsNumeric(_fldWidths(idx)) Then col.Width = CInt(110 * CDbl(_fldWidths(idx)))
                ' Formats other than these leave the column without a display format.
                Select Case fmt
                    Case "d"
                        col.DefaultCellStyle.Format = "d"
                    Case "dt"
                        ' "g" shows the general date with a short time.
                        col.DefaultCellStyle.Format = "g"
                    Case "n0"
                        col.DefaultCellStyle.Format = "n0"
                End Select
            Next
            ApplyColors()
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
    End Sub

    ''' <summary>
    ''' Picks a header. A label containing " / " gives its first part, so "Qty / Quantity ordered"
    ''' shows "Qty". An empty label gives the field name with underscores as spaces. Any other label
    ''' is used as it is.
    ''' </summary>
    Private Function GridLabel(idx As Integer) As String
        Dim lbl As String = _fldLabels(idx)
        If lbl.Length = 0 OrElse lbl.Contains(" / ") Then
            Dim parts() As String = lbl.Split({" / "}, StringSplitOptions.None)
            If parts.Length > 1 Then Return parts(0)
            Return _fldNames(idx).Replace("_", " ")
        End If
        Return lbl
    End Function

    ''' <summary>
    ''' Colours the value cells of the conditional-format field by the design's value colours, and
    ''' each row by the user's colour for its colour-field value.
    ''' </summary>
    Private Sub ApplyColors()
        ' Colour settings come from the table object and its worksheet preferences, so a sheet
        ' without one stays uncoloured.
        If _tblObj Is Nothing Then Exit Sub
        ' A saved "1" turns conditional formatting off by emptying the field name.
        Dim condFld As String = If(gPrefs.UserPrefRead(_userPrefsKey, "CondFmtDisabled", False) = "1", "", _tblObj._condFmtValueField)
        Dim condValuesPref As String = gPrefs.UserPrefRead(_userPrefsKey, "CondFmtValues", False)
        Dim condColorsPref As String = gPrefs.UserPrefRead(_userPrefsKey, "CondFmtColors", False)
        ' The user's saved values and colours override the design's. The two lists pair by
        ' position: the value at index 1 takes the colour at index 1. A value past the end of the
        ' colour list, or with a non-numeric colour, is left uncoloured.
        Dim condValues() As String = If(condValuesPref.Length > 0, condValuesPref, _tblObj._condFmtFieldValues).Split("|"c)
        Dim condColors() As String = If(condColorsPref.Length > 0, condColorsPref, _tblObj._condFmtFieldColors).Split("|"c)
        ' Row colours have no design default; only the user's ColorField preferences apply.
        Dim rowValues() As String = gPrefs.UserPrefRead(_userPrefsKey, "ColorFieldValues", False).Split("|"c)
        Dim rowColors() As String = gPrefs.UserPrefRead(_userPrefsKey, "ColorFieldColors", False).Split("|"c)
        Dim rowColorsOff As Boolean = gPrefs.UserPrefRead(_userPrefsKey, "ColorFieldDisabled", False) = "1"
        For Each dgvRow As DataGridViewRow In DataGridView1.Rows
            If condFld.Length > 0 AndAlso DataGridView1.Columns.Contains(condFld) Then
                Dim idx As Integer = Array.IndexOf(condValues, dgvRow.Cells(condFld).Value.ToString)
                ' Colours are stored as ARGB integers, turned back into colours with
                ' Color.FromArgb.
                If idx >= 0 AndAlso idx <= condColors.GetUpperBound(0) AndAlso IsNumeric(condColors(idx)) Then dgvRow.Cells(condFld).Style.ForeColor = Color.FromArgb(CInt(condColors(idx)))
            End If
            If Not rowColorsOff AndAlso _colorFld.Length > 0 AndAlso DataGridView1.Columns.Contains(_colorFld) Then
                Dim idx As Integer = Array.IndexOf(rowValues, dgvRow.Cells(_colorFld).Value.ToString)
                If idx >= 0 AndAlso idx <= rowColors.GetUpperBound(0) AndAlso IsNumeric(rowColors(idx)) Then dgvRow.DefaultCellStyle.BackColor = Color.FromArgb(CInt(rowColors(idx)))
            End If
            ' Rows marked deleted get gray text. Only the foreground changes, so any row back
            ' colour stays.
            If DataGridView1.Columns.Contains("IsDeleted") AndAlso dgvRow.Cells("IsDeleted").Value.ToString = "Yes" Then dgvRow.DefaultCellStyle.ForeColor = Color.Gray
        Next
    End Sub

    ''' <summary>
    ''' Lets the user colour the values of a field (the row colour field, or the conditional-format
    ''' field) and keeps the colours in the worksheet's preferences; the table object hears of new
    ''' conditional-format colours.
    ''' </summary>
    Private Sub EditColors(fieldName As String, prefPrefix As String, values As ArrayList)
        Try
            ' The prefix forms keys such as "CondFmtValues" or "ColorFieldColors", the same keys
            ' ApplyColors reads.
            Dim labels As String = gPrefs.UserPrefRead(_userPrefsKey, prefPrefix & "Values", False)
            Dim colors As String = gPrefs.UserPrefRead(_userPrefsKey, prefPrefix & "Colors", False)
            ' With no saved conditional-format values yet, the dialog starts from the design's
            ' values and colours.
            If prefPrefix = "CondFmt" AndAlso labels.Length = 0 Then
                labels = _tblObj._condFmtFieldValues
                colors = _tblObj._condFmtFieldColors
            End If
            Dim disabled As Boolean = gPrefs.UserPrefRead(_userPrefsKey, prefPrefix & "Disabled", False) = "1"
            Using dlg As New dlgNavColors
                ' A dialog answered False leaves every preference untouched. The values can be
                ' locked only for conditional formatting, and only when the design locks them.
                If Not dlg.PromptForNavColors(If(values, New ArrayList), labels, colors, disabled, fieldName, "", _tableName, prefPrefix = "CondFmt" AndAlso _tblObj._condFmtLockFieldValues, False) Then Exit Sub
            End Using
            ' The labels, colours and disabled flag are saved as they stand after the dialog
            ' returns.
            gPrefs.UserPrefSave(_userPrefsKey, prefPrefix & "Values", labels, False)
            gPrefs.UserPrefSave(_userPrefsKey, prefPrefix & "Colors", colors, False)
            ' Stored as "1" or "0", matching the "1" test in ApplyColors.
            gPrefs.UserPrefSave(_userPrefsKey, prefPrefix & "Disabled", If(disabled, "1", "0"), False)
            If prefPrefix = "CondFmt" Then _tblObj.ConditionalFormattingUpdated(If(disabled, "1", "0"), labels, colors, fieldName)
            ' The reload goes through LoadDataTable, which applies the new colours.
            LoadData(False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Colours are set on grid rows, not on the data, so they are applied again after the user
    ''' sorts.
    ''' </summary>
    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        ApplyColors()
    End Sub

    ''' <summary>
    ''' The rows as shown (filter and sort) with the grid's visible columns.
    ''' </summary>
    Private Function VisibleTable() As DataTable
        ' Names are collected in display order, so the copied table's columns follow what the user
        ' sees.
        Dim shownColumns As New List(Of String)
        For Each col As DataGridViewColumn In ShownColumnsInOrder()
            shownColumns.Add(col.Name)
        Next
        ' ToTable(False, names) copies the view's rows in their current filter and sort, keeping
        ' duplicates, with only those columns.
        Dim shownTbl As DataTable = _dataTable.DefaultView.ToTable(False, shownColumns.ToArray)
        shownTbl.TableName = _tableName
        Return shownTbl
    End Function

    ''' <summary>
    ''' The grid's visible columns in their display order.
    ''' </summary>
    Private Function ShownColumnsInOrder() As List(Of DataGridViewColumn)
        Dim shownColumns As New List(Of DataGridViewColumn)
        For Each col As DataGridViewColumn In DataGridView1.Columns
            If Not col.Visible Then Continue For
            ' Each column goes after those shown at or before its place, so equal places keep
            ' the grid's order.
            Dim insertAt As Integer = shownColumns.Count
            ' An insertion sort by DisplayIndex: columns in grid order with display indexes 2, 0,
            ' 1 come out as 0, 1, 2.
            For i As Integer = 0 To shownColumns.Count - 1
                If shownColumns(i).DisplayIndex > col.DisplayIndex Then
                    insertAt = i
                    Exit For
                End If
            Next
            shownColumns.Insert(insertAt, col)
        Next
        Return shownColumns
    End Function

    ''' <summary>
    ''' Draws the whole grid (every row, the columns at the given widths) as a picture saved in the
    ''' file, or put on the clipboard when no file is given.
    ''' </summary>
    Friend Function CreateBitmapFromGrid(saveBitmapPath As String, columnWidths As String) As Boolean
        Try
            Dim shownColumns As List(Of DataGridViewColumn) = ShownColumnsInOrder()
            ' Widths are "|"-separated pixel counts matched to the shown columns in display order.
            ' Extra widths, and non-numeric or zero ones, are ignored.
            Dim widths() As String = columnWidths.Split("|"c)
            For i As Integer = 0 To Math.Min(widths.Length, shownColumns.Count) - 1
                If IsNumeric(widths(i)) AndAlso CInt(widths(i)) > 0 Then shownColumns(i).Width = CInt(widths(i))
            Next
            Dim columnsWidth As Integer = 0
            For Each col As DataGridViewColumn In shownColumns
                columnsWidth += col.Width
            Next
            Dim rowsHeight As Integer = 0
            For Each dgvRow As DataGridViewRow In DataGridView1.Rows
                rowsHeight += dgvRow.Height
            Next
            ' Row headers count only when they are shown, plus 2 pixels.
            Dim gridWidth As Integer = columnsWidth + If(DataGridView1.RowHeadersVisible, DataGridView1.RowHeadersWidth, 0) + 2
            ' Column header plus every row, so the picture holds all rows, not just those on
            ' screen.
            Dim gridHeight As Integer = DataGridView1.ColumnHeadersHeight + rowsHeight + 2
            ' Undocking and turning off the scroll bars let the grid take the full size, so every
            ' row and column is drawn; both are set back after drawing.
            DataGridView1.Dock = DockStyle.None
            DataGridView1.ScrollBars = ScrollBars.None
            DataGridView1.Size = New Size(gridWidth, gridHeight)
            ' The picture on the clipboard stays alive: Mono reads it only when a paste asks for it.
            Dim bmp As New Bitmap(gridWidth, gridHeight)
            DataGridView1.DrawToBitmap(bmp, New Rectangle(0, 0, gridWidth, gridHeight))
            If saveBitmapPath.Length > 0 Then
                bmp.Save(saveBitmapPath, Imaging.ImageFormat.Bmp)
                bmp.Dispose()
            Else
                Clipboard.SetImage(bmp)
            End If
            DataGridView1.Dock = DockStyle.Fill
            DataGridView1.ScrollBars = ScrollBars.Both
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, saveBitmapPath)
        End Try
        Return False
    End Function

    Friend Function ReadDataRowByKey(keyID As String) As DataGridViewRow
        ' Searches the rows in display order and returns the first match. Gives Nothing when there
        ' is no key column or no row has the key.
        If Not DataGridView1.Columns.Contains(_keyFld) Then Return Nothing
        For Each dgvRow As DataGridViewRow In DataGridView1.Rows
            If dgvRow.Cells(_keyFld).Value.ToString = keyID Then Return dgvRow
        Next
        Return Nothing
    End Function

    Friend Sub SelectRowByKey(keyID As String, showMessage As Boolean)
        Dim dgvRow As DataGridViewRow = ReadDataRowByKey(keyID)
        ' When no row matches, as when the record is filtered out, the selection stays as it was.
        If dgvRow IsNot Nothing Then SelectRow(dgvRow)
    End Sub

    Private Sub SelectRow(dgvRow As DataGridViewRow)
        ' Clears any multi-selection so only the chosen row ends up selected.
        DataGridView1.ClearSelection()
        ' The current cell goes to the row's first visible cell (Mono's GetFirstColumn finds none).
        For Each col As DataGridViewColumn In DataGridView1.Columns
            If col.Visible Then
                DataGridView1.CurrentCell = dgvRow.Cells(col.Index)
                Exit For
            End If
        Next
        dgvRow.Selected = True
    End Sub

    ''' <summary>
    ''' Selects the row after the one with the key and returns its key ("" at the end).
    ''' </summary>
    Friend Function SelectNextRow(keyID As String, showMessage As Boolean) As String
        Dim dgvRow As DataGridViewRow = ReadDataRowByKey(keyID)
        ' Gives "" both when the key isn't found and when its row is the last one.
        If dgvRow Is Nothing OrElse dgvRow.Index >= DataGridView1.Rows.Count - 1 Then Return ""
        Dim nextRow As DataGridViewRow = DataGridView1.Rows(dgvRow.Index + 1)
        SelectRow(nextRow)
        Return nextRow.Cells(_keyFld).Value.ToString
    End Function
#End Region

#Region "Actions"
    Private Sub RunOption(fieldName As String, buttonText As String, ctrlAction As Integer)
        Try
            ' Passes the current record's key, or "" when no row is current.
            _tblObj.RunToolsOption(fieldName, buttonText, "", ctrlAction, CurrentRecordKeyID)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub AddRecord()
        Try
            If _tblObj Is Nothing OrElse _isViewOnly Then Exit Sub
            ' The new record gets the sheet's parent key, so it belongs to the parent record being
            ' shown.
            _tblObj.AddEditRecord("", True, False, False, _parentKeyID, "", True, True)
            ' No key is passed, so the reload selects again the row that was current before
            ' adding.
            LoadData(False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub EditSelectedRow()
        Try
            ' Exits when no row is current, so double-clicking an empty grid does nothing.
            If _tblObj Is Nothing OrElse _isViewOnly OrElse CurrentRecordKeyID.Length = 0 Then Exit Sub
            ' The key is kept before editing so the reload selects the same record, even if a
            ' changed value moves it in the sort.
            Dim keyID As String = CurrentRecordKeyID
            _tblObj.AddEditRecord(keyID, False, False, False, _parentKeyID, "", True, True)
            LoadData(False, keyID)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub CopySelectedRows()
        Try
            If _tblObj Is Nothing OrElse _isViewOnly Then Exit Sub
            ' The keys are read once, before copying, because each copy reloads the sheet and
            ' changes the selection.
            Dim keys As ArrayList = SelectedRowIDs
            Dim copyNo As Integer = 0
            ' Each saved copy reloads the sheet and selects itself.
            For Each keyID As String In keys
                ' copyNo counts 1, 2, 3 and is passed as text with each key.
                copyNo += 1
                _tblObj.CopyRecord(keyID, copyNo.ToString)
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Marks the selected rows deleted ("Yes") or restores them ("No") after asking; with
    ''' purgeRecords, removes for good those of them marked deleted.
    ''' </summary>
    Private Sub DeleteSelectedRows(isDeletedValue As String, purgeRecords As Boolean)
        Try
            If _tblObj Is Nothing OrElse _isViewOnly Then Exit Sub
            Dim keys As New ArrayList
            ' For a purge, only keys whose row is marked "Yes" are kept, so a purge leaves live
            ' records alone; Delete and Undelete keep every selected key.
            For Each keyID As String In SelectedRowIDs
                If Not purgeRecords OrElse ReadDataRowByKey(keyID).Cells("IsDeleted").Value.ToString = "Yes" Then keys.Add(keyID)
            Next
            If keys.Count = 0 Then Exit Sub
            ' With three rows, Delete asks "Mark 3 record(s) for deletion?" and Undelete asks
            ' "Restore 3 record(s)?".
            Dim question As String = If(isDeletedValue = "Yes", "Mark ", "Restore ") & keys.Count.ToString & " record(s)" & If(isDeletedValue = "Yes", " for deletion?", "?")
            Dim title As String = _tblObj._formTitle
            If purgeRecords Then
                question = "Purge " & keys.Count.ToString & " deleted record(s)? They cannot be restored."
                title = "Purge Deleted Records"
            End If
            ' The box offers only Yes and No, so any answer other than No goes ahead.
            If MessageBox.Show(question, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            For Each keyID As String In keys
                _tblObj.DeleteRecord(keyID, isDeletedValue, purgeRecords)
            Next
            ' One reload after all the records have changed.
            LoadData(False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub PrintCurrentRecord()
        Try
            If _tblObj Is Nothing Then Exit Sub
            ' The record is read again from the table by the current key before the print options
            ' show.
            gBase.ShowPrintOptions(_tblObj, _tblObj.ReadDataRow(CurrentRecordKeyID, "", "", False))
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The record's report and its attachments merged into one PDF, opened when made.
    ''' </summary>
    Private Sub PrintWithAttachments()
        Try
            Dim keyID As String = CurrentRecordKeyID
            If keyID.Length = 0 Then Exit Sub
            ' The key is quoted with its single quotes doubled, so a'b becomes 'a''b' in the
            ' filter.
            Dim pdfPath As String = gPrintAttachments.PrintReportWithAttachments(_tableName, _tableName, _keyFld & " = '" & keyID.Replace("'", "''") & "'", "", keyID, _userPrefsKey)
            ' An empty path means no PDF was made and nothing is opened.
            If pdfPath.Length > 0 Then gFiles.LaunchFile(pdfPath, 0, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Exports the rows the sheet shows to a file the user names.
    ''' </summary>
    Private Sub ExportRows(exportType As String)
        Try
            If _tblObj Is Nothing Then Exit Sub
            ' The whole loaded table goes in together with the current filter, so the export
            ' follows the rows the sheet shows.
            gData.DataExportFromTable(_dataTable, CurrentFilter(), _tblObj._tableName, _tblObj._fldNames, _tblObj._fldTypes, _tblObj._fldLengths, exportType, "", False, True)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Imports records from a file the user picks into this table (under the sheet's parent record)
    ''' and reloads the sheet.
    ''' </summary>
    Private Sub ImportRows()
        Try
            If _tblObj Is Nothing OrElse _isViewOnly Then Exit Sub
            ' sourceConn is tested after the call: the count message shows only when it is no
            ' longer empty.
            Dim sourceConn As String = "", fieldMatchText As String = "", recalculate As Boolean = False
            ' The parent key field is passed only when the sheet has a parent record, so imported
            ' records are tied to that record.
            Dim parentKeyFld As String = If(_parentKeyID.Length > 0, _tblObj._parentKeyFld, "")
            Dim imported As Integer = gData.ImportRecords(sourceConn, Nothing, fieldMatchText, recalculate, _tblObj._tableName, _tblObj._fldNames, _tblObj._keyFld, "", parentKeyFld, _parentKeyID)
            ' The count shows only for a result of zero or more and a chosen source.
            If imported >= 0 AndAlso sourceConn.Length > 0 Then MessageBox.Show(imported.ToString & " records were imported.", "Import Records", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Reloads only when at least one record came in.
            If imported > 0 Then LoadData(False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Header double-clicks have a row index of -1 and are ignored.
        If e.RowIndex >= 0 Then EditSelectedRow()
    End Sub

    Private Sub cboFilterField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFilterField.SelectedIndexChanged
        Try
            If _tblObj Is Nothing OrElse cboFilterField.SelectedItem Is Nothing Then Exit Sub
            Dim fld As String = cboFilterField.SelectedItem.ToString
            ' The field restored when the toolbar is built is already the saved one.
            If fld <> gPrefs.UserPrefRead(_userPrefsKey, "FilterField", False) Then gPrefs.UserPrefSave(_userPrefsKey, "FilterField", fld, False)
            cboFilterValue.Items.Clear()
            ' For the parent's navigator field, the values are read from the parent table's active
            ' records; for any other field, from this table within the parent filter.
            Dim values As ArrayList = If(fld = _tblObj._parentNavFld, gBase.ReadFieldList(_tblObj._parentTable, fld, mData.FILTER_ACTIVE, "", False, False), gBase.ReadFieldList(_tableName, fld, _parentFilter, "", False, False))
            If values IsNot Nothing Then cboFilterValue.Items.AddRange(values.ToArray)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filters the rows by the chosen field's value; on the parent's name field that record also
    ''' becomes the sheet's parent.
    ''' </summary>
    Private Sub cboFilterValue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFilterValue.SelectedIndexChanged
        Try
            If cboFilterField.SelectedItem Is Nothing OrElse cboFilterValue.SelectedItem Is Nothing Then Exit Sub
            Dim fld As String = cboFilterField.SelectedItem.ToString
            Dim value As String = cboFilterValue.SelectedItem.ToString
            ' Single quotes are doubled, so field Status with value it's gives "Status = 'it''s'".
            _userFilter = fld & " = '" & value.Replace("'", "''") & "'"
            ' Choosing a value of the parent's navigator field makes that record the sheet's
            ' parent. Its key becomes _parentKeyID, used for new records and imports, and the user
            ' filter is dropped because the parent filter takes its place.
            If _tblObj IsNot Nothing AndAlso fld = _tblObj._parentNavFld AndAlso _tblObj._parentNavFld.Length > 0 Then
                _parentKeyID = gBase.ReadKeyByNavigatorValue(_tblObj._parentTable, fld, value, False)
                _parentFilter = _tblObj._parentKeyFld & " = '" & _parentKeyID.Replace("'", "''") & "'"
                _userFilter = ""
            End If
            ' The reload applies the new filter and keeps the current row if it still passes.
            LoadData(False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

End Class
