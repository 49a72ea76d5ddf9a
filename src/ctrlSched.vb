''' <summary>
''' Shows tasks as coloured bars on a DataGridView timeline with one column per day, week, month or
''' quarter, each plan as a bold row above its tasks, and lets the user drag bars to move or stretch
''' them. Data comes and goes only through the raised events: _RequestLoadData fills the task table
''' and _RequestSaveDataRow writes each changed row. InitializeControl must run first;
''' ShowScheduleView then reloads, builds columns and paints rows. Dragging runs MouseDown,
''' MouseMove and MouseUp over the shared _isMoving* fields, editing _schedTbl and _parentTbl in
''' place, while _cancelTbl and _cancelParent hold the copies that Cancel restores.
''' </summary>
Friend Class ctrlSched

#Region "  Control Declarations and Functions "  '===============================================================
    '
    '   CONTROL DECLARATIONS AND FUNCTIONS
    '
    '====================================================================================================

    '   Events used by this Class
    '
    Friend Event _ClosePage(ByRef schedTable As DataTable, ByVal hasChanges As Boolean)
    Friend Event _RequestViewForm(ByVal selectedKey As String)
    Friend Event _RequestSummaryData(ByRef summaryTxt As String, ByRef schedTbl As DataTable, ByRef keyList As List(Of String), ByRef startList As List(Of String), ByRef endList As List(Of String), ByRef parentList As List(Of String))
    ''' <summary>
    ''' The handler must assign the table through the ByRef argument; ReloadData passes _schedTbl
    ''' just after setting it to Nothing, so a handler that does nothing leaves the control with no
    ''' task table.
    ''' </summary>
    Friend Event _RequestLoadData(ByRef dtTbl As DataTable)
    ''' <summary>
    ''' The first ByRef flag comes back to AddEditRecord as its updateUI value; when a handler sets
    ''' it True the control reloads the data and repaints the rows.
    ''' </summary>
    Friend Event _RequestAddEditRecord(ByRef saveSuccess As Boolean, ByVal keyValue As String, ByVal isNewRecord As Boolean, ByVal isDeletedRecord As Boolean, ByVal isCopyRecord As Boolean, ByVal parentKeyID As String, ByVal parentName As String)
    ''' <summary>
    ''' Handlers report success through saveSuccess; SaveScheduleChanges counts only successful rows
    ''' and clears IsChanged only on them. isParentRow is True for rows from the plan table, and
    ''' updateUI is True only for the last changed task row.
    ''' </summary>
    Friend Event _RequestSaveDataRow(ByRef saveSuccess As Boolean, ByRef dRow As DataRow, ByVal isNewRecord As Boolean, ByVal updateUI As Boolean, ByVal isParentRow As Boolean)
    ''' <summary>
    ''' Raised from the View menu item with the key of the clicked task and an empty navigator
    ''' value.
    ''' </summary>
    Friend Event _RequestViewReadOnlyForm(ByVal keyVal As String, ByVal navigatorValue As String)
    ''' <summary>
    ''' Raised with False from the colour legend item and True from the colour update item.
    ''' </summary>
    Friend Event _RequestShowColorDialog(ByVal allowEdit As Boolean)

    '   Local Variables
    '
    Private _sectionKey As String = "Scheduler"
    ''' <summary>
    ''' Set only after InitializeControl has painted the first view, and cleared by CloseControl;
    ''' the filter combobox handler does nothing while it is False, so filling the combobox during
    ''' loading cannot start a repaint.
    ''' </summary>
    Private _isLoaded As Boolean = False
    ''' <summary>
    ''' Last text of the filter combobox; the combobox handler skips work when the text has not
    ''' changed, and LoadFilters reselects it when the value still exists.
    ''' </summary>
    Private _lastFilter As String = ""
    ''' <summary>
    ''' Horizontal scroll offset saved before a rebuild and put back by ShowDataOnScheduler, so the
    ''' visible dates stay put after filtering, cancelling or saving.
    ''' </summary>
    Private _lastHorPos As Integer = 0

    ''' <summary>
    ''' Key column name used in the task table, the plan table and the plan query's IN clause, so
    ''' both tables must share it.
    ''' </summary>
    Private _keyFld As String = "KeyID"
    ''' <summary>
    ''' Working task table; drags change its date, text and IsChanged columns in place until they
    ''' are saved or cancelled.
    ''' </summary>
    Private _schedTbl As DataTable = Nothing
    ''' <summary>
    ''' Snapshot of the task table taken after loading and after each successful save; CancelChanges
    ''' copies it back.
    ''' </summary>
    Private _cancelTbl As DataTable = Nothing
    ''' <summary>
    ''' Rows of the plan table for the plans referenced by the loaded tasks, with an added IsChanged
    ''' column that marks plans moved by a drag.
    ''' </summary>
    Private _parentTbl As DataTable = Nothing
    ''' <summary>
    ''' Snapshot of the plan table, restored by CancelChanges together with the task snapshot.
    ''' </summary>
    Private _cancelParent As DataTable = Nothing

    ''' <summary>
    ''' White marks an empty timeline cell. Every bar test (mouse-down, drag limits, menu) compares
    ''' a cell's BackColor with this value, so a status colour equal to it would make that bar look
    ''' empty.
    ''' </summary>
    Private _cellThisMonth As Color = Color.White
    ''' <summary>
    ''' Used only as the background of the column and row headers.
    ''' </summary>
    Private _clrWeekend As Color = Color.Gainsboro
    ''' <summary>
    ''' Bar colour of plan rows, drawn over the plan's own date range.
    ''' </summary>
    Private _clrParent As Color = Color.DarkGray

    ''' <summary>
    ''' When True the context menu offers Edit; otherwise it offers View.
    ''' </summary>
    Private _allowCreate As Boolean = True
    Private _allowEdit As Boolean = True
    ''' <summary>
    ''' Key of the task row last clicked or the first row painted; it is empty on plan rows, whose
    ''' first cell carries an empty tag.
    ''' </summary>
    Friend _currentKeyID As String = ""
    ''' <summary>
    ''' Plan key taken from the row header tag on mouse-down; used to find the plan's tasks when a
    ''' plan row is dragged.
    ''' </summary>
    Private _currentParentKey As String = ""

    Private _tableName As String = ""
    Private _fullDescFld As String = ""
    Private _projectFld As String = ""
    Private _startDateFld As String = ""
    Private _endDateFld As String = ""
    Private _colorFld As String = ""
    Private _levelFld As String = ""
    Private _parentTableName As String = ""
    Private _parentStartFld As String = ""
    Private _parentEndFld As String = ""
    ''' <summary>
    ''' Read once when the control is built, from the shared data module; the plan query in
    ''' ReloadData runs against it.
    ''' </summary>
    Private _connString As String = mData.CurrentConnectionString
    Private _parentKeyFld As String = ""
    Private _parentNameFld As String = ""
    Private _personAssignedFld As String = ""
    Private _loadedFilter As String = ""
    ''' <summary>
    ''' Column whose distinct values fill the filter combobox; it defaults to the colour field and
    ''' is stored in the user preferences on close.
    ''' </summary>
    Private _filterField As String = ""

    Private _allowSave As Boolean = False
    ''' <summary>
    ''' Drives SetSaveCancelButtons: while True, Save and Cancel are enabled and Close, the filter,
    ''' Refresh and the view buttons are disabled.
    ''' </summary>
    Private _hasChanges As Boolean = False
    ''' <summary>
    ''' Set after any save attempt and handed to the host on close, telling it the data may have
    ''' changed.
    ''' </summary>
    Private _scheduleUpdated As Boolean = False

    Private _selectedDate As Date = Date.Today
    ''' <summary>
    ''' First day of the timeline; ShowScheduleByViewType recomputes it from the plan or task dates
    ''' before building columns.
    ''' </summary>
    Private _selectedStartDate As Date = Date.Today
    ''' <summary>
    ''' Last day of the timeline, recomputed together with _selectedStartDate.
    ''' </summary>
    Private _selectedEndDate As Date = Date.Today
    Private _selectedColumn As String = ""
    Private _selectedColIdx As Integer = 0

    ''' <summary>
    ''' True from a left mouse-down on a bar until mouse-up; while set, further mouse-downs are
    ''' ignored and the context menu is not shown.
    ''' </summary>
    Private _isMoving As Boolean = False
    ''' <summary>
    ''' Set by GridViewMouseDown when the drag moves the bar's start; when both this and
    ''' _isMovingEnd are True the whole bar shifts.
    ''' </summary>
    Private _isMovingStart As Boolean = False
    ''' <summary>
    ''' Set when the drag moves the bar's end.
    ''' </summary>
    Private _isMovingEnd As Boolean = False
    ''' <summary>
    ''' Direction of the current step, chosen by GridViewMouseMove; AdjustDatesByViewStyle subtracts
    ''' days when it is True.
    ''' </summary>
    Private _isMovingBack As Boolean = False
    ''' <summary>
    ''' Column of the last step applied; each mouse-move measures its step from here and then
    ''' updates it.
    ''' </summary>
    Private _curColIdx As Integer = 0
    Private _origStart As String = ""
    Private _curStart As String = ""
    Private _curEnd As String = ""
    ''' <summary>
    ''' Grid row where the drag began; repainting and the "***" header marker use it even when the
    ''' pointer wanders to other rows.
    ''' </summary>
    Private _movingRowIdx As Integer = 0
    Private _movingKeyID As String = 0
    ''' <summary>
    ''' True when the dragged row is a plan row, which moves all its tasks and writes the plan's own
    ''' dates.
    ''' </summary>
    Private _movingRowIsParent As Boolean = False
    ''' <summary>
    ''' Total number of columns moved during the drag; GridViewMouseUp flags unsaved changes only
    ''' when it is above zero.
    ''' </summary>
    Private _movingDiff As Long = 0

    Private _apptColor As Color = _cellThisMonth
    ''' <summary>
    ''' Turned on by SetColorParameters; while False every task bar uses _defColor.
    ''' </summary>
    Private _hasColors As Boolean = False
    Private _clrField As String = ""
    ''' <summary>
    ''' Status labels, matched by index against _clrColors: label i gets colour i.
    ''' </summary>
    Private _clrValues() As String = Nothing
    ''' <summary>
    ''' Colour values as text, each parsed as a 32-bit ARGB integer by ColorByText.
    ''' </summary>
    Private _clrColors() As String = Nothing
    ''' <summary>
    ''' Bar colour for any status without a usable mapping.
    ''' </summary>
    Private _defColor As Color = Color.LightBlue
    ''' <summary>
    ''' Written into the ErrorText of plan row headers; a non-empty ErrorText makes the grid draw
    ''' its error glyph there, which marks the plan rows.
    ''' </summary>
    Private _parentTag As String = "E"

    ''' <summary>
    ''' Last pointer position over the grid, used to place the context menu.
    ''' </summary>
    Private _curX As Integer = 0
    Private _curY As Integer = 0
    ''' <summary>
    ''' Combobox entry meaning no filter.
    ''' </summary>
    Private _filterAll As String = "-All-"

    ''' <summary>
    ''' The view style names are also prefixes of the text columns, so "Day" &amp; "TextStart" gives
    ''' "DayTextStart"; these values must match the names in _fldsToAdd.
    ''' </summary>
    Friend Const VIEW_STYLE_DAY As String = "Day"
    Friend Const VIEW_STYLE_WEEK As String = "Week"
    Friend Const VIEW_STYLE_MONTH As String = "Month"
    Friend Const VIEW_STYLE_QTR As String = "Quarter"

    ''' <summary>
    ''' Columns appended to the task table on load: start and end header texts for each view style,
    ''' plus the IsChanged flag. The names are matched by position with the types on the next line.
    ''' </summary>
    Private _fldsToAdd As String = "DayTextStart|DayTextEnd|WeekTextStart|WeekTextEnd|MonthTextStart|MonthTextEnd|QuarterTextStart|QuarterTextEnd|IsChanged"
    Private _typsToAdd As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|INT"

    ''' <summary>
    ''' Current timeline scale; read from and saved to the user preferences under "LastView".
    ''' </summary>
    Private _viewStyle As String = VIEW_STYLE_DAY
    ''' <summary>
    ''' Lets Me_VisibleChanged run SetFontSize once, on the first visibility change.
    ''' </summary>
    Private _fontsAreResized As Boolean = False

    '   Public Properties
    '
    Friend Property AllowEdit() As Boolean
        Get
            Return _allowEdit
        End Get
        Set(value As Boolean)
            _allowEdit = value
        End Set
    End Property
    Friend Property ViewStyle() As String
        Get
            Return _viewStyle
        End Get
        Set(ByVal value As String)
            ' An empty string is ignored, so a view style is always set; setting the property does
            ' not redraw the grid.
            If value.Length > 0 Then _viewStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when set-up and the first load finished. The host must already handle
    ''' _RequestLoadData, because ShowScheduleView raises it before this returns; any exception is
    ''' logged and the function returns False.
    ''' </summary>
    Friend Function InitializeControl(allowEdit As Boolean, tableName As String, Optional loadedFilter As String = "", Optional descriptionField As String = "Task_Subject", Optional projectField As String = "Planner_Items_ID", Optional startDateField As String = "Task_Start_Date", Optional endDateField As String = "Task_End_Date", Optional colorField As String = "Task_Status", Optional levelField As String = "Item_No", Optional parentTableName As String = "Planner", Optional parentStartField As String = "Start_Date", Optional parentEndField As String = "End_Date", Optional parentKeyField As String = "Planner_KeyID", Optional parentNameField As String = "Planner_ID", Optional personAssignedField As String = "Person_Assigned") As Boolean
        '...............................................................

        InitializeControl = False
        Try
            ' A single flag controls both creating and editing.
            _allowCreate = allowEdit
            _allowEdit = allowEdit
            _tableName = tableName
            _loadedFilter = loadedFilter

            'set the icon of the parent form
            picImage.Visible = False
            ' The parent form's icon is made from the hidden picture box image, so the control
            ' needs to be hosted on a form whose image is a bitmap; otherwise the cast or the
            ' ParentForm access fails and initialization returns False.
            Dim thisImage As Image = picImage.Image
            Dim objBmp As Bitmap = CType(thisImage, Bitmap)
            Dim objHIcon As IntPtr = objBmp.GetHicon()
            Me.ParentForm.Icon = Icon.FromHandle(objHIcon)

            _fullDescFld = descriptionField
            _projectFld = projectField
            _startDateFld = startDateField
            _endDateFld = endDateField
            _colorFld = colorField
            _levelFld = levelField
            _parentKeyFld = parentKeyField
            _parentNameFld = parentNameField
            _personAssignedFld = personAssignedField
            _parentTableName = parentTableName
            _parentStartFld = parentStartField
            _parentEndFld = parentEndField

            ' Start with no filter, so LoadFilters shows every row the first time.
            _lastFilter = _filterAll
            _lastHorPos = 0

            ' Must run before ShowScheduleView: it reads the saved view style and filter field
            ' that the first load uses.
            SetupInterface()

            ShowScheduleView(True)
            DataGridView1.Refresh()

            ' Marked loaded only after the first paint, so filter combobox events raised while
            ' loading are ignored.
            _isLoaded = True
            InitializeControl = True

        Catch ex As Exception
            InitializeControl = False
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Function

    ''' <summary>
    ''' On Error Resume Next means a failing line is skipped and the rest of the set-up still runs.
    ''' </summary>
    Private Sub SetupInterface()
        '...............................

        On Error Resume Next
        Dim secKey As String = ""

        'tooltip properties
        ToolTip1.IsBalloon = True

        ' Collapse and Expand toggle each other; the grid starts fully expanded.
        btnCollapse.Visible = True
        btnExpand.Visible = False

        ' Save, its separator and Cancel are hidden for read-only use.
        btnSave.Visible = _allowEdit
        sepSSave.Visible = _allowEdit
        btnCancel.Visible = _allowEdit

        ' Preferences are kept per section and table, for example "Scheduler-" followed by the
        ' table name, so each table remembers its own filter field and view.
        _filterField = gPrefs.UserPrefRead(_sectionKey & "-" & _tableName, "FilterField", False)
        If _filterField.Length = 0 Then _filterField = _colorFld

        _viewStyle = gPrefs.UserPrefRead(_sectionKey & "-" & _tableName, "LastView", False)
        If _viewStyle.Length = 0 Then _viewStyle = VIEW_STYLE_DAY

        _selectedStartDate = Date.Today
        ' Default one-week range, replaced once data is loaded.
        _selectedEndDate = DateAdd(DateInterval.Day, 7, _selectedStartDate)
        _selectedDate = _selectedStartDate
        _selectedColumn = ""
        _selectedColIdx = 0

        ' Runs last, after the view style and dates are known.
        SetupScheduleGrid()

    End Sub
    ''' <summary>
    ''' Prepares the grid's look and behaviour once; columns and rows are built later by
    ''' ShowScheduleByViewType and ShowDataOnScheduler.
    ''' </summary>
    Private Sub SetupScheduleGrid()
        '...........................................

        Dim myType As Type = DataGridView1.GetType
        ' DoubleBuffered is protected on the grid, so it is set through reflection to reduce
        ' flicker while many cell colours change during a drag. This sits outside the Try, so an
        ' error here goes to the caller's error handling.
        Dim pi As Reflection.PropertyInfo = myType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(DataGridView1, True, Nothing)

        Try
            With DataGridView1
                ' Clears any earlier layout; the real columns are added when the view is built.
                .RowCount = 1
                .ColumnCount = 0
                .Font = New Font("Arial Narrow", 10, FontStyle.Regular)
                .ForeColor = Color.Black
                .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never
                .VirtualMode = True
                .ColumnHeadersVisible = True
                .RowHeadersVisible = True
                .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = True
                ' Cells cannot be typed into; dates change only by dragging bars or through the
                ' host's editor.
                .EditMode = DataGridViewEditMode.EditProgrammatically
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                .ColumnHeadersDefaultCellStyle.BackColor = _clrWeekend
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
                ' Rows grow to fit wrapped header text; painting code then raises short rows to a
                ' 35-pixel minimum.
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                .RowHeadersDefaultCellStyle.BackColor = _clrWeekend
                .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
                ' Columns are sized to their header text, and only one cell is selected at a time.
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.ColumnHeader
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = False
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Fills the filter combobox with the distinct values of _filterField from the task table and
    ''' reselects the previous filter when it is still present.
    ''' </summary>
    Private Sub LoadFilters()
        '......................
        Dim curFilter As String = _lastFilter

        Try
            ' Falls back to the colour field if no filter field has been chosen yet.
            If _filterField.Length = 0 Then _filterField = _colorFld

            With cboFilter
                .Items.Clear()
                ' Sorted, so the "-All-" entry is placed among the values by sort order, not kept
                ' at a fixed position.
                .Sorted = True
                .Items.Add(_filterAll)

                If _schedTbl IsNot Nothing Then
                    If _schedTbl.Rows.Count > 0 Then
                        For Each dRow As DataRow In _schedTbl.Rows
                            ' Reading a column that does not exist throws, which is caught and
                            ' logged and leaves the list partly filled.
                            Dim fltr As String = dRow(_filterField).ToString
                            ' Duplicates are skipped, so each value appears once; empty values
                            ' appear as one empty entry.
                            If Not .Items.Contains(fltr) Then .Items.Add(fltr)
                        Next
                    End If
                End If

                ' A previous filter that no longer exists in the data falls back to "-All-".
                If curFilter.Length = 0 Then
                    curFilter = _filterAll
                Else
                    If Not .Items.Contains(curFilter) Then curFilter = _filterAll
                End If

                ' Setting the text can raise SelectedIndexChanged; that handler does nothing while
                ' the text equals _lastFilter or before loading ends.
                .Text = curFilter
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Drops the loaded data and colour mapping and stores the filter field, filter text, row
    ''' header width and view style in the user preferences.
    ''' </summary>
    Friend Sub CloseControl()
        '............................

        On Error Resume Next
        Dim uSection As String = _sectionKey & "-" & _tableName

        _currentKeyID = ""
        _currentParentKey = ""
        _isLoaded = False

        _schedTbl = Nothing
        _cancelTbl = Nothing
        _cancelParent = Nothing

        ' These values are read back by SetupInterface and ShowScheduleByViewType the next time
        ' the control opens the same table.
        gPrefs.UserPrefSave(uSection, "FilterField", _filterField, False)
        gPrefs.UserPrefSave(uSection, "LastFilter", cboFilter.Text, False)
        gPrefs.UserPrefSave(uSection, "RowHeaderWidth", DataGridView1.RowHeadersWidth.ToString, False)
        gPrefs.UserPrefSave(uSection, "LastView", _viewStyle, False)

        _hasColors = False
        _clrField = ""
        _clrValues = Nothing
        _clrColors = Nothing

    End Sub
