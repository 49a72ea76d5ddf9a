''' <summary>
''' The program's small modal dialogs: pick from a list, check items of a list, file open/save,
''' page setup, a calendar date.
''' </summary>
Module gDialogs

    ''' <summary>
    ''' A sizable modal dialog with OK and Cancel along its bottom; the caller docks its content.
    ''' </summary>
    Private Function NewDialog(ByVal title As String, ByVal width As Integer, ByVal height As Integer) As Form
        Dim dlg As New Form With {.Text = title, .StartPosition = FormStartPosition.CenterScreen, .Size = New Size(width, height),
            .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False, .Font = New Font("Arial", 9.0!)}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Name = "btnCancel"}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Name = "btnOK"}
        pnl.Controls.AddRange({btnCancel, btnOK})
        dlg.Controls.Add(pnl)
        dlg.AcceptButton = btnOK
        dlg.CancelButton = btnCancel
        Return dlg
    End Function

    ''' <summary>
    ''' Lets the user pick one item of a list (an ArrayList, or text joined by "|"); returns it, or
    ''' "" on cancel.
    ''' </summary>
    Friend Function ShowListBox(ByVal items As Object, ByVal defaultValue As String, ByVal title As String, ByVal sortList As Boolean,
                                ByVal allowMultiple As Boolean, ByVal fixedWidthFont As Boolean, ByVal showFilter As Boolean) As String
        Dim outVal As String = ""
        Try
            Dim values As New List(Of String)
            If TypeOf items Is String Then
                values.AddRange(CStr(items).Split("|"c))
            ElseIf items IsNot Nothing Then
                For Each itm As Object In CType(items, IEnumerable)
                    values.Add(itm.ToString)
                Next
            End If
            For i As Integer = values.Count - 1 To 0 Step -1
                If values(i).Length = 0 Then values.RemoveAt(i)
            Next
            If sortList Then values.Sort()
            Using dlg As Form = NewDialog(title, 420, 420)
                Dim lst As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
                If fixedWidthFont Then lst.Font = New Font(FontFamily.GenericMonospace, 9.0!)
                lst.Items.AddRange(values.ToArray)
                If defaultValue.Length > 0 Then lst.SelectedItem = defaultValue
                AddHandler lst.DoubleClick, AddressOf ListBox_DoubleClick
                dlg.Controls.Add(lst)
                lst.BringToFront()
                If dlg.ShowDialog() = DialogResult.OK AndAlso lst.SelectedItem IsNot Nothing Then outVal = lst.SelectedItem.ToString
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return outVal
    End Function

    ''' <summary>
    ''' A double-click on an item of the list accepts the dialog.
    ''' </summary>
    Private Sub ListBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim lst As ListBox = CType(sender, ListBox)
        If lst.SelectedIndex >= 0 Then lst.FindForm().DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Lets the user pick one row of a table by the values of one column; returns that value, or
    ''' "" on cancel.
    ''' </summary>
    Friend Function ShowListBox(ByVal dtTbl As DataTable, ByVal defaultValue As String, ByVal title As String, ByVal keyColumnIndex As Integer,
                                ByVal sortList As Boolean, ByVal selectedIndex As Integer, ByVal allowMultiple As Boolean, ByVal fixedWidthFont As Boolean, ByVal showFilter As Boolean) As String
        Dim values As New ArrayList
        For Each dRow As DataRow In dtTbl.Rows
            values.Add(dRow(keyColumnIndex).ToString)
        Next
        Return ShowListBox(values, defaultValue, title, sortList, allowMultiple, fixedWidthFont, showFilter)
    End Function

    ''' <summary>
    ''' Lets the user check any items of a list; returns the checked items, or Nothing on cancel.
    ''' </summary>
    Friend Function ShowCheckListBox(ByVal items As ArrayList, ByVal checkedItems As ArrayList, ByVal title As String,
                                     ByVal sortList As Boolean, ByVal showFilter As Boolean, Optional ByVal showSelectAll As Boolean = False) As ArrayList
        Dim outList As ArrayList = Nothing
        Try
            Using dlg As Form = NewDialog(title, 420, 460)
                Dim lst As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False, .Sorted = sortList}
                For Each itm As Object In items
                    lst.Items.Add(itm.ToString, checkedItems IsNot Nothing AndAlso checkedItems.Contains(itm))
                Next
                dlg.Controls.Add(lst)
                lst.BringToFront()
                If dlg.ShowDialog() = DialogResult.OK Then
                    outList = New ArrayList
                    For Each itm As Object In lst.CheckedItems
                        outList.Add(itm.ToString)
                    Next
                End If
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return outList
    End Function

    ''' <summary>
    ''' Asks for a file to save; returns its path, or "" on cancel.
    ''' </summary>
    Friend Function ShowSaveDialog(ByVal title As String, ByVal defaultExtension As String, Optional ByVal initialFolder As String = "",
                                   Optional ByVal fileName As String = "", Optional ByVal overwritePrompt As Boolean = True, Optional ByVal filter As String = "") As String
        Using dlg As New SaveFileDialog With {.Title = title, .DefaultExt = defaultExtension.TrimStart("."c), .AddExtension = True,
                                              .OverwritePrompt = overwritePrompt, .InitialDirectory = initialFolder, .FileName = fileName}
            dlg.Filter = If(filter.Length > 0, filter, "*" & defaultExtension & "|*" & defaultExtension & "|All files|*.*")
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.FileName
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' Asks for a file to open; returns its path, or "" on cancel.
    ''' </summary>
    Friend Function ShowOpenDialog(ByVal title As String, ByVal filter As String, ByVal initialFolder As String, ByVal multiSelect As Boolean) As String
        Using dlg As New OpenFileDialog With {.Title = title, .InitialDirectory = initialFolder, .Multiselect = multiSelect, .CheckFileExists = True}
            dlg.Filter = If(filter.Contains("|"), filter, filter & "|" & filter)
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.FileName
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' Edits page settings; returns the edited settings, or the given ones on cancel.
    ''' </summary>
    Friend Function ShowPageSetupDialog(ByVal pgSettings As Printing.PageSettings) As Printing.PageSettings
        Try
            If pgSettings Is Nothing Then pgSettings = New Printing.PageSettings
            Using dlg As New PageSetupDialog With {.PageSettings = CType(pgSettings.Clone, Printing.PageSettings), .EnableMetric = True}
                If dlg.ShowDialog() = DialogResult.OK Then Return dlg.PageSettings
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return pgSettings
    End Function

    ''' <summary>
    ''' Lets the user pick a date, starting at startDate; returns it as a short date, or "" on
    ''' cancel.
    ''' </summary>
    Friend Function ShowCalendar(ByVal startDate As String, ByVal title As String) As String
        Using dlg As Form = NewDialog(If(title.Length > 0, title, "Choose a Date"), 260, 260)
            Dim cal As New MonthCalendar With {.Dock = DockStyle.Fill, .MaxSelectionCount = 1}
            If IsDate(startDate) Then cal.SetDate(CDate(startDate))
            dlg.Controls.Add(cal)
            cal.BringToFront()
            If dlg.ShowDialog() = DialogResult.OK Then Return cal.SelectionStart.ToShortDateString
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' Shows a table of data in a grid window (the Search button filters the rows holding a text).
    ''' </summary>
    Friend Sub ShowWorksheet(ByVal dtTbl As DataTable, ByVal title As String, ByVal showModal As Boolean, Optional ByVal fieldLabels As String = "", Optional ByVal sortText As String = "")
        Try
            Dim names As New List(Of String), types As New List(Of String), formats As New List(Of String)
            Dim labels As New List(Of String)
            Dim visible As New List(Of String)
            Dim editable As New List(Of String)
            For Each col As DataColumn In dtTbl.Columns
                names.Add(col.ColumnName)
                types.Add(mData.TranslateSystemTypeToCustom(col.DataType.ToString))
                formats.Add(mData.TranslateSystemTypeToCustom(col.DataType.ToString, True))
                labels.Add(col.ColumnName.Replace("_", " "))
                visible.Add("x")
                editable.Add("")
            Next
            If fieldLabels.Length = 0 Then fieldLabels = String.Join("|", labels)
            Dim wks As New Form With {.Text = If(title.Length > 0, title, dtTbl.TableName), .Name = "Worksheet", .Size = New Size(900, 560), .StartPosition = FormStartPosition.CenterScreen, .Font = New Font("Arial", 9.0!)}
            Dim grid As New ctrlEditGrid With {.Dock = DockStyle.Fill}
            wks.Controls.Add(grid)
            Dim wksEvents As New WorksheetEvents(wks, dtTbl)
            AddHandler grid._RequestControlClosed, AddressOf wksEvents.Grid_RequestControlClosed
            AddHandler grid._RequestTextSearch, AddressOf wksEvents.Grid_RequestTextSearch
            grid.InitializeControl(dtTbl, dtTbl.TableName, String.Join("|", names), fieldLabels, String.Join("|", types), String.Join("|", formats),
                                   String.Join("|", visible), String.Join("|", editable), sortText)
            If showModal Then wks.ShowDialog() Else wks.Show()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The grid requests of one worksheet window: its Close button closes the window, and its
    ''' Search button filters the window's table to the rows holding a text.
    ''' </summary>
    Private Class WorksheetEvents
        Private ReadOnly _wks As Form
        Private ReadOnly _dtTbl As DataTable

        Friend Sub New(ByVal wks As Form, ByVal dtTbl As DataTable)
            _wks = wks
            _dtTbl = dtTbl
        End Sub

        Friend Sub Grid_RequestControlClosed()
            _wks.Close()
        End Sub

        Friend Sub Grid_RequestTextSearch(ByVal tableName As String)
            Dim findText As String = InputBox("Show the rows holding this text (leave empty for all rows):", "Search", "").Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
            Dim conditions As New List(Of String)
            For Each col As DataColumn In _dtTbl.Columns
                conditions.Add("CONVERT([" & col.ColumnName & "], System.String) LIKE '%" & findText & "%'")
            Next
            _dtTbl.DefaultView.RowFilter = If(findText.Length = 0, "", String.Join(" OR ", conditions))
        End Sub
    End Class

End Module
