Imports System.ComponentModel

''' <summary>
''' Hosts a DataGridView together with the tool strip and status bar, and reports search and close
''' requests to the host screen through the two events below.
''' </summary>
Friend Class ctrlEditGrid
    Inherits UserControl

    ' init the key to store preferences
    Private _sectionKey As String = "EditableDataGrid"

    ' init color handling
    Private _altBackColor As Color = Color.White
    Private _altForeColor As Color = Color.Black
    Private _selectionBackClr As Color = Color.LightGray
    Private _selectionForeClr As Color = Color.Black

    ' inits for core data and form to save user preferences
    Private _dtTable As DataTable = Nothing
    Private _flds() As String = Nothing
    Private _lbls() As String = Nothing
    Private _typs() As String = Nothing
    Private _fmts() As String = Nothing
    Private _viss() As String = Nothing
    Private _edit() As String = Nothing
    Private _tableName As String = ""
    Private _isLoaded As Boolean = False
    Private _lastScrollPos As Integer = 0

    ' inits for sort orders / display
    Private _defSortOrder As String = ""

    ' inits for changes in record
    Private _dataIsSaved As Boolean = True

    ' inits for controls
    Private _dataGridView As DataGridView = Nothing
    Private _textBox As TextBox = Nothing
    Private _comboBox As ComboBox = Nothing

    ' inits for text searching of records
    Private _textSearch As String = ""
    ''' <summary>
    ''' The host can read this while handling _RequestTextSearch. It is True only while that event's
    ''' handlers run.
    ''' </summary>
    Friend IsRunningTextSearch As Boolean = False

    ' init for events raised
    Friend Event _RequestTextSearch(tableName As String)
    Friend Event _RequestControlClosed()

#Region " initialize controls values"

    ''' <summary>
    ''' Element i of every pipe list describes field i in fldNames. Every list must have at least as
    ''' many elements as fldNames, or the formatting loop fails on its index. Any exception is
    ''' logged and the function returns False.
    ''' </summary>
    Friend Function InitializeControl(ByRef dtTable As DataTable, tableName As String, fldNames As String,
                                  fldLabels As String, fldTypes As String, fldFormats As String,
                                  fldVisible As String, fldEditable As String,
                                  defaultSortOrder As String) As Boolean

        ' initializes all data passed to the control and creates a dataGridView
        ' 
        Dim tResult As Boolean = True

        Try

            ' set values from callers
            _dtTable = dtTable
            _tableName = tableName

            ' break the pipped inputs into respective arrays
            _flds = fldNames.Split("|")
            _lbls = fldLabels.Split("|")
            _typs = fldTypes.Split("|")
            _fmts = fldFormats.Split("|")
            _viss = fldVisible.Split("|")
            _edit = fldEditable.Split("|")
            _defSortOrder = defaultSortOrder

            ' setup the grid to receive the data
            SetupDataGrid()
            LoadDataIntoGrid()

            ' set flag to know we started loading so Resize event
            ' will be ignored until we are finished loading
            _isLoaded = True


        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            tResult = False
        End Try

        Return tResult

    End Function

#End Region


#Region " closing / exiting form code"

    ''' <summary>
    ''' Removes the runtime-created controls and drops the field lists. The table reference and
    ''' table name are kept. On Error Resume Next lets each later step run even if an earlier
    ''' removal fails.
    ''' </summary>
    Private Sub CloseControl()

        ' closes any controls open on the form
        '
        On Error Resume Next

        If _textBox IsNot Nothing Then
            Me.Controls.Remove(_textBox)
            _textBox = Nothing
        End If

        If _comboBox IsNot Nothing Then
            Me.Controls.Remove(_comboBox)
            _comboBox = Nothing
        End If

        If _dataGridView IsNot Nothing Then
            Me.Controls.Remove(_dataGridView)
            _dataGridView = Nothing
        End If

        _flds = Nothing
        _lbls = Nothing
        _typs = Nothing
        _fmts = Nothing
        _viss = Nothing
        _edit = Nothing

    End Sub

#End Region