#End Region

#Region "  Schedule Data Functions "  '===========================================================================
    '
    '   SCHEDULE DATA FUNCTIONS
    '
    '====================================================================================================

    Friend Sub ReloadData(Optional showSchedule As Boolean = True)
        '.........................................................

        'reload the data
        Try

            ' All four tables are cleared first, so a failed load cannot leave old snapshots
            ' paired with new data.
            _schedTbl = Nothing
            _cancelTbl = Nothing
            _parentTbl = Nothing
            _cancelParent = Nothing

            ' The host fills _schedTbl through the ByRef argument.
            RaiseEvent _RequestLoadData(_schedTbl)

            If _schedTbl IsNot Nothing Then
                ' Appends the view text columns and IsChanged, then fills them; the fill runs only
                ' when the columns were added.
                Dim aflds() As String = _fldsToAdd.Split("|")
                Dim atyps() As String = _typsToAdd.Split("|")
                If mData.AppendFieldsToTable(_schedTbl, aflds, atyps, "ScheduleTable", "", False) Then
                    UpdateDateTextfields()
                End If
                aflds = Nothing
                atyps = Nothing

                ' The plan table is loaded only when a plan table name is configured.
                If _parentTableName.Length > 0 Then
                    'create the parent table for later usage
                    '
                    Dim whrClause As String = ""
                    ' Builds the IN list of distinct plan keys with single quotes doubled. For
                    ' keys A1, B2, A1 the text becomes "'A1', 'B2', ", and the Contains test skips
                    ' the repeated A1.
                    For Each dRow As DataRow In _schedTbl.Rows
                        Dim txt As String = dRow(_parentKeyFld).ToString
                        If Not whrClause.Contains(txt) Then whrClause &= "'" & txt.Replace("'", "''") & "', "
                    Next
                    If whrClause.Length > 0 Then
                        ' Trim removes the trailing space so TrimEnd can remove the last comma,
                        ' giving "'A1', 'B2'".
                        whrClause = whrClause.Trim
                        whrClause = whrClause.TrimEnd(",")
                        ' The plan table is queried by _keyFld, so plan rows are matched to tasks
                        ' through the task's _parentKeyFld value.
                        whrClause = "SELECT * FROM  " & _parentTableName & " WHERE " & _keyFld & " IN(" & whrClause & ")"
                        _parentTbl = gData.ReadDataTable(_connString, whrClause, "", "", "", "", "", "", "", 0, False)
                        If _parentTbl IsNot Nothing Then
                            Dim pflds() As String = Nothing
                            Dim ptyps() As String = Nothing
                            ' One-element arrays add just the IsChanged column to the plan table.
                            ReDim pflds(0)
                            ReDim ptyps(0)
                            pflds(0) = "IsChanged"
                            ptyps(0) = mData.FLDTYPE_INT
                            If mData.AppendFieldsToTable(_parentTbl, pflds, ptyps, "ParentTable", "", False) Then
                                ' Every plan starts unchanged; drags set the flag to 1 and
                                ' SaveScheduleChanges saves only flagged plans.
                                For Each pRow As DataRow In _parentTbl.Rows
                                    pRow.BeginEdit()
                                    pRow("IsChanged") = 0
                                    pRow.EndEdit()
                                Next
                            End If
                            pflds = Nothing
                            ptyps = Nothing
                        End If

                        ' Plan snapshot for Cancel, taken before any drag can change the plan
                        ' table.
                        If _parentTbl IsNot Nothing Then _cancelParent = _parentTbl.Copy

                    End If
                End If
            End If

            ' Rebuilt after loading, because the filter values come from the new data.
            LoadFilters()

            ' Task snapshot taken after the text columns are filled, so Cancel restores them as
            ' well as the dates.
            _cancelTbl = _schedTbl.Copy

            ' ShowScheduleView passes False here and paints by itself after rebuilding the
            ' columns.
            If showSchedule Then ShowScheduleView(True)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Fills the start and end header texts of every view style for each task, so switching views
    ''' needs no recalculation, and clears IsChanged. A row with a non-date start or end throws, and
    ''' the rows after it are left unfilled.
    ''' </summary>
    Private Sub UpdateDateTextfields()
        '.......................

        Try
            If _schedTbl IsNot Nothing Then
                For Each sRow As DataRow In _schedTbl.Rows
                    sRow.BeginEdit()
                    Dim tmpDate As Date = CDate(sRow(_startDateFld))
                    sRow("DayTextStart") = DayText(tmpDate)
                    sRow("WeekTextStart") = WeekText(tmpDate)
                    sRow("MonthTextStart") = MonthText(tmpDate)
                    sRow("QuarterTextStart") = QuarterText(tmpDate)
                    tmpDate = CDate(sRow(_endDateFld))
                    sRow("DayTextEnd") = DayText(tmpDate)
                    sRow("WeekTextEnd") = WeekText(tmpDate)
                    sRow("MonthTextEnd") = MonthText(tmpDate)
                    sRow("QuarterTextEnd") = QuarterText(tmpDate)
                    sRow("IsChanged") = 0
                    sRow.EndEdit()
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Produces the Day-view column header and bar text: the upper-case weekday abbreviation, a
    ''' line break, then the two-digit day and the month abbreviation. Bars are placed by exact text
    ''' equality with column headers, so this format must match in both places.
    ''' </summary>
    Private Function DayText(ByRef thisDate As Date) As String
        '.....................................................

        DayText = ""
        Try
            ' Both formats follow the current culture's day and month names.
            Dim dow As String = Format(thisDate, "ddd")
            Dim shtDay As String = Format(thisDate, "dd-MMM")
            DayText = dow.ToUpper & vbCrLf & shtDay

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Function
    ''' <summary>
    ''' Produces the Week-view text: the year and month-day of the Monday of the date's week,
    ''' upper-cased, as in "year - MMM-dd".
    ''' </summary>
    Private Function WeekText(ByVal dateValue As Date) As String
        '.......................................................

        WeekText = ""
        Try
            ' A Date value always passes IsDate, so the text is always computed here.
            If IsDate(dateValue) Then
                Dim dow As Integer = Weekday(dateValue, vbSunday)
                ' A Sunday moves forward one day to the next Monday, so Sundays belong to the
                ' following week; any other day steps back to its Monday, for example a Thursday
                ' steps back three days.
                If dow = vbSunday Then
                    dateValue = DateAdd(DateInterval.Day, 1, dateValue)
                Else
                    Do Until dow = vbMonday
                        dateValue = DateAdd(DateInterval.Day, -1, dateValue)
                        dow = Weekday(dateValue, vbSunday)
                    Loop
                End If
                ' The year comes from the Monday, so a week that starts in December is labelled
                ' with December's year.
                WeekText = dateValue.Year.ToString & " - " & Format(dateValue, "MMM-dd").ToUpper

            End If
        Catch ex As Exception
            WeekText = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Function
    ''' <summary>
    ''' Produces the Month-view text "year - MMM", upper-cased.
    ''' </summary>
    Private Function MonthText(ByVal dateValue As Date) As String
        '........................................................

        MonthText = ""
        Try
            If IsDate(dateValue) Then
                MonthText = dateValue.Year.ToString & " - " & Format(dateValue, "MMM").ToUpper
            End If
        Catch ex As Exception
            MonthText = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Function
    ''' <summary>
    ''' Produces the Quarter-view text "year - QTR n", where months 1 to 3 give QTR 1, 4 to 6 QTR 2,
    ''' 7 to 9 QTR 3 and 10 to 12 QTR 4.
    ''' </summary>
    Private Function QuarterText(ByVal dateValue As Date) As String
        '............................................................

        QuarterText = ""
        Try
            If IsDate(dateValue) Then
                Select Case DateAndTime.Month(dateValue)
                    Case 1, 2, 3
                        QuarterText = "QTR 1"
                    Case 4, 5, 6
                        QuarterText = "QTR 2"
                    Case 7, 8, 9
                        QuarterText = "QTR 3"
                    Case 10, 11, 12
                        QuarterText = "QTR 4"
                End Select
                QuarterText = dateValue.Year.ToString & " - " & QuarterText
            End If
        Catch ex As Exception
            QuarterText = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Function
    ''' <summary>
    ''' Decides what a left-button press on a bar will drag: the start edge, the end edge or the
    ''' whole bar, using the colours of the neighbouring cells.
    ''' </summary>
    Private Sub GridViewMouseDown(ByVal rowIdx As Integer, ByVal colIdx As Integer)
        '..........................................................................

        Dim curStartDate As Date = Nothing
        Dim curEndDate As Date = Nothing

        Try
            With DataGridView1
                ' Each drag starts with a clean state; a plan row is recognised by its empty task
                ' key.
                _currentKeyID = ""
                _isMovingStart = False
                _isMovingEnd = False
                _movingRowIsParent = False
                _movingRowIdx = rowIdx
                _curColIdx = colIdx
                _apptColor = _cellThisMonth

                ' Task rows carry their key in the first cell's tag and the plan key in the row
                ' header tag; plan rows carry an empty string in the first cell's tag.
                If .Rows(rowIdx).Cells(0).Tag IsNot Nothing Then
                    _currentKeyID = .Rows(rowIdx).Cells(0).Tag.ToString
                    _currentParentKey = .Rows(rowIdx).HeaderCell.Tag.ToString
                End If
                _movingRowIsParent = (_currentKeyID.Length = 0)

                'Moving Left
                '
                If colIdx > 0 Then
                    If .Rows(rowIdx).Cells(colIdx - 1).Style.BackColor = _cellThisMonth Then
                        _isMovingStart = True
                        .Cursor = Cursors.NoMoveHoriz
                    End If
                End If

                'Moving Right
                '
                If colIdx < .Columns.Count - 1 Then
                    If .Rows(rowIdx).Cells(colIdx + 1).Style.BackColor = _cellThisMonth Then
                        _isMovingEnd = True
                        .Cursor = Cursors.NoMoveHoriz
                    End If
                End If

                ' Equal flags mean either an interior cell or a one-cell bar, and both move the
                ' whole bar. For a bar in columns 4 to 8: pressing column 4 moves the start, 8
                ' moves the end, 6 moves everything.
                If _isMovingStart = _isMovingEnd Then
                    _isMovingStart = True
                    _isMovingEnd = True
                    .Cursor = Cursors.SizeAll
                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            ' Clears the drag flags so a failed mouse-down does not leave a drag half started.
            CancelMoving()

        End Try
    End Sub
    ''' <summary>
    ''' Handles one pointer step while dragging: checks the step against the edges of the row's bar
    ''' and of its plan, sets the direction, applies the step to the data and marks the row header.
    ''' </summary>
    Private Sub GridViewMouseMove(ByVal rowIdx As Integer, ByVal colIdx As Integer)
        '.........................................................................

        On Error Resume Next

        Dim numDays As Integer = 0
        Dim startChange As Integer = -1
        Dim endChange As Integer = -1
        Dim prevParentStart As Integer = -1
        Dim nextParentEnd As Integer = -1
        Dim totalColumns As Integer = 0
        Dim chkRow As Integer = 0

        With DataGridView1
            ' Column count, used to reject steps that point past the last column.
            totalColumns = .Columns.Count

            ' For a task row, scans upward to the nearest plan row (tag "000") and reads its bar
            ' columns, which limit how far the task may move.
            If rowIdx > 0 Then
                If .Rows(rowIdx).Tag IsNot Nothing Then
                    If Not .Rows(rowIdx).Tag.ToString = "000" Then
                        For chkRow = rowIdx - 1 To 0 Step -1
                            If .Rows(chkRow).Tag IsNot Nothing Then
                                If .Rows(chkRow).Tag.ToString = "000" Then
                                    RowColorIndexes(prevParentStart, nextParentEnd, chkRow)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' Bar columns of the row under the pointer; these decide whether a step left or right
            ' is allowed.
            RowColorIndexes(startChange, endChange, rowIdx)

            numDays = Math.Abs(_curColIdx - colIdx)

            Select Case True

                ' Steps outside the grid, or without a column change, are ignored.
                Case colIdx = -1, colIdx = totalColumns, numDays = 0
                    Exit Sub

                ' A step left needs a bar that does not start in column 0 and a target column
                ' inside the plan's bar; otherwise the step is dropped.
                Case colIdx < _curColIdx
                    If _curColIdx = 0 Then Exit Sub
                    If Not startChange > 0 Then Exit Sub
                    If Not colIdx > 0 Then Exit Sub
                    If prevParentStart > -1 And colIdx < prevParentStart Then Exit Sub
                    _isMovingBack = True

                ' A step right needs a bar whose end was found before the last column, and a
                ' target not beyond the plan's end.
                Case colIdx > _curColIdx
                    If _curColIdx = totalColumns Then Exit Sub
                    If endChange <= 0 Or endChange >= totalColumns Then Exit Sub
                    If nextParentEnd > -1 And colIdx > nextParentEnd Then Exit Sub
                    _isMovingBack = False

                Case Else
                    Exit Sub

            End Select

            ' Accumulates the absolute step size; GridViewMouseUp only checks whether it is above
            ' zero.
            _movingDiff = numDays + _movingDiff
            GridViewRecolorTheRow(_movingRowIdx, colIdx)
            ' The next step is measured from this column.
            _curColIdx = colIdx

            If numDays <> 0 Then
                Dim itmName As String = .Rows(_movingRowIdx).HeaderCell.Value.ToString
                ' Stars are trimmed first so repeated steps do not stack markers; the "***" prefix
                ' marks an unsaved change and SetSaveCancelButtons removes it.
                itmName = itmName.TrimStart("*")
                .Rows(_movingRowIdx).HeaderCell.Value = "***" & itmName
            End If

            _isMoving = True
        End With

    End Sub
    ''' <summary>
    ''' Returns the first coloured column of a row and the last column of that first coloured run.
    ''' For cells empty, empty, bar, bar, empty it gives 2 and 3. With no bar both stay -1; a bar
    ''' reaching the last column leaves the end at -1.
    ''' </summary>
    Private Sub RowColorIndexes(ByRef colStart As Integer, ByRef colEnd As Integer, ByVal rowIdx As Integer)
        '........................................................................................

        Dim chk As Integer = 0

        Try
            colStart = -1
            colEnd = -1

            With DataGridView1
                For chk = 0 To .Columns.Count - 1
                    If .Rows(rowIdx).Cells(chk).Style.BackColor = _cellThisMonth Then
                        If colStart > -1 Then
                            colEnd = chk - 1
                            Exit Sub
                        End If
                    Else
                        If colStart = -1 Then colStart = chk
                    End If
                Next
            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Ends a drag: any movement marks the schedule as changed, switching the toolbar to Save or
    ''' Cancel, and then all drag state is reset.
    ''' </summary>
    Private Sub GridViewMouseUp(ByVal rowIdx As Integer, ByVal colIdx As Integer)
        '.........................................................................

        'move the appt in the schedule table
        On Error Resume Next

        ' Any drag that moved at least one column enables Save and Cancel and locks filtering,
        ' view changes, Refresh and Close.
        If _movingDiff > 0 Then
            _hasChanges = True
            _allowSave = False
            SetSaveCancelButtons()
        End If

        DataGridView1.Cursor = Cursors.Default
        ' Clears the drag flags, which lets the next mouse-down start a new drag.
        CancelMoving()

        _movingDiff = 0
        _curColIdx = 0
        _curStart = 0
        _curEnd = 0
        _movingRowIdx = 0
        _movingKeyID = ""
        _apptColor = _cellThisMonth

    End Sub
    ''' <summary>
    ''' Used when a plan edge is dragged: pulls every task of the current plan inside the new plan
    ''' range. A task starting before the new plan start gets that start, and a task ending after
    ''' the new plan end gets that end; other tasks are left as they were.
    ''' </summary>
    Private Sub CheckParentStartEndDates(ByVal pStartDate As Date, ByVal pEndDate As Date)
        '.............................................................................

        Dim filter As String = ""
        Dim tsDate As Date = Date.Today
        Dim teDate As Date = Date.Today
        Dim txtStart As String = ""
        Dim txtEnd As String = ""
        ' Names of the text columns for the current view, for example "WeekTextStart" in Week
        ' view.
        Dim fldStartText As String = _viewStyle & "TextStart"
        Dim fldEndText As String = _viewStyle & "TextEnd"
        Dim iRow As Integer = 0

        Try
            ' Runs only for a dragged plan row with a known plan key.
            If _movingRowIsParent And _currentParentKey.Length > 0 Then
                filter = _parentKeyFld & " = '" & _currentParentKey & "'"
                Dim nRows() As DataRow = _schedTbl.Select(filter)
                If nRows IsNot Nothing Then
                    If nRows.Length > 0 Then
                        For iRow = 0 To nRows.GetUpperBound(0)
                            Dim pdateChanged As Boolean = False
                            nRows(iRow).BeginEdit()
                            If CDate(nRows(iRow)(_startDateFld)) < pStartDate Then
                                nRows(iRow)(_startDateFld) = pStartDate
                                pdateChanged = True
                            End If
                            If CDate(nRows(iRow)(_endDateFld)) > pEndDate Then
                                nRows(iRow)(_endDateFld) = pEndDate
                                pdateChanged = True
                            End If

                            ' Only changed tasks get new header texts, IsChanged = 1 and a
                            ' repaint; unchanged rows have their edit cancelled so their values
                            ' stay as they were.
                            If pdateChanged Then
                                tsDate = CDate(nRows(iRow)(_startDateFld))
                                teDate = CDate(nRows(iRow)(_endDateFld))
                                DateTextByViewStyle(txtStart, txtEnd, tsDate, teDate)
                                nRows(iRow)(fldStartText) = txtStart
                                nRows(iRow)(fldEndText) = txtEnd
                                nRows(iRow)("IsChanged") = 1
                                nRows(iRow).EndEdit()

                                'need to recolor the parent row
                                '
                                RecolorRowByKeyID(nRows(iRow))

                            Else
                                nRows(iRow).CancelEdit()
                            End If

                        Next
                    End If
                End If


            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Repaints the grid row whose first-cell tag equals the task key: cells from the column headed
    ''' with the start text through the column headed with the end text take the status colour and
    ''' plan-name tooltip, and all other cells are cleared.
    ''' </summary>
    Private Sub RecolorRowByKeyID(ByVal itmRow As DataRow)
        '..................................................

        Dim schedKey As String = ""
        Dim itmColor As Color = Color.White
        Dim fldStartText As String = _viewStyle & "TextStart"
        Dim fldEndText As String = _viewStyle & "TextEnd"
        Dim inItmDateRange As Boolean = False
        Dim actionHt As Integer = 35
        Dim iRow As Integer = 0

        Try
            schedKey = itmRow(_keyFld).ToString
            With DataGridView1
                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Cells(0).Tag IsNot Nothing Then
                        If .Rows(iRow).Cells(0).Tag.ToString = schedKey Then
                            Dim itmsName As String = itmRow(_colorFld).ToString
                            itmColor = ColorByText(itmsName)
                            Dim tsText As String = itmRow(fldStartText).ToString
                            Dim teText As String = itmRow(fldEndText).ToString
                            Dim pName As String = itmRow(_parentNameFld).ToString
                            ' The tooltip uses the plan name up to its first " - ".
                            If pName.Contains(" - ") Then pName = pName.Substring(0, pName.IndexOf(" - ")).Trim

                            For iCol = 0 To .Columns.Count - 1

                                ' The range starts at the column whose header equals the start
                                ' text; when no header matches, nothing in the row is coloured.
                                If .Columns(iCol).HeaderText = tsText Then inItmDateRange = True

                                Dim useColor As Color = itmColor
                                Dim newHint As String = pName
                                If Not inItmDateRange Then
                                    newHint = ""
                                    useColor = _cellThisMonth
                                End If
                                .Rows(iRow).Cells(iCol).Style.BackColor = useColor
                                .Rows(iRow).Cells(iCol).Style.SelectionBackColor = useColor
                                .Rows(iRow).Cells(iCol).ToolTipText = newHint

                                ' The end column is painted before the range closes, so the end is
                                ' inclusive; when the end text has no column, colour runs to the
                                ' right edge.
                                If .Columns(iCol).HeaderText = teText Then inItmDateRange = False
                            Next iCol

                            .AutoResizeRow(iRow)

                            ' Rows are kept at least 35 pixels tall so bars stay easy to grab.
                            If .Rows(iRow).Height < actionHt Then .Rows(iRow).Height = actionHt

                            Exit For
                        End If
                    End If
                Next 'next row
            End With

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Applies one drag step to the data and repaints. On a task row only that task is selected; on
    ''' a plan row every task of that plan is selected. For each task the steps run in this order.
    ''' First, on the first task only, read the plan dates and shift them by the same step. Second,
    ''' when one edge of a plan is dragged, pull the plan's tasks inside that range. Third, shift the
    ''' task, unless one edge of a plan is being dragged. Fourth, clamp the task into its plan.
    ''' Fifth, write the dates, texts and IsChanged. Last, repaint the task and plan rows.
    ''' </summary>
    Private Sub GridViewRecolorTheRow(ByVal rowIdx As Integer, ByVal colIdx As Integer)
        '.............................................................

        Dim itmRow() As DataRow = Nothing
        Dim stdate As Date = Date.Today
        Dim etDate As Date = Date.Today
        Dim curStartDate As Date = Date.Today
        Dim curEndDate As Date = Date.Today
        Dim parentKey As String = ""
        Dim filter As String = ""
        Dim inItmDateRange As Boolean = False
        Dim useColor As Color = Color.Pink
        Dim newParentRange As Boolean = False
        ' True when the whole bar moves, as opposed to one edge.
        Dim movingMultiple As Boolean = _isMovingStart And _isMovingEnd
        Dim numDays As Integer = 0
        Dim parentRowIdx As Integer = -1
        Dim actionHt As Integer = 35
        Dim schedRow As Integer = 0
        Dim iRow As Integer = 0
        Dim iCol As Integer = 0

        '...............................................................

        Try
            numDays = Math.Abs(_curColIdx - colIdx)
            ' A call without a column change does nothing.
            If numDays = 0 Then Exit Sub

            'determine if we are moving the row or just a part of the row
            '
            If _currentKeyID.Length > 0 Then
                filter = _keyFld & " = '" & _currentKeyID & "'"
            Else
                If _movingRowIsParent Then filter = _parentKeyFld & " = '" & _currentParentKey & "'"
            End If

            If filter.Length > 0 Then

                itmRow = _schedTbl.Select(filter)

                If itmRow IsNot Nothing Then

                    Dim dateChange As Integer = numDays
                    Dim fldStartText As String = _viewStyle & "TextStart"
                    Dim fldEndText As String = _viewStyle & "TextEnd"
                    Dim txtStart As String = ""
                    Dim txtEnd As String = ""

                    ' Upper bound, so the loop runs once for each selected task and not at all for
                    ' an empty selection.
                    Dim iRowCount As Integer = itmRow.GetUpperBound(0)

                    'loop thru the rows of the groupCode
                    '
                    For schedRow = 0 To iRowCount

                        ' 1) add the dateChange to the dates for this row
                        '
                        stdate = CDate(itmRow(schedRow)(_startDateFld))
                        etDate = CDate(itmRow(schedRow)(_endDateFld))
                        parentKey = ""

                        If _parentKeyFld.Length > 0 Then
                            parentKey = itmRow(schedRow)(_parentKeyFld).ToString
                            ' When no plan row matches, the plan dates keep their initial value of
                            ' today.
                            If schedRow = 0 Then ParentDatesByKey(curStartDate, curEndDate, parentKey)
                        End If

                        ' curStartDate and curEndDate now hold the plan range shifted by the same
                        ' step as the bar. It is read and shifted once per step, on the first row,
                        ' before the plan row is written.
                        If schedRow = 0 Then AdjustDatesByViewStyle(curStartDate, curEndDate, dateChange)

                        'first make sure the parent row is large enough, if not then update it
                        '
                        If _movingRowIsParent Then
                            ' Dragging one edge of a plan first pulls the plan's tasks inside the
                            ' new range; moving a whole plan shifts its tasks instead.
                            If _currentParentKey.Length > 0 And Not movingMultiple Then
                                CheckParentStartEndDates(curStartDate, curEndDate)
                            End If
                        End If

                        '.......................................................................
                        '   NOTE: IF we are moving the entire row, then we need to update
                        '       the parent data before we update the task data
                        Dim updateTaskRow As Boolean = True
                        ' For a plan edge drag the tasks are not shifted; the plan row's grid
                        ' index is found instead, by the first row whose header tag is the plan
                        ' key, which is the plan row because it is painted above its tasks.
                        If _movingRowIsParent And Not movingMultiple Then
                            updateTaskRow = False
                            With DataGridView1
                                For iRow = 0 To .Rows.Count - 1
                                    If .Rows(iRow).Cells(0).Tag IsNot Nothing Then
                                        If .Rows(iRow).HeaderCell.Tag.ToString = parentKey Then
                                            parentRowIdx = iRow
                                            Exit For
                                        End If
                                    End If
                                Next
                            End With
                        End If
                        '.......................................................................

                        If updateTaskRow Then

                            ' Shifts the task by the same step, moving only the edges chosen on
                            ' mouse-down.
                            AdjustDatesByViewStyle(stdate, etDate, dateChange)

                            'need to adjust the dates so that they line up with the start of the parent row
                            '
                            If Not _movingRowIsParent Then
                                ' A dragged task is clamped into its plan's stored range, so it
                                ' cannot leave the plan; when it would end before it starts, the
                                ' end is set to the start.
                                AdjustDatesToParentRow(stdate, etDate, parentKey)
                            End If

                            'get the text displaying the start and end dates
                            '
                            DateTextByViewStyle(txtStart, txtEnd, stdate, etDate)

                            'update values in the data table
                            '
                            itmRow(schedRow).BeginEdit()
                            itmRow(schedRow)(_startDateFld) = stdate
                            itmRow(schedRow)(_endDateFld) = etDate
                            itmRow(schedRow)(fldStartText) = txtStart
                            itmRow(schedRow)(fldEndText) = txtEnd
                            ' IsChanged = 1 puts the row into the set that SaveScheduleChanges
                            ' sends to the host.
                            itmRow(schedRow)("IsChanged") = 1
                            itmRow(schedRow).EndEdit()
                            '
                            '........................................................

                            'recolor the entire row
                            '
                            Dim schedKey As String = itmRow(schedRow)(_keyFld).ToString
                            Dim itmName As String = itmRow(schedRow)(_projectFld).ToString
                            If _movingRowIsParent Then itmName = itmRow(schedRow)(_parentNameFld).ToString

                            If itmName.Contains(" - ") Then
                                itmName = itmName.Substring(0, itmName.IndexOf(" - ")).Trim
                            End If

                            With DataGridView1
                                For iRow = 0 To .Rows.Count - 1
                                    If .Rows(iRow).Cells(0).Tag IsNot Nothing Then
                                        If .Rows(iRow).Cells(0).Tag.ToString = schedKey Then
                                            Dim itmsName As String = itmRow(schedRow)(_colorFld).ToString
                                            useColor = ColorByText(itmsName)

                                            For iCol = 0 To .Columns.Count - 1

                                                ' Colour runs from the column headed with the new
                                                ' start text through the column headed with the new
                                                ' end text, inclusive.
                                                If .Columns(iCol).HeaderText = txtStart Then inItmDateRange = True

                                                Dim newColor As Color = useColor
                                                Dim newHint As String = itmName
                                                If Not inItmDateRange Then
                                                    newHint = ""
                                                    newColor = _cellThisMonth
                                                End If

                                                .Rows(iRow).Cells(iCol).Style.BackColor = newColor
                                                .Rows(iRow).Cells(iCol).Style.SelectionBackColor = newColor
                                                .Rows(iRow).Cells(iCol).ToolTipText = newHint

                                                If .Columns(iCol).HeaderText = txtEnd Then inItmDateRange = False
                                            Next

                                            .AutoResizeRow(iRow)

                                            If .Rows(iRow).Height < actionHt Then .Rows(iRow).Height = actionHt

                                            'if we are moving the parent then our first iRow is the newParentStartRow
                                            '
                                            If _movingRowIsParent And iRow > 0 Then
                                                If Not newParentRange Then
                                                    parentRowIdx = iRow - 1
                                                    newParentRange = True
                                                End If
                                            End If

                                            Exit For
                                        End If
                                    End If
                                Next

                            End With
                        End If

                        'recolor the parent row with its new date range
                        '
                        With DataGridView1
                            ' The plan row is repainted once per step, on the first task, after
                            ' its shifted dates are stored.
                            If _movingRowIsParent And parentRowIdx > -1 Then
                                inItmDateRange = False
                                Dim parentColor As Color = _clrParent
                                If schedRow = 0 Then
                                    ' Writes the shifted plan dates into the plan table and flags
                                    ' the plan as changed.
                                    UpdateParentDatesByKey(curStartDate, curEndDate, parentKey)
                                    DateTextByViewStyle(txtStart, txtEnd, curStartDate, curEndDate)
                                    Dim pName As String = .Rows(parentRowIdx).HeaderCell.Value.ToString
                                    If pName.Contains(" - ") Then pName = pName.Substring(0, pName.IndexOf(" - ")).Trim

                                    For iCol = 0 To .Columns.Count - 1
                                        If .Columns(iCol).HeaderText = txtStart Then inItmDateRange = True

                                        If inItmDateRange Then
                                            .Rows(parentRowIdx).Cells(iCol).ToolTipText = pName
                                            parentColor = _clrParent
                                        Else
                                            .Rows(parentRowIdx).Cells(iCol).ToolTipText = ""
                                            parentColor = _cellThisMonth
                                        End If

                                        .Rows(parentRowIdx).Cells(iCol).Style.BackColor = parentColor
                                        .Rows(parentRowIdx).Cells(iCol).Style.SelectionBackColor = parentColor

                                        If .Columns(iCol).HeaderText = txtEnd Then inItmDateRange = False
                                    Next

                                    .AutoResizeRow(parentRowIdx)

                                    If .Rows(parentRowIdx).Height < actionHt Then .Rows(parentRowIdx).Height = actionHt
                                End If
                            End If
                        End With

                    Next 'next row in the groupCode
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")

        Finally
            ' Drops the reference to the selected task rows.
            If itmRow IsNot Nothing Then itmRow = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Clamps a task's dates into its plan's range from the plan table. A task that starts two days
    ''' before the plan begins at the plan start; if clamping leaves the start after the end, the
    ''' end is set to the start. An unknown plan key leaves the dates unchanged.
    ''' </summary>
    Private Sub AdjustDatesToParentRow(ByRef pStartDate As Date, ByRef pEndDate As Date, ByVal parentKey As String)
        '........................................................................................

        Dim iRow As Integer = 0

        Try
            If _parentTbl IsNot Nothing Then
                For iRow = 0 To _parentTbl.Rows.Count - 1
                    If _parentTbl.Rows(iRow)(_keyFld).ToString = parentKey Then
                        If pStartDate < CDate(_parentTbl.Rows(iRow)(_parentStartFld)) Then
                            pStartDate = CDate(_parentTbl.Rows(iRow)(_parentStartFld))
                        End If

                        If pEndDate > CDate(_parentTbl.Rows(iRow)(_parentEndFld)) Then
                            pEndDate = CDate(_parentTbl.Rows(iRow)(_parentEndFld))
                        End If

                        If pStartDate > pEndDate Then pEndDate = pStartDate

                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Shifts the chosen edges by one step. Day view uses the column count passed in; Week, Month
    ''' and Quarter views use a fixed 7, 30 or 90 days per call, whatever the number of columns
    ''' crossed.
    ''' </summary>
    Private Sub AdjustDatesByViewStyle(ByRef startDate As Date, ByRef endDate As Date, ByVal numDays As Integer)
        '....................................................................

        Try
            Select Case _viewStyle
                Case VIEW_STYLE_WEEK
                    numDays = 7
                Case VIEW_STYLE_MONTH
                    numDays = 30
                Case VIEW_STYLE_QTR
                    numDays = 90
                Case Else

            End Select

            ' Going back subtracts the days. Only the flagged edges move, so a start-edge drag in
            ' Week view moves the start seven days and leaves the end.
            If _isMovingBack Then
                If _isMovingStart Then startDate = DateAdd(DateInterval.Day, 0 - numDays, startDate)
                If _isMovingEnd Then endDate = DateAdd(DateInterval.Day, 0 - numDays, endDate)

            Else
                If _isMovingStart Then startDate = DateAdd(DateInterval.Day, numDays, startDate)
                If _isMovingEnd Then endDate = DateAdd(DateInterval.Day, numDays, endDate)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Chooses the same text formatter the column headers use, so the returned start and end texts
    ''' can be matched against header text to place a bar.
    ''' </summary>
    Private Sub DateTextByViewStyle(ByRef startText As String, ByRef endText As String, ByVal startDate As Date, ByVal endDate As Date)
        '....................................................................

        Try
            Select Case _viewStyle
                Case VIEW_STYLE_WEEK
                    startText = WeekText(startDate)
                    endText = WeekText(endDate)

                Case VIEW_STYLE_MONTH
                    startText = MonthText(startDate)
                    endText = MonthText(endDate)

                Case VIEW_STYLE_QTR
                    startText = QuarterText(startDate)
                    endText = QuarterText(endDate)

                Case Else
                    startText = DayText(startDate)
                    endText = DayText(endDate)

            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Looks up a plan's start and end dates by key in the plan table; when no row matches, the
    ''' ByRef dates keep their incoming values.
    ''' </summary>
    Private Sub ParentDatesByKey(ByRef pStartDate As Date, ByRef pEndDate As Date, ByVal parentKey As String)
        '........................................................................................

        Dim iRow As Integer = 0

        Try
            If _parentTbl IsNot Nothing Then
                For iRow = 0 To _parentTbl.Rows.Count - 1
                    If _parentTbl.Rows(iRow)(_keyFld).ToString = parentKey Then
                        pStartDate = CDate(_parentTbl.Rows(iRow)(_parentStartFld))
                        pEndDate = CDate(_parentTbl.Rows(iRow)(_parentEndFld))
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Writes new start and end dates to the matching plan row and sets IsChanged = 1, so
    ''' SaveScheduleChanges will send the plan to the host.
    ''' </summary>
    Private Sub UpdateParentDatesByKey(ByRef pStartDate As Date, ByRef pEndDate As Date, ByVal parentKey As String)
        '........................................................................................

        Dim iRow As Integer = 0

        Try
            If _parentTbl IsNot Nothing Then
                For iRow = 0 To _parentTbl.Rows.Count - 1
                    If _parentTbl.Rows(iRow)(_keyFld).ToString = parentKey Then
                        _parentTbl.Rows(iRow).BeginEdit()
                        _parentTbl.Rows(iRow)(_parentStartFld) = pStartDate
                        _parentTbl.Rows(iRow)(_parentEndFld) = pEndDate
                        _parentTbl.Rows(iRow)("IsChanged") = 1
                        _parentTbl.Rows(iRow).EndEdit()

                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub


