''' <summary>
''' The colour of each status label of a colour field: edited (with a "disable colours" choice)
''' or shown as a read-only legend. Colours are kept as ARGB integers joined by "|", in the order
''' of the labels.
''' </summary>
Friend Class dlgNavColors
    Inherits Form

    Private ReadOnly lvwColors As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False,
        .HeaderStyle = ColumnHeaderStyle.None}
    Private ReadOnly chkDisabled As New CheckBox With {.Text = "Disable colours", .AutoSize = True, .Margin = New Padding(3, 8, 20, 0)}
    Private ReadOnly btnColor As New Button With {.Text = "Colour...", .AutoSize = True}
    Private ReadOnly btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' A label with no saved colour shows the schedule's default bar colour.
    ''' </summary>
    Private ReadOnly _defColor As Color = Color.LightBlue

    Public Sub New()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(420, 340)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.Font = New Font("Arial", 9.0!)
        lvwColors.Columns.Add("Status", 380)
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        pnl.Controls.AddRange({btnCancel, btnOK, btnColor, chkDisabled})
        Me.Controls.AddRange({lvwColors, pnl})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        AddHandler btnColor.Click, AddressOf PickColor
        AddHandler lvwColors.DoubleClick, AddressOf PickColor
    End Sub

    ''' <summary>
    ''' Lets the user colour each status of steps (colours found by label in labels/colorInts) and
    ''' disable the colours; on OK returns True with the labels and their ARGB integers joined by
    ''' "|".
    ''' </summary>
    Friend Function PromptForNavColors(steps As ArrayList, ByRef labels As String, ByRef colorInts As String, ByRef disabled As Boolean,
                                       colorField As String, colorField2 As String, tableName As String, b1 As Boolean, b2 As Boolean) As Boolean
        Try
            Me.Text = "Colours for " & colorField.Replace("_", " ")
            LoadColors(steps, labels, colorInts)
            chkDisabled.Checked = disabled
            If Me.ShowDialog() <> DialogResult.OK Then Return False
            Dim lbls As New List(Of String)
            Dim ints As New List(Of String)
            For Each itm As ListViewItem In lvwColors.Items
                lbls.Add(itm.Text)
                ints.Add(itm.BackColor.ToArgb.ToString)
            Next
            labels = String.Join("|", lbls)
            colorInts = String.Join("|", ints)
            disabled = chkDisabled.Checked
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Shows the labels in their colours, read-only.
    ''' </summary>
    Friend Sub DisplayNavColors(labels As String, colorInts As String, colorField As String)
        Try
            Me.Text = "Colour Legend - " & colorField.Replace("_", " ")
            LoadColors(New ArrayList(labels.Split("|"c)), labels, colorInts)
            btnColor.Visible = False
            chkDisabled.Visible = False
            btnOK.Visible = False
            btnCancel.Text = "Close"
            Me.ShowDialog()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' One list row per step, its back colour the one saved for the same label.
    ''' </summary>
    Private Sub LoadColors(steps As ArrayList, labels As String, colorInts As String)
        Dim lbls() As String = labels.Split("|"c)
        Dim ints() As String = colorInts.Split("|"c)
        lvwColors.Items.Clear()
        For Each s As Object In steps
            Dim itm As New ListViewItem(s.ToString) With {.BackColor = _defColor}
            Dim idx As Integer = Array.IndexOf(lbls, s.ToString)
            If idx > -1 AndAlso idx < ints.Length AndAlso IsNumeric(ints(idx)) Then itm.BackColor = Color.FromArgb(CInt(ints(idx)))
            lvwColors.Items.Add(itm)
        Next
    End Sub

    ''' <summary>
    ''' Picks a new colour for the selected status.
    ''' </summary>
    Private Sub PickColor(sender As Object, e As EventArgs)
        Try
            If Not btnColor.Visible OrElse lvwColors.SelectedItems.Count = 0 Then Exit Sub
            Dim itm As ListViewItem = lvwColors.SelectedItems(0)
            Using dlg As New ColorDialog With {.Color = itm.BackColor, .FullOpen = True}
                If dlg.ShowDialog() = DialogResult.OK Then itm.BackColor = dlg.Color
            End Using
            itm.Selected = False
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