#Region " data grid handling & display code"

    Private Sub SetupDataGrid()

        ' initializes an explicit declaration of a datagridview for
        ' use in displaying, editing data
        '
        Dim tCustomRGB As String = ""

        Try

            If _dataGridView Is Nothing Then
                _dataGridView = New DataGridView With {.Dock = DockStyle.Fill}
                Me.Controls.Add(_dataGridView)
                _dataGridView.BringToFront()
            End If

            With _dataGridView

                ' make it visible and read only
                .Visible = True
                .ReadOnly = True

                ' set general properties of the grid
                .EnableHeadersVisualStyles = False
                .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never
                .VirtualMode = True

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = True
                .AutoGenerateColumns = True
                .CellBorderStyle = DataGridViewCellBorderStyle.Raised
                ' Header text is always copied, so the spreadsheet paste gets column titles as its
                ' first row.
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                ' Cells enter edit mode only from code, never from a click or keystroke.
                .EditMode = DataGridViewEditMode.EditProgrammatically
                .MultiSelect = False
                .Enabled = True

                .ColumnHeadersVisible = True
                .RowHeadersVisible = False

                .Columns.Clear()

                ' set wordwrap to false on the data cells, and
                ' allow wordwrap in the column headings
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' turn off automatic sizing of columns and rows
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

                ' set cell default to arial 9 
                .DefaultCellStyle.Font = New Font("Arial", 9.0!, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 9.0!, FontStyle.Regular)
                .DefaultCellStyle.ForeColor = Color.Black
                .DefaultCellStyle.BackColor = Color.White
                .DefaultCellStyle.SelectionBackColor = _selectionBackClr
                .DefaultCellStyle.SelectionForeColor = _selectionForeClr

                ' set the alternating row colors
                .AlternatingRowsDefaultCellStyle.BackColor = _altBackColor
                .AlternatingRowsDefaultCellStyle.ForeColor = _altForeColor

                ' set background color of grid
                Dim tBackColor As Color = gPrefs.PrefFormBackColor
                ' The stored value is a signed ARGB integer in text form. For example, "-16776961"
                ' is 0xFF0000FF, which is opaque blue. An empty or non-numeric value keeps the
                ' preference form colour.
                tCustomRGB = gPrefs.UserPrefRead(_sectionKey, "CustomColor", False)
                If tCustomRGB.Length > 0 Then

                    If IsNumeric(tCustomRGB) Then
                        tBackColor = Color.FromArgb(CInt(tCustomRGB))
                    End If

                End If
                .BackgroundColor = tBackColor

                .Visible = True

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebinding regenerates the columns, so all of the labels, order, visibility and formats are
    ''' applied again on every load. _isLoaded stays False while this runs.
    ''' </summary>
    Private Sub LoadDataIntoGrid()

        ' load the data table into the grid
        '
        Try

            With _dataGridView

                ' if we are receivng no table; skip the loading
                If _dtTable IsNot Nothing Then

                    ' reset
                    _isLoaded = False

                    .SuspendLayout()
                    Me.Cursor = Cursors.WaitCursor

                    ' clear 
                    .DataSource = Nothing

                    ' create a clean dataview to send from our datatable
                    Dim dvSource As DataView = _dtTable.DefaultView
                    ' DefaultView is the table's one shared view, so this sort also reorders
                    ' anything else bound to it. An empty sort string leaves rows in table order.
                    dvSource.Sort = _defSortOrder

                    ' temp set to not wrap text
                    ToggleGridWordWrap(False)

                    ' .datasource is just huge; but it does not matter if we
                    ' do data bindings - it will only populate the 
                    ' data currently visible in the control
                    .DataSource = dvSource

                    ' wait until data is properly loaded in
                    If .Columns.Count > 0 Then

                        .SuspendLayout()

                        ' set scrollbars to off during 'adjustment' of form
                        .ScrollBars = ScrollBars.None

                        ' loop through the table and assign it correctly
                        Dim numCols As Integer = _flds.GetUpperBound(0)
                        ' Each name in fldNames must match a generated column. Columns(name)
                        ' returns Nothing for an unknown name, and the next property access
                        ' throws. The exception is logged, and the columns after it stay
                        ' unformatted.
                        For i As Integer = 0 To numCols

                            Dim tColName As String = _flds(i)
                            Dim tHeadText As String = _lbls(i)

                            ' adjust for any elements which should have a preceding
                            ' period to show indent status
                            If tHeadText.StartsWith(".") Then
                                ' Leading periods mark indent level in the configuration only. For
                                ' example, "..  Net Sales" is shown as "Net Sales".
                                tHeadText = tHeadText.TrimStart(".").Trim
                            End If

                            .Columns(tColName).HeaderText = tHeadText
                            ' Display order follows position in fldNames, not column order in the
                            ' table.
                            .Columns(tColName).DisplayIndex = i

                            ' set all font in grid to black
                            .Columns(tColName).CellTemplate.Style.ForeColor = Color.Black

                            ' set default visibility 
                            .Columns(tColName).Visible = (_viss(i) = "x")

                            ' make them all non-sortable
                            .Columns(tColName).SortMode = DataGridViewColumnSortMode.NotSortable

                            ' This runs after the visibility setting above, so the KeyID rule
                            ' overrides whatever _viss says.
                            Select Case tColName
                                Case "KeyID"


                                    ' force this field to always be invisible
                                    .Columns(tColName).Visible = False

                                Case "Item_No"

                                    ' only let it be programmatically sortable - not by userclick
                                    If _viss(i) = "x" Then .Columns(tColName).SortMode = DataGridViewColumnSortMode.Programmatic

                                Case Else


                            End Select

                            ' manage column formats; from MS Formats to grid formats
                            Dim tFormat As String = _fmts(i)
                            If tFormat.Length > 0 Then tFormat = gText.TranslateFormatForColumn(tFormat)

                            ' set normal values
                            Select Case _typs(i)

                                Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT, mData.FLDTYPE_NUMERIC, mData.FLDTYPE_DECIMAL

                                    ' Numeric columns are right-aligned only when they have a
                                    ' format. Unformatted numbers are left-aligned like text.
                                    If tFormat.Length > 0 Then

                                        .Columns(tColName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
                                        .Columns(tColName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                        .Columns(tColName).DefaultCellStyle.Format = tFormat

                                    Else

                                        .Columns(tColName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomLeft
                                        .Columns(tColName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                                    End If

                                ' Image columns are hidden whatever their visibility entry says.
                                Case mData.FLDTYPE_IMAGE

                                    ' force images to be invisible
                                    .Columns(tColName).Visible = False

                                Case Else   ' for all others

                                    .Columns(tColName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomLeft
                                    If tFormat.Length > 0 Then .Columns(tColName).DefaultCellStyle.Format = tFormat
                                    .Columns(tColName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                            End Select

                        Next

                        ' set normal view mode
                        .ScrollBars = ScrollBars.Both
                        .CellBorderStyle = DataGridViewCellBorderStyle.Single

                        ' resize all appropriate columns to the largest data element in the 
                        ' column and also to the column header.
                        If Not _isLoaded Then
                            For c As Integer = 0 To .Columns.Count - 1
                                .Columns(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                            Next
                        End If
                        .AutoResizeColumns()
                        .ResumeLayout()

                    End If

                    ' reset wordwrap to true
                    ToggleGridWordWrap(True)

                    ' set the scroll position
                    .HorizontalScrollingOffset = _lastScrollPos

                    .ResumeLayout()
                    .Refresh()

                End If

            End With

            ' Also runs when no table was supplied, so the flag and cursor are reset either way.
            _isLoaded = True
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Wrap mode and row auto-sizing are switched together. Wrapped cells need AllCells row
    ''' heights, and unwrapped rows return to fixed heights.
    ''' </summary>
    Private Sub ToggleGridWordWrap(enableWordWrap As Boolean)

        ' enables or disables the global word wrap on this datagridview
        '
        Try

            ' sanity checks
            If _dataGridView Is Nothing Then Exit Sub

            With _dataGridView

                If enableWordWrap And (Not .DefaultCellStyle.WrapMode = DataGridViewTriState.True) Then

                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.True

                Else

                    If Not .DefaultCellStyle.WrapMode = DataGridViewTriState.False Then
                        .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    End If

                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub


#End Region


#Region " border region form & button handlers"

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

    End Sub

#End Region


#Region " button handlers that contain functional code"

    Private Sub btnTextSearch_Click(sender As Object, e As EventArgs) Handles btnTextSearch.Click

        ' RaiseEvent runs the handlers synchronously, so the flag is set only for their duration.
        IsRunningTextSearch = True
        RaiseEvent _RequestTextSearch(_tableName)
        IsRunningTextSearch = False

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        On Error Resume Next

        If Not _dataIsSaved Then

            Dim tChoice As DialogResult = MessageBox.Show("You have not saved your changes... do you want to do so before closing?",
                                                          "Save Changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If tChoice = DialogResult.Yes Then

            Else

            End If


        End If

        ' The grid is torn down before the host hears about it, so the host's handler sees an
        ' emptied control.
        CloseControl()
        RaiseEvent _RequestControlClosed()

    End Sub

    ''' <summary>
    ''' Each list entry is "Header" padded to the longest header plus 3, followed by "(Name)". For
    ''' example, with headers "Amount" and "Net Sales", maxLen is 12, giving "Amount" plus six
    ''' spaces plus "(Amt)".
    ''' </summary>
    Private Sub btnGoToColumn_Click(sender As Object, e As EventArgs) Handles btnGoToColumn.Click

        ' bring up a dialog box and display the actual
        ' column identifiers so user can go to that column
        '
        Dim arrCols As String() = Nothing
        Dim arrTitles As String() = Nothing
        Dim arrList As New System.Collections.ArrayList
        Dim maxLen As Integer = 0
        Dim i As Integer = 0

        Try

            With _dataGridView
                .SuspendLayout()

                ReDim arrCols(0 To .Columns.Count - 1)
                ReDim arrTitles(0 To .Columns.Count - 1)

                ' create the arraylist to present for selecting
                ' also reset all columns (if visible status) back to normal
                For i = 0 To .Columns.Count - 1
                    ' Clears any earlier go-to highlight so only the chosen column is marked.
                    .Columns(i).DefaultCellStyle.BackColor = .RowsDefaultCellStyle.BackColor
                    If .Columns(i).HeaderText.Length > maxLen Then maxLen = .Columns(i).HeaderText.Length
                    arrCols(i) = .Columns(i).Name
                    arrTitles(i) = .Columns(i).HeaderText
                Next

                maxLen = maxLen + 3
                For i = 0 To arrCols.GetUpperBound(0)
                    arrList.Add(arrTitles(i) & Space(maxLen - arrTitles(i).Length) & "(" & arrCols(i) & ")")
                Next

                ' show dialog to user
                Dim tAnswer As String = gDialogs.ShowListBox(arrList, "", "Choose Column to Go To", True, False, True, False)

                ' An empty answer leaves the grid unchanged.
                If tAnswer.Length > 0 Then

                    ' isolate the column id from true name
                    tAnswer = tAnswer.Substring(tAnswer.LastIndexOf("(") + 1)
                    tAnswer = tAnswer.Replace(")", "").Trim

                    ' make the target column visible and highlight it
                    .Columns(tAnswer).Visible = True
                    .Columns(tAnswer).DefaultCellStyle.BackColor = _selectionBackClr

                    ' set focus to the column we want
                    .FirstDisplayedScrollingColumnIndex = .Columns(tAnswer).Index

                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            arrList.Clear()
            arrCols = Nothing
            arrTitles = Nothing

            ' Balances the SuspendLayout above even when a lookup throws.
            If _dataGridView IsNot Nothing Then _dataGridView.ResumeLayout()

        End Try

    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click

        On Error Resume Next

        CopyDataGridToExcel()

    End Sub

#End Region


#Region " data grid command buttons"

#End Region


    Private Sub CopyDataGridToExcel()

        ' copies the datagridview content into Excel
        '
        Try

            With _dataGridView

                ' deal with clipboard copy
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = True
                .SelectAll()
                ' Replaces whatever the user had on the clipboard.
                Clipboard.SetDataObject(.GetClipboardContent())

                ' paste into workbook
                gMSExcel.PasteIntoNewWorkbook()

                .ClearSelection()
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = False

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub


End Class