#End Region

#Region "  Loading & Viewing the Schedule "  '====================================================================
    '
    '   LOADING & VIEWING THE SCHEDULE FUNCTIONS
    '
    '====================================================================================================

    Private Sub LoadSchedule()
        '.........................  

        If _viewStyle.Length = 0 Then _viewStyle = VIEW_STYLE_DAY

        ' Columns must exist before rows are painted, because painting matches bar texts against
        ' column headers.
        ShowScheduleByViewType()
        ShowDataOnScheduler()

    End Sub
    ''' <summary>
    ''' Rebuilds the timeline columns for the current view between the padded earliest start and
    ''' latest end, capped at one year of columns, and restores the row header width and scroll
    ''' position.
    ''' </summary>
    Private Sub ShowScheduleByViewType()
        '................................

        Dim MonthList As New List(Of String)
        Dim onDate As Date = Date.Today
        Dim filter As String = ""
        Dim thisCol As String = ""
        Dim newFont As Font = Nothing
        Dim lastSHO As Integer = 0
        Dim dayIncr As Integer = 1
        Dim colIdx As Integer = 0

        'year and month text

        Try
            With DataGridView1

                ' The scroll offset is kept before clearing and restored after the columns are
                ' rebuilt.
                lastSHO = .HorizontalScrollingOffset
                .Rows.Clear()
                .Columns.Clear()
                .SuspendLayout()

                newFont = New Font("Arial", 9, FontStyle.Regular)

                If _schedTbl IsNot Nothing Then
                    Select Case cboFilter.Text
                        Case _filterAll, ""
                        Case Else
                            filter = " (" & _filterField & "  = '" & cboFilter.Text & "') "
                    End Select

                    Dim aggValue As Object = Nothing
                    ' With a plan table, the range spans from the earliest plan start to the
                    ' latest plan end.
                    If _parentTbl IsNot Nothing Then
                        aggValue = _parentTbl.Compute("MIN(" & _parentStartFld & ")", "")
                        If aggValue IsNot Nothing Then
                            If IsDate(aggValue) Then _selectedStartDate = CDate(aggValue)
                        End If
                        aggValue = _parentTbl.Compute("MAX(" & _parentEndFld & ")", "")
                        If aggValue IsNot Nothing Then
                            If IsDate(aggValue) Then _selectedEndDate = CDate(aggValue)
                        End If

                    Else
                        If aggValue IsNot Nothing Then
                            If IsDate(aggValue) Then _selectedStartDate = CDate(aggValue)
                        End If
                        ' Without a plan table, the range ends at the latest task end.
                        aggValue = _schedTbl.Compute("MAX(" & _endDateFld & ")", "")
                        If aggValue IsNot Nothing Then
                            If IsDate(aggValue) Then _selectedEndDate = CDate(aggValue)
                        End If
                    End If

                    ' Padding added on both sides: 7 days in Day view, 14 in Week view, 30 in
                    ' Month view and 90 in Quarter view.
                    Select Case _viewStyle
                        Case VIEW_STYLE_DAY
                            dayIncr = 7
                        Case VIEW_STYLE_WEEK
                            dayIncr = 14
                        Case VIEW_STYLE_MONTH
                            dayIncr = 30
                        Case VIEW_STYLE_QTR
                            dayIncr = 90
                    End Select

                    _selectedStartDate = DateAdd(DateInterval.Day, 0 - dayIncr, _selectedStartDate)
                    _selectedEndDate = DateAdd(DateInterval.Day, dayIncr, _selectedEndDate)

                End If

                ' Starts at -1 so the first added column has index 0.
                colIdx = -1
                onDate = _selectedStartDate

                Dim lastCheckDate As Date = _selectedEndDate
                ' A range longer than 365 days is cut to 365 days after the start; in Day view
                ' that gives at most 366 columns, since the loop includes the last day.
                If DateDiff(DateInterval.Day, _selectedStartDate, _selectedEndDate) > 365 Then lastCheckDate = DateAdd(DateInterval.Day, 365, _selectedStartDate)

                Do Until onDate > lastCheckDate

                    Select Case _viewStyle
                        Case VIEW_STYLE_DAY
                            thisCol = DayText(onDate)
                            dayIncr = 1

                        Case VIEW_STYLE_WEEK
                            thisCol = WeekText(onDate)
                            dayIncr = 7

                        Case VIEW_STYLE_MONTH
                            thisCol = MonthText(onDate)
                            dayIncr = 30

                        Case VIEW_STYLE_QTR
                            thisCol = QuarterText(onDate)
                            dayIncr = 90

                        Case Else

                    End Select

                    ' The header text is the date text; bars are later placed by comparing task
                    ' texts with this header text.
                    .Columns.Add(thisCol, thisCol)
                    colIdx += 1
                    .Columns(colIdx).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(colIdx).HeaderCell.Style.Font = newFont
                    .Columns(colIdx).HeaderCell.Style.WrapMode = DataGridViewTriState.True
                    ' Each column is as wide as its header text.
                    .Columns(colIdx).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader

                    ' Month and quarter columns step by calendar months, so each month or quarter
                    ' has one column.
                    Select Case _viewStyle
                        Case VIEW_STYLE_MONTH
                            onDate = DateAdd(DateInterval.Month, 1, onDate)
                        Case VIEW_STYLE_QTR
                            onDate = DateAdd(DateInterval.Month, 3, onDate)
                        Case Else
                            onDate = DateAdd(DateInterval.Day, dayIncr, onDate)
                    End Select

                Loop

                Dim uSection As String = _sectionKey & "-" & _tableName
                ' A missing, zero or non-numeric stored width falls back to 500.
                Dim clmHead As String = gPrefs.UserPrefRead(uSection, "RowHeaderWidth", False)
                If clmHead.Length = 0 Or clmHead = "0" Then
                    clmHead = "500"
                ElseIf Not IsNumeric(clmHead) Then
                    clmHead = "500"
                End If
                .RowHeadersWidth = CInt(clmHead)
                .HorizontalScrollingOffset = lastSHO
                .ResumeLayout(True)

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Paints one row per plan and one per task, from the filtered task rows: plan rows in the plan
    ''' colour across the plan's range, task rows in their status colour across their own range.
    ''' </summary>
    Private Sub ShowDataOnScheduler()
        '............................
        Dim filter As String = ""
        ' A copy, so painting never touches the working table's rows.
        Dim useSchedTable As DataTable = If(_schedTbl Is Nothing, Nothing, _schedTbl.Copy)
        Dim cellChanged As Boolean = False
        Dim useColor As Color = Color.Pink
        Dim actionHt As Integer = 35
        Dim rowParents As New ArrayList
        Dim parentChanged As Boolean = False
        Dim iRow As Integer = 0
        Dim itmRow As Integer = 0
        Dim iCol As Integer = 0

        Try
            With DataGridView1
                .Rows.Clear()
                .SuspendLayout()

                If _schedTbl IsNot Nothing Then
                    If _schedTbl.Rows.Count > 0 Then
                        Dim aggValue As Object = Nothing

                        Select Case cboFilter.Text
                            Case _filterAll, ""
                            Case Else
                                ' Single quotes in the filter value are doubled for the DataView
                                ' filter expression; the filtered rows are copied into a new table
                                ' for painting.
                                filter = " (" & _filterField & "  = '" & cboFilter.Text.Replace("'", "''") & "') "
                                Dim dv As DataView = _schedTbl.DefaultView
                                dv.RowFilter = filter
                                useSchedTable = dv.ToTable
                        End Select

                        aggValue = useSchedTable.Compute("MIN(" & _startDateFld & ")", filter)
                        If aggValue IsNot Nothing Then
                            If IsDate(aggValue) Then _selectedStartDate = CDate(aggValue)
                        End If
                        aggValue = useSchedTable.Compute("MAX(" & _endDateFld & ")", "")
                        If aggValue IsNot Nothing Then
                            If IsDate(aggValue) Then _selectedEndDate = CDate(aggValue)
                        End If

                        Dim fldStartText As String = _viewStyle & "TextStart"
                        Dim fldEndText As String = _viewStyle & "TextEnd"

                        ' The first row's task key becomes the current key until the user clicks
                        ' elsewhere.
                        _currentKeyID = useSchedTable.Rows(0)(_keyFld).ToString

                        ' NOTE: Rows are assumed to be sorted by Parent row and then Level
                        itmRow = 0
                        For iRow = 0 To useSchedTable.Rows.Count - 1
' After a plan row is added, the GoTo returns here to read the same data row again, so the task
' appears directly below its plan; on that second pass the plan key is already known and the row
' is added as a task.
addItemRow:
                            Dim itmKey As String = useSchedTable.Rows(iRow)(_keyFld).ToString
                            Dim itmLevel As Object = useSchedTable.Rows(iRow)(_levelFld)
                            Dim itmName As String = useSchedTable.Rows(iRow)(_fullDescFld).ToString
                            Dim itmDate As String = useSchedTable.Rows(iRow)(_personAssignedFld).ToString
                            Dim itmsName As String = useSchedTable.Rows(iRow)(_colorFld).ToString
                            Dim tsText As String = useSchedTable.Rows(iRow)(fldStartText).ToString
                            Dim teText As String = useSchedTable.Rows(iRow)(fldEndText).ToString
                            Dim parentKey As String = useSchedTable.Rows(iRow)(_parentKeyFld).ToString
                            Dim parentName As String = ""

                            cellChanged = False

                            parentChanged = False
                            Dim chkColor As String = itmsName
                            If chkColor.Contains("-") Then
                                Dim tmpColor As String = itmsName.Substring(0, chkColor.IndexOf("-"))
                                If IsNumeric(tmpColor) Then chkColor = chkColor.Substring(chkColor.IndexOf("-") + 1).Trim
                            End If

                            .Rows.Add() : itmRow = .Rows.Count - 1

                            ' The first time a plan key appears, this row becomes the plan row:
                            ' level "000", empty task key, bold header, the plan marker in
                            ' ErrorText, and the plan name.
                            If Not rowParents.Contains(parentKey) Then
                                parentChanged = True
                                parentName = useSchedTable.Rows(iRow)(_projectFld).ToString
                                itmName = useSchedTable.Rows(iRow)(_parentNameFld).ToString
                                itmLevel = "000"   'we use '000' to identify a parent row
                                itmKey = ""

                                .Rows(itmRow).HeaderCell.Style.Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                                .Rows(itmRow).HeaderCell.ErrorText = _parentTag

                                'add the parent name
                                parentName = useSchedTable.Rows(iRow)(_parentNameFld).ToString
                                rowParents.Add(parentKey)

                                'check the date of the parent and adjust the start and end date if needed
                                '
                                Dim pStart As Date = CDate(useSchedTable.Rows(iRow)(_startDateFld))
                                Dim pEnd As Date = CDate(useSchedTable.Rows(iRow)(_endDateFld))
                                If _parentTbl IsNot Nothing Then
                                    aggValue = _parentTbl.Compute("MIN(" & _parentStartFld & ")", _keyFld & " = '" & parentKey & "'")
                                    If IsDate(aggValue) Then pStart = CDate(aggValue)
                                    aggValue = _parentTbl.Compute("MAX(" & _parentEndFld & ")", _keyFld & " = '" & parentKey & "'")
                                    If IsDate(aggValue) Then pEnd = CDate(aggValue)
                                End If

                                'get the range of dates for the parent row
                                '
                                DateTextByViewStyle(tsText, teText, pStart, pEnd)

                            Else
                                ' Task rows use a regular header font, no plan marker, and the
                                ' status text as tooltip.
                                .Rows(itmRow).HeaderCell.Style.Font = New Font("Arial", .Font.Size, FontStyle.Regular)
                                .Rows(itmRow).HeaderCell.ErrorText = ""
                                parentName = useSchedTable.Rows(iRow)(_colorFld).ToString
                            End If

                            ' Keeps the text after the first " - ", so a name like "P7 - Alpha"
                            ' shows "Alpha".
                            If parentName.Contains(" - ") Then parentName = parentName.Substring(parentName.IndexOf(" - ") + 3).Trim

                            ' These tags are read by the mouse handlers: the first cell holds the
                            ' task key, the row tag the level ("000" for plans), and the header
                            ' tag the plan key.
                            .Rows(itmRow).Cells(0).Tag = itmKey
                            .Rows(itmRow).Tag = itmLevel
                            .Rows(itmRow).HeaderCell.Value = itmName
                            .Rows(itmRow).HeaderCell.Tag = parentKey

                            useColor = ColorByText(itmsName)
                            If parentChanged Then useColor = _clrParent

                            For iCol = 0 To .Columns.Count - 1

                                ' Colour starts at the start-text column and stops after the
                                ' end-text column; when the start text has no column, the row
                                ' stays empty.
                                If .Columns(iCol).HeaderText = tsText Then cellChanged = True

                                Dim newColor As Color = useColor
                                Dim newHint As String = parentName
                                If Not cellChanged Then
                                    newHint = ""
                                    newColor = _cellThisMonth
                                End If

                                .Rows(itmRow).Cells(iCol).Style.BackColor = newColor
                                .Rows(itmRow).Cells(iCol).Style.SelectionBackColor = newColor
                                .Rows(itmRow).Cells(iCol).ToolTipText = newHint

                                If .Columns(iCol).HeaderText = teText Then cellChanged = False

                            Next

                            .AutoResizeRow(itmRow)
                            If .Rows(itmRow).Height < actionHt Then .Rows(itmRow).Height = actionHt

                            'after a parent row, add the individual appointment of the same data row
                            '
                            If parentChanged Then GoTo addItemRow

                        Next 'next row in the codeGroup

                    End If
                End If

                ' Puts back the scroll offset saved before the rebuild.
                .HorizontalScrollingOffset = _lastHorPos
                .ResumeLayout(True)

            End With

            ' A fresh paint shows saved or restored data, so the change state is cleared and the
            ' toolbar returns to normal.
            _hasChanges = False
            SetSaveCancelButtons()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            useSchedTable = Nothing
            rowParents.Clear()
            rowParents = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Returns the task key stored in a row's cell tags, or an empty string for a row index outside
    ''' the grid or for a plan row. The scan stops at a tag of 32 characters; otherwise the last tag
    ''' found is returned.
    ''' </summary>
    Private Function KeyIDByRowIndex(ByVal rowIdx As Integer) As String
        '..................................................

        KeyIDByRowIndex = ""
        Dim iCol As Integer = 0

        Try
            With DataGridView1
                If rowIdx > -1 And rowIdx < .Rows.Count Then

                    For iCol = 0 To .Columns.Count - 1
                        If .Rows(rowIdx).Cells(iCol).Tag IsNot Nothing Then
                            KeyIDByRowIndex = .Rows(rowIdx).Cells(iCol).Tag.ToString
                            If KeyIDByRowIndex.Length = 32 Then Exit For
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            KeyIDByRowIndex = ""
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Function
    ''' <summary>
    ''' Returns the plan key and plan name of a task through the ByRef arguments; when the task is
    ''' not found, they keep their incoming values. The function value itself is always an empty
    ''' string.
    ''' </summary>
    Private Function ParentInfoByKey(ByRef parentKeyID As String, ByRef parentName As String, ByVal keyID As String) As String
        '................................................................................................................

        ParentInfoByKey = ""
        Dim rowIdx As Integer = 0

        Try
            If _schedTbl IsNot Nothing Then
                If _parentKeyFld.Length > 0 And _parentNameFld.Length > 0 Then
                    Dim iRows() As DataRow = _schedTbl.Select(_keyFld & " = '" & keyID & "'")
                    If iRows IsNot Nothing Then
                        If iRows.Length > 0 Then
                            parentKeyID = iRows(0)(_parentKeyFld).ToString
                            parentName = iRows(0)(_parentNameFld).ToString
                        End If
                    End If
                    iRows = Nothing
                End If
            End If

        Catch ex As Exception
            ParentInfoByKey = ""
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Function

#End Region

#Region "  Color Functions "  '==========================================================================
    '
    '   COLOR FUNCTIONS
    '
    '====================================================================================================
    Friend Sub SetColorParameters(ByVal fieldWithValues As String, ByVal colorLbls As String, ByVal colorInts As String)
        '.............................................................................................

        Try
            ' Labels and colour values are split on "|" and matched by position. An empty label
            ' list gives one empty entry each, which no status can match because ColorByText
            ' ignores empty text. An empty field name turns colouring off.
            If fieldWithValues.Length > 0 Then
                _clrField = fieldWithValues
                If colorLbls.Length > 0 Then
                    _clrValues = colorLbls.Split("|")
                    _clrColors = colorInts.Split("|")
                Else
                    ReDim _clrValues(0)
                    _clrValues(0) = ""
                    ReDim _clrColors(0)
                    _clrColors(0) = ""
                End If
                _hasColors = True
            Else
                _hasColors = False
                _clrField = ""
                _clrValues = Nothing
                _clrColors = Nothing
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Looks up a status label and returns its colour: with labels "A|B" and colours "100|200", "B"
    ''' gives Color.FromArgb(200). The match is exact and case-sensitive. A non-numeric colour is
    ''' skipped and the search goes on; any error gives the default colour.
    ''' </summary>
    Private Function ColorByText(ByVal txtValue As String) As Color
        '.....................................................

        ColorByText = _defColor
        Dim chk As Integer = 0

        Try
            If _hasColors And txtValue.Length > 0 Then
                If txtValue.Length > 0 Then
                    If _clrValues.Contains(txtValue) Then
                        For chk = 0 To _clrValues.GetUpperBound(0)
                            If _clrValues(chk) = txtValue Then
                                If IsNumeric(_clrColors(chk)) Then
                                    ColorByText = Color.FromArgb(CInt(_clrColors(chk)))
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            ColorByText = _defColor
        End Try

    End Function

#End Region

#Region "  Scheduler Tools and Menus "  '=========================================================================
    '
    '   SCHEDULER TOOLS AND MENUS FUNCTIONS
    '
    '====================================================================================================

    Private Sub cboFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFilter.SelectedIndexChanged
        '...................................................................................

        On Error Resume Next

        ' Ignored until InitializeControl finishes.
        If Not _isLoaded Then Exit Sub

        ' Skipped when the text did not change, which stops repaints when LoadFilters sets the
        ' same value again.
        If _lastFilter = cboFilter.Text Then Exit Sub

        _lastFilter = cboFilter.Text
        _lastHorPos = DataGridView1.HorizontalScrollingOffset

        ' Rebuilds columns and rows from the data already loaded; nothing is fetched from the
        ' host.
        LoadSchedule()

    End Sub
    Private Sub btnPrintSchedule_Click(sender As Object, e As EventArgs) Handles btnPrintSchedule.Click
        '...............................................................................

        On Error Resume Next

        ' Default title built from the visible range.
        Dim reportTitle As String = "Schedule for " & _selectedStartDate.ToShortDateString & " - " & _selectedEndDate.ToShortDateString
        Dim savedTitle As String = gPrefs.UserPrefRead(_sectionKey, "ReportTitle-" & _tableName, False)
        If savedTitle.Length > 0 Then reportTitle = savedTitle

        gPrintSched.PrintDataGridViewAsDisplayed(DataGridView1, reportTitle, True)
        ' When no title was stored, the generated one is stored, and from then on it replaces the
        ' date-based title on every print for this table.
        If reportTitle <> savedTitle Then gPrefs.UserPrefSave(_sectionKey, "ReportTitle-" & _tableName, reportTitle, False)

    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        CancelChanges()
    End Sub
    ''' <summary>
    ''' Discards unsaved drags by copying the snapshots back and repainting; the existing columns
    ''' are kept.
    ''' </summary>
    Private Sub CancelChanges()
        '..........................

        On Error Resume Next

        _allowSave = True
        _lastHorPos = DataGridView1.HorizontalScrollingOffset
        _schedTbl = Nothing
        ' Copies, so the snapshots stay untouched for a later cancel.
        _schedTbl = _cancelTbl.Copy

        _parentTbl = Nothing
        _parentTbl = _cancelParent.Copy

        gWait.ShowProgressBar("Please wait... restoring Schedule...")

        ' Repainting clears the change state, which re-enables the locked toolbar buttons.
        ShowDataOnScheduler()

        gWait.ShowProgressBar("")

    End Sub
    Private Sub miViewOnForm_Click(sender As Object, e As EventArgs) Handles miViewItem.Click
        '....................................................................

        On Error Resume Next

        ' The menu is closed first so it is not left open over the read-only form.
        mnuTools.Close()

        With DataGridView1
            .Cursor = Cursors.Default
            If _currentKeyID.Length > 0 Then
                RaiseEvent _RequestViewReadOnlyForm(_currentKeyID, "")
            End If
        End With

    End Sub
    Private Sub btnRefreshSched_Click(sender As Object, e As EventArgs) Handles btnRefreshSched.Click
        '..................................

        On Error Resume Next

        ' Refresh restores the last snapshot; it does not fetch data from the host.
        CancelChanges()

    End Sub
    ''' <summary>
    ''' Lets the user pick which of three fields feeds the filter combobox, then rebuilds the
    ''' combobox values; the grid is repainted when a new filter value is chosen.
    ''' </summary>
    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        '.........................................................

        Dim optList As New ArrayList
        ' The saved filter field is preselected in the list.
        Dim lastFilter As String = gPrefs.UserPrefRead(_sectionKey & "-" & _tableName, "FilterField", False)

        Try
            ' Field names are shown with spaces for underscores and turned back after the choice,
            ' so field names that already contain spaces would not round-trip.
            optList.Add(_colorFld.Replace("_", " "))
            optList.Add(_fullDescFld.Replace("_", " "))
            optList.Add(_parentNameFld.Replace("_", " "))

            Dim lbxValue As String = gDialogs.ShowListBox(optList, lastFilter, "Choose Field To Filter", True, False, False, False)
            If lbxValue.Length > 0 Then
                lbxValue = lbxValue.Replace(" ", "_")
                If lbxValue <> _filterField Then
                    _filterField = lbxValue
                    LoadFilters()
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        End Try

    End Sub
    Private Sub btnCloseSched_Click(sender As Object, e As EventArgs) Handles btnCloseSched.Click
        '.....................................................

        On Error Resume Next

        ' Hands the working table and whether anything was saved to the host, which closes the
        ' page.
        RaiseEvent _ClosePage(_schedTbl, _scheduleUpdated)

    End Sub
    Private Sub miEditItem_Click(sender As Object, e As EventArgs) Handles miEditItem.Click
        '.....................................................................

        On Error Resume Next

        mnuTools.Close()
        With DataGridView1
            .Cursor = Cursors.Default
            ' Saves pending drags before the editor opens; nothing happens on a plan row, whose
            ' key is empty.
            If _currentKeyID.Length > 0 Then AddEditRecord(_currentKeyID, False, False, False)
        End With

    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveScheduleChanges()
    End Sub
    ''' <summary>
    ''' Saves in this order: changed plans, then their tasks clamped into the saved plan ranges,
    ''' then every task with IsChanged = 1. Each row goes to the host through _RequestSaveDataRow,
    ''' and after any success the data is reloaded and new snapshots are taken.
    ''' </summary>
    Private Sub SaveScheduleChanges()
        '................................

        Dim startChange As Date = Nothing
        Dim endChange As Date = Nothing
        Dim chgRows() As DataRow = Nothing
        Dim isLastRow As Boolean = False
        Dim iList As Integer = 0
        Dim isSuccess As Boolean = False
        Dim iRow As Integer = 0
        Dim itmCount As Integer = 0

        Try
            ' Stops any drag so no step lands during the save.
            CancelMoving()
            Me.Cursor = Cursors.WaitCursor

            'check for any changed parents that may need to be saved
            '
            If _parentTbl IsNot Nothing Then
                For iRow = 0 To _parentTbl.Rows.Count - 1
                    If _parentTbl.Rows(iRow)("IsChanged") = 1 Then
                        isSuccess = False
                        ' Plans are saved first with isParentRow True, so tasks clamped to them
                        ' are flagged and saved in the task pass below.
                        RaiseEvent _RequestSaveDataRow(isSuccess, _parentTbl.Rows(iRow), False, False, True)
                        If isSuccess Then
                            itmCount += 1
                            _parentTbl.Rows(iRow).BeginEdit()
                            _parentTbl.Rows(iRow)("IsChanged") = 0
                            _parentTbl.Rows(iRow).EndEdit()

                            'need to adjust the starts and ends on any schedule tasks
                            '
                            Dim parentKey As String = _parentTbl.Rows(iRow)(_keyFld).ToString
                            Dim pStart As Date = CDate(_parentTbl.Rows(iRow)(_parentStartFld))
                            Dim pEnd As Date = CDate(_parentTbl.Rows(iRow)(_parentEndFld))

                            Dim iItem As Integer = 0
                            Dim itmRow() As DataRow = _schedTbl.Select(_parentKeyFld & " = '" & parentKey & "'")
                            If itmRow IsNot Nothing Then
                                For iItem = 0 To itmRow.GetUpperBound(0)
                                    Dim itmStartDate As Date = CDate(itmRow(iItem)(_startDateFld))
                                    Dim itmEndDate As Date = CDate(itmRow(iItem)(_endDateFld))
                                    ' A task whose end lies before its start is treated as ending
                                    ' on its start day for the clamp test.
                                    If itmStartDate > itmEndDate Then itmEndDate = itmStartDate

                                    itmRow(iItem).BeginEdit()
                                    ' Only the date columns are changed here; the header texts are
                                    ' rebuilt when the data is reloaded after saving.
                                    If itmStartDate < pStart Then
                                        itmRow(iItem)(_startDateFld) = pStart
                                        itmRow(iItem)("IsChanged") = 1
                                    End If

                                    If itmEndDate > pEnd Then
                                        itmRow(iItem)(_endDateFld) = pEnd
                                        itmRow(iItem)("IsChanged") = 1
                                    End If
                                    itmRow(iItem).EndEdit()
                                Next
                                itmRow = Nothing
                            End If
                        End If
                    End If
                Next
            End If

            chgRows = _schedTbl.Select("IsChanged = 1")
            If chgRows IsNot Nothing Then
                For iRow = 0 To chgRows.GetUpperBound(0)
                    startChange = CDate(chgRows(iRow)(_startDateFld))
                    endChange = CDate(chgRows(iRow)(_endDateFld))
                    ' The host is told which row is last through the updateUI flag.
                    isLastRow = (iRow = chgRows.GetUpperBound(0))
                    isSuccess = False
                    RaiseEvent _RequestSaveDataRow(isSuccess, chgRows(iRow), False, isLastRow, False)
                    If isSuccess Then
                        itmCount += 1
                        chgRows(iRow).BeginEdit()
                        chgRows(iRow)("IsChanged") = 0
                        chgRows(iRow).EndEdit()
                    End If
                Next
            End If

            ' When nothing saved, the user is told and the snapshots are left as they were.
            If itmCount = 0 Then
                'if nothing was successfully saved then do we need to reload the schedule?
                '
                MessageBox.Show("An unknown error has prevented your changes from being saved. All changes will be removed and the calendar will be restored to the last time it was successfully saved.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                ' call table cancel functions to update the appointments on the calendar
                '
                _cancelTbl = Nothing
                ' After a successful save, the saved state becomes the new Cancel point.
                _cancelTbl = _schedTbl.Copy

                _cancelParent = Nothing
                If _parentTbl IsNot Nothing Then _cancelParent = _parentTbl.Copy

            End If

            _allowSave = True
            ' Change state stays on while nothing was saved, keeping Save and Cancel available.
            _hasChanges = True
            _scheduleUpdated = True

            SetSaveCancelButtons()

            _lastHorPos = DataGridView1.HorizontalScrollingOffset

            If itmCount > 0 Then

                CancelMoving()
                ' Fetches the data again from the host, rebuilding text columns, plan table and
                ' snapshots; the grid is not repainted here.
                ReloadData(False)

                _hasChanges = False
                SetSaveCancelButtons()

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            Me.Cursor = Cursors.Default

        End Try

    End Sub
    ''' <summary>
    ''' Hides every task row and keeps the plan rows (tag "000") at least 35 pixels tall; the
    ''' buttons swap even if an error stops the loop.
    ''' </summary>
    Private Sub btnCollapse_Click(sender As Object, e As EventArgs) Handles btnCollapse.Click
        '...........................................................................

        Dim actionHt As Integer = 35
        Dim iRow As Integer = 0

        Try
            With DataGridView1
                'show only the parent rows
                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Tag.ToString = "000" Then
                        .AutoResizeRow(iRow)
                        If .Rows(iRow).Height < actionHt Then .Rows(iRow).Height = actionHt
                    Else
                        .Rows(iRow).Visible = False
                    End If
                Next
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")

        Finally
            btnCollapse.Visible = False
            btnExpand.Visible = True

        End Try

    End Sub
    ''' <summary>
    ''' Shows every row again, restores the minimum height and swaps the buttons back.
    ''' </summary>
    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click
        '...........................................................................

        Dim actionHt As Integer = 35
        Dim iRow As Integer = 0

        Try
            With DataGridView1
                For iRow = 0 To .Rows.Count - 1
                    .Rows(iRow).Visible = True
                    .AutoResizeRow(iRow)
                    If .Rows(iRow).Height < actionHt Then .Rows(iRow).Height = actionHt
                Next
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")

        Finally
            btnCollapse.Visible = True
            btnExpand.Visible = False

        End Try

    End Sub
    ''' <summary>
    ''' Copies the whole schedule to the clipboard as one picture by growing the grid to the size of
    ''' all visible columns and rows, drawing it to a bitmap and then restoring the grid's size.
    ''' </summary>
    Private Sub btnClipboard_Click(sender As Object, e As EventArgs) Handles btnClipboard.Click
        '...............................................................

        Dim schedHt As Integer = 0
        Dim colWd As Integer = 0
        Dim rowHt As Integer = 0
        Dim schedWd As Integer = 0
        Dim iRow As Integer = 0
        Dim iCol As Integer = 0

        Try
            schedHt = 0
            colWd = 0

            With DataGridView1
                rowHt = .Height
                schedWd = .Width

                ' Width is the row headers plus each visible column with one pixel for its grid
                ' line; hidden rows, such as collapsed tasks, are left out of the height.
                If .RowHeadersVisible Then colWd = .RowHeadersWidth
                For iCol = 0 To .Columns.Count - 1
                    If .Columns(iCol).Visible Then colWd += .Columns(iCol).Width + 1
                Next

                If .ColumnHeadersVisible Then schedHt = .ColumnHeadersHeight
                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Visible Then schedHt += .Rows(iRow).Height + 1
                Next

                .Height = schedHt
                .Width = colWd

                Dim schedBitmap As New Bitmap(colWd, schedHt)
                .DrawToBitmap(schedBitmap, New Rectangle(0, 0, colWd, schedHt))
                ' Not disposed: Mono reads the clipboard's picture only when a paste asks for it.
                Clipboard.SetImage(schedBitmap)
                schedBitmap = Nothing

                .Height = rowHt
                .Width = schedWd

                ' The beep signals that the picture is on the clipboard.
                Beep()

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        On Error Resume Next
        ' Cancelling suppresses the grid's default error dialog.
        e.Cancel = True
    End Sub
    Private Sub DataGridView1_MouseMove(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseMove
        On Error Resume Next
        ' Kept so the context menu opens where the user clicked.
        _curX = e.Location.X
        _curY = e.Location.Y
    End Sub
    ''' <summary>
    ''' A left press on a coloured cell starts a drag when editing is allowed and no drag is
    ''' running; any other button opens the tools menu, but only when there are no unsaved changes.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
        '........................................................................................

        On Error Resume Next

        If e.Button = MouseButtons.Left Then
            With DataGridView1
                If e.RowIndex > -1 And e.ColumnIndex > -1 Then
                    ' Empty cells are ignored, so a drag can only start on a bar.
                    If .Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor <> _cellThisMonth Then
                        If _allowEdit And Not _isMoving Then
                            _isMoving = True
                            GridViewMouseDown(e.RowIndex, e.ColumnIndex)
                        End If
                    End If
                End If
            End With


        Else
            'show the menuTool
            '
            If Not _isMoving And _curColIdx > -1 Then
                If Not _hasChanges Then
                    ' The row's task key, or an empty string on a plan row or header.
                    _currentKeyID = KeyIDByRowIndex(e.RowIndex)

                    miNewTask.Visible = False
                    miEditItem.Visible = False
                    miViewItem.Visible = False
                    sepView.Visible = False

                    ' With create rights the menu offers Edit; without them it offers View and its
                    ' separator.
                    If _allowCreate Then
                        miEditItem.Visible = True
                    Else
                        sepView.Visible = True
                        miViewItem.Visible = True
                    End If

                    mnuTools.Show(DataGridView1, _curX, _curY)
                Else
                    MessageBox.Show("Please save your current changes before editing.", "Save Before Editing", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If
        End If

    End Sub
    Private Sub DataGridView1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        On Error Resume Next
        ' Steps are applied only while a drag started on a bar.
        If _allowEdit And _isMoving Then
            GridViewMouseMove(e.RowIndex, e.ColumnIndex)
        End If
    End Sub
    Private Sub DataGridView1_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseUp
        '.............................................................
        On Error Resume Next
        ' Ends the drag started by CellMouseDown.
        If _allowEdit And _isMoving Then
            GridViewMouseUp(e.RowIndex, e.ColumnIndex)
        End If
    End Sub
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        '...............................................................................................

        Try
            With DataGridView1
                ' Plan rows are skipped; a double-click on a task opens the host's editor after
                ' saving pending drags.
                If Not .Rows(e.RowIndex).Tag.ToString = "000" Then
                    _currentKeyID = KeyIDByRowIndex(e.RowIndex)
                    If _currentKeyID.Length > 0 Then AddEditRecord(_currentKeyID, False, False, False)
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub miClrLegend_Click(sender As Object, e As EventArgs) Handles miClrLegend.Click
        ' Asks the host for the colour legend without editing.
        RaiseEvent _RequestShowColorDialog(False)
    End Sub
    Private Sub miClrUpdate_Click(sender As Object, e As EventArgs) Handles miClrUpdate.Click
        ' Asks the host for the colour dialog with editing allowed.
        RaiseEvent _RequestShowColorDialog(True)
    End Sub

    Private Sub btnDay_Click(sender As Object, e As EventArgs) Handles btnDay.Click
        '..............................................................................

        If _viewStyle <> VIEW_STYLE_DAY Then
            _viewStyle = VIEW_STYLE_DAY

            If _schedTbl IsNot Nothing Then
                Dim newStart As Date = _selectedStartDate
                Dim schedDate As Object = _schedTbl.Compute("MIN(" & _startDateFld & ")", "")
                If IsDate(schedDate) Then
                    newStart = CDate(schedDate)
                    newStart = DateAdd(DateInterval.Day, -3, newStart)
                End If
                _selectedStartDate = newStart

                Dim newEnd As Date = _selectedEndDate
                schedDate = _schedTbl.Compute("MAX(" & _endDateFld & ")", "")
                If IsDate(schedDate) Then
                    newEnd = CDate(schedDate)
                    newEnd = DateAdd(DateInterval.Day, 3, newEnd)
                End If
                _selectedEndDate = newEnd

            End If

            ' Switching view reloads data from the host and rebuilds the timeline; view buttons
            ' are disabled while unsaved changes exist, so no drags are lost here.
            ShowScheduleView(True)

        End If
    End Sub
    Private Sub btnWeek_Click(sender As Object, e As EventArgs) Handles btnWeek.Click
        '................................................................................

        If _viewStyle <> VIEW_STYLE_WEEK Then
            ' Week view reloads and rebuilds like the other view buttons.
            _viewStyle = VIEW_STYLE_WEEK
            ShowScheduleView(True)
        End If
    End Sub
    Private Sub btnMonth_Click(sender As Object, e As EventArgs) Handles btnMonth.Click
        '................................................................................

        If _viewStyle <> VIEW_STYLE_MONTH Then
            _viewStyle = VIEW_STYLE_MONTH
            ShowScheduleView(True)
        End If
    End Sub

    Private Sub btnQtr_Click(sender As Object, e As EventArgs) Handles btnQtr.Click
        '...............................................................................

        If _viewStyle <> VIEW_STYLE_QTR Then
            _viewStyle = VIEW_STYLE_QTR
            ShowScheduleView(True)
        End If
    End Sub

#End Region

#Region "  CRUD Functions "  '================================================================================
    ' 
    '   CRUD FUNCTIONS
    '
    '====================================================================================================
    Private Sub CancelMoving()
        '..............................

        On Error Resume Next

        _isMoving = False
        _isMovingStart = False
        _isMovingEnd = False
        _isMovingBack = False
        _movingRowIsParent = False

    End Sub
    ''' <summary>
    ''' Reloads from the host when asked, then rebuilds the columns, then paints the rows; with
    ''' loadData False only the columns are rebuilt.
    ''' </summary>
    Private Sub ShowScheduleView(loadData As Boolean)
        '.........................................................................

        CancelMoving()
        If loadData Then ReloadData(False)
        ShowScheduleByViewType()
        If loadData Then ShowDataOnScheduler()

    End Sub
    ''' <summary>
    ''' Saves pending drags so the editor sees the stored data, looks up the task's plan, and asks
    ''' the host to add, edit, delete or copy the record; when the host sets the flag, the data is
    ''' reloaded and repainted.
    ''' </summary>
    Private Sub AddEditRecord(keyValue As String, isNewRecord As Boolean, isDeletedRecord As Boolean, isCopyRecord As Boolean)
        On Error Resume Next

        Dim updateUI As Boolean = False
        Dim parentKey As String = ""
        Dim parentName As String = ""

        SaveScheduleChanges()
        ParentInfoByKey(parentKey, parentName, keyValue)
        RaiseEvent _RequestAddEditRecord(updateUI, keyValue, isNewRecord, isDeletedRecord, isCopyRecord, parentKey, parentName)

        If updateUI Then
            ReloadData(False)
            ShowDataOnScheduler()
        End If

    End Sub

#End Region

#Region "  UI Functions "  '==========================================================================================
    '
    '   USER INTERFACE CONTROL FUNCTIONS
    '
    '====================================================================================================

    Private Sub SetSaveCancelButtons()
        '..............................

        On Error Resume Next
        ' On Error Resume Next lets the header loop continue past a row whose header value is
        ' missing.
        Dim iRow As Integer = 0

        ' Save and Cancel only while there are unsaved changes; Close, filtering, Refresh and view
        ' changes only while there are none.
        btnSave.Enabled = _hasChanges
        btnCancel.Enabled = _hasChanges
        btnCloseSched.Enabled = Not _hasChanges

        cboFilter.Enabled = Not _hasChanges
        btnRefreshSched.Enabled = Not _hasChanges

        btnDay.Enabled = Not _hasChanges
        btnWeek.Enabled = Not _hasChanges
        btnMonth.Enabled = Not _hasChanges
        btnQtr.Enabled = Not _hasChanges

        ' The Close button's font and colour serve as the normal look for Save and Cancel.
        Dim curFont As Font = btnCloseSched.Font
        Dim bgColor As Color = btnCloseSched.ForeColor

        If _hasChanges Then
            ' Unsaved changes are highlighted with red bold Cancel and green bold Save.
            btnCancel.ForeColor = Color.Red
            btnCancel.Font = New Font(curFont, FontStyle.Bold)
            btnSave.ForeColor = Color.Green
            btnSave.Font = New Font(curFont, FontStyle.Bold)

        Else
            btnCancel.ForeColor = bgColor
            btnCancel.Font = New Font(curFont, FontStyle.Regular)
            btnSave.ForeColor = bgColor
            btnSave.Font = New Font(curFont, FontStyle.Regular)

        End If

        ' With no pending changes, the "***" markers added by dragging are removed from the row
        ' headers.
        If Not _hasChanges Then
            'remove any ** errors in the task names
            ' 
            With DataGridView1
                For iRow = 0 To .Rows.Count - 1
                    Dim itmName As String = .Rows(iRow).HeaderCell.Value.ToString
                    If itmName.StartsWith("***") Then .Rows(iRow).HeaderCell.Value = itmName.TrimStart("*")
                Next
            End With
        End If

    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '...........................................................
        On Error Resume Next
        ' Scales the control by screen DPI.
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi

    End Sub
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        '...............................................................................

        If Not _fontsAreResized Then
            ' Runs once, on the first visibility change.
            SetFontSize()
            _fontsAreResized = True
        End If

    End Sub
    Friend Sub SetFontSize()
        '................................

        On Error Resume Next
        Dim newSize As Single = 9
        ' The size is fixed at 9, so ResizeForms runs only when that value differs from 9.
        If newSize <> 9 Then ResizeForms(newSize)

    End Sub
    ''' <summary>
    ''' Sets the font size of the control and of its direct child controls, keeping the control's
    ''' font family and style; nested controls keep their fonts.
    ''' </summary>
    Friend Sub ResizeForms(newSize As Single)
        '.....................................

        On Error Resume Next
        Me.SuspendLayout()

        Me.Font = New Font(Me.Font.FontFamily.Name, newSize, FontStyle.Regular)
        For Each thisControl As Control In Me.Controls
            thisControl.Font = New Font(Me.Font.FontFamily.Name, newSize, Me.Font.Style)
        Next

        Me.ResumeLayout()
        Me.Refresh()

    End Sub


#End Region

End Class
