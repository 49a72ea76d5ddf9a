''' <summary>
''' The record editor: builds a label and a control for each field of a table object's design
''' (text boxes, check boxes, combos, lists, child-table lists, attachments; groups, sections, two
''' columns, field buttons and their menus), shows a row's values, writes them back, and passes
''' every user action to the table object's RunToolsOption.
''' </summary>
Friend Class ctrlFlds
    Inherits UserControl

    ''' <summary>
    ''' Supplies the design read by LoadDesign and receives every user action through
    ''' RunToolsOption; Nothing until LoadDesign runs.
    ''' </summary>
    Private _tblObj As objTbl = Nothing
    ''' <summary>
    ''' The row from the last LoadRow; fields that have no control are read from and written to it
    ''' directly.
    ''' </summary>
    Private _curRow As DataRow = Nothing
    Private _viewOnly As Boolean = False
    ''' <summary>
    ''' True while LoadRow or FillComboListBox set values; RaiseAction and ValueChangedByUser then
    ''' do nothing, so only user edits reach the table object.
    ''' </summary>
    Private _loading As Boolean = False
    ''' <summary>
    ''' Keyed by field name, as are the dictionaries below; each control's Name is also its field
    ''' name.
    ''' </summary>
    Private ReadOnly _ctrls As New Dictionary(Of String, Control)
    ''' <summary>
    ''' Grouped fields all map to the one label shown above their group.
    ''' </summary>
    Private ReadOnly _labels As New Dictionary(Of String, Label)
    Private ReadOnly _ctrlTypes As New Dictionary(Of String, String)
    Private ReadOnly _fldFormats As New Dictionary(Of String, String)
    Private ReadOnly _fldTypes As New Dictionary(Of String, String)
    ''' <summary>
    ''' Each field's value on entry or after loading, compared when the field is left so only real
    ''' changes are passed on.
    ''' </summary>
    Private ReadOnly _lastValues As New Dictionary(Of String, String)
    ''' <summary>
    ''' For each child-table list: child table, parent key and parent name, as returned by
    ''' LoadTableList.
    ''' </summary>
    Private ReadOnly _tableLists As New Dictionary(Of String, String())
    ''' <summary>
    ''' Key of each child record, in the same order as the list's items, so a selected index maps to
    ''' a key.
    ''' </summary>
    Private ReadOnly _listKeys As New Dictionary(Of String, List(Of String))

    Public Sub New()
        Me.AutoScroll = True
        Me.Font = New Font("Arial", 9.0!)
        Me.BackColor = Color.Transparent
    End Sub

#Region "Layout"
    ''' <summary>
    ''' Builds the controls of the table object's current design; viewOnly makes every field read
    ''' only.
    ''' </summary>
    Friend Sub LoadDesign(tblObj As objTbl, viewOnly As Boolean)
        ' Everything built for a previous design is cleared, so the dictionaries only ever hold
        ' controls currently on the form.
        _tblObj = tblObj
        _viewOnly = viewOnly
        Me.SuspendLayout()
        Me.Controls.Clear()
        _ctrls.Clear()
        _labels.Clear()
        _ctrlTypes.Clear()
        _fldFormats.Clear()
        _fldTypes.Clear()
        _tableLists.Clear()
        _listKeys.Clear()
        ' The loop indexes every design array by field position, so each is requested with
        ' names.Length entries.
        Dim names() As String = tblObj._fldNames.Split("|"c)
        Dim labels() As String = mData.DesignParts(tblObj._fldLabels, names.Length)
        Dim types() As String = mData.DesignParts(tblObj._fldTypes, names.Length)
        Dim formats() As String = mData.DesignParts(tblObj._fldFormats, names.Length)
        Dim controls() As String = mData.DesignParts(tblObj._fldControls, names.Length)
        Dim visible() As String = mData.DesignParts(tblObj._fldVisible, names.Length)
        Dim required() As String = mData.DesignParts(tblObj._fldRequired, names.Length)
        Dim buttons() As String = mData.DesignParts(tblObj._fldButtons, names.Length)
        Dim groups() As String = mData.DesignParts(tblObj._fldGroups, names.Length)
        Dim sections() As String = mData.DesignParts(tblObj._fldSections, names.Length)
        ' Both column widths are at least 200 px. Example: widths 150 and 320 give 200 and 320,
        ' and column 2 starts at x = 8 + 200 + 16 = 224.
        Dim width1 As Integer = Math.Max(tblObj._defaultColumnWidth, 200), width2 As Integer = Math.Max(tblObj._defaultColumnWidth2, 200)
        Dim x1 As Integer = 8, x2 As Integer = x1 + width1 + 16
        ' Running bottom of each column; each group is placed at its column's bottom, which then
        ' moves down.
        Dim y1 As Integer = 6, y2 As Integer = 6
        Dim column As Integer = 1
        Dim restarted As Boolean = False
        Dim i As Integer = 0
        Do While i < names.Length
            ' From _column2Field onward fields go to the second column until the restart field is
            ' reached.
            If names(i) = tblObj._column2Field AndAlso tblObj._column2Field.Length > 0 Then column = 2
            ' The restart applies once: column 1 resumes below the taller of the two columns, and
            ' from then on groups span both columns.
            If names(i) = tblObj._restartColumn1Field AndAlso tblObj._restartColumn1Field.Length > 0 AndAlso Not restarted Then
                column = 1
                restarted = True
                y1 = Math.Max(y1, y2)
            End If
            Dim groupCount As Integer = 1
            ' A group code "N+" puts this field and the N fields after it on one row; any other
            ' code gives a group of one. Example: "2+" covers fields i to i + 2.
            If groups(i).EndsWith("+") AndAlso IsNumeric(groups(i).TrimEnd("+"c)) Then groupCount = CInt(groups(i).TrimEnd("+"c)) + 1
            Dim members As New List(Of Integer)
            ' Clipped at the last field; only fields flagged "x" or "g" get controls, but hidden
            ' members are still skipped past by i += groupCount.
            For g As Integer = i To Math.Min(i + groupCount - 1, names.GetUpperBound(0))
                If visible(g) = "x" OrElse visible(g) = "g" Then members.Add(g)
            Next
            Dim x As Integer = If(column = 2, x2, x1)
            ' Example after the restart: widths 200 and 320 give 200 + 16 + 320 = 536 px.
            Dim w As Integer = If(column = 2, width2, If(restarted, width1 + 16 + width2, width1))
            Dim y As Integer = If(column = 2, y2, y1)
            ' Section captions are drawn only above a group that shows something; several captions
            ' are separated by "#".
            If sections(i).Length > 0 AndAlso members.Count > 0 Then
                For Each caption As String In sections(i).Split("#"c)
                    Dim style As String = ""
                    ' A caption may end in "-@style". Example: "Details-@byg" shows "Details" bold
                    ' in dark olive green; a style starting with "b" is bold, and without one it
                    ' is italic.
                    If caption.Contains("-@") Then
                        style = caption.Substring(caption.LastIndexOf("-@") + 2)
                        caption = caption.Substring(0, caption.LastIndexOf("-@"))
                    End If
                    Dim lblSection As New Label With {.Text = caption, .Location = New Point(x, y + 4), .AutoSize = False, .Size = New Size(w, 18),
                        .Font = New Font(Me.Font, If(style.StartsWith("b"), FontStyle.Bold, FontStyle.Italic)), .ForeColor = If(style = "byg", Color.DarkOliveGreen, Color.DimGray)}
                    Me.Controls.Add(lblSection)
                    y += 22
                Next
            End If
            If members.Count > 0 Then
                ' The group's label is the first visible member's label, with " *" when that
                ' member is required ("x").
                Dim lbl As New Label With {.Name = "lbl" & names(members(0)), .Text = labels(members(0)) & If(required(members(0)) = "x", " *", ""),
                    .Location = New Point(x, y), .AutoSize = False, .Size = New Size(w, 16), .ForeColor = Color.Black}
                Me.Controls.Add(lbl)
                ' Every member maps to the shared label, so SetLabelText on any member renames it.
                For Each g As Integer In members
                    _labels(names(g)) = lbl
                Next
                y += 17
                ' Slots share the width with 6 px gaps. Example: w = 536 and 3 members give (536 -
                ' 12) \ 3 = 174 px, at x, x + 180 and x + 360.
                Dim slotWidth As Integer = (w - 6 * (members.Count - 1)) \ members.Count
                Dim rowHeight As Integer = 0
                For m As Integer = 0 To members.Count - 1
                    Dim g As Integer = members(m)
                    ' In a group of several fields each member gets its own label as a check box
                    ' caption; the row is as tall as its tallest slot.
                    rowHeight = Math.Max(rowHeight, AddFieldControl(names(g), types(g), formats(g), controls(g), visible(g) = "g", buttons(g), x + m * (slotWidth + 6), y, slotWidth, If(members.Count > 1, labels(g), "")))
                Next
                y += rowHeight + 6
            End If
            ' The new bottom is saved back to whichever column was used.
            If column = 2 Then y2 = y Else y1 = y
            i += groupCount
        Loop
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Adds one field's control (and its buttons) in a slot; returns the height it takes.
    ''' </summary>
    Private Function AddFieldControl(fieldName As String, fieldType As String, fieldFormat As String, controlType As String, greyed As Boolean,
                                     buttonText As String, x As Integer, y As Integer, slotWidth As Integer, checkCaption As String) As Integer
        Dim ctrl As Control
        Dim height As Integer = 22
        Dim sideButtons As New List(Of Button)
        ' A field is read only when the whole editor is view only, when the field is greyed, or
        ' when its control type is "txt-ro".
        Dim isReadOnly As Boolean = _viewOnly OrElse greyed OrElse controlType = "txt-ro"
        ' A date field with no format is recorded as "d".
        _fldFormats(fieldName) = If(fieldType.ToUpper = mData.FLDTYPE_DATE AndAlso fieldFormat.Length = 0, "d", fieldFormat)
        _fldTypes(fieldName) = fieldType
        If controlType.StartsWith("txt") Then
            Dim lines As Integer = 0
            ' Each "m" in the control type adds a text line. Example: "txtmmm" gives 3 lines and
            ' height 8 + 16 * 3 = 56; "txtm" gets at least 2 lines, 40 px.
            For Each c As Char In controlType
                If c = "m"c Then lines += 1
            Next
            Dim txt As New TextBox With {.ReadOnly = isReadOnly, .Multiline = lines > 0, .WordWrap = True}
            If lines > 0 Then
                txt.ScrollBars = ScrollBars.Vertical
                height = 8 + 16 * Math.Max(lines, 2)
            End If
            ' Enter records the value and Validated compares against it, so leaving an unchanged
            ' box raises nothing.
            AddHandler txt.Enter, AddressOf FieldControl_Enter
            AddHandler txt.Validated, AddressOf FieldControl_Validated
            AddHandler txt.DoubleClick, AddressOf TextBox_DoubleClick
            ctrl = txt
        ElseIf controlType = "chktxt" Then
            Dim chk As New CheckBox With {.Enabled = Not isReadOnly, .Text = checkCaption, .BackColor = Color.Transparent}
            AddHandler chk.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ctrl = chk
        ElseIf controlType.StartsWith("cbo") Then
            Dim cbo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown, .Enabled = Not isReadOnly, .AutoCompleteMode = AutoCompleteMode.SuggestAppend,
                .AutoCompleteSource = AutoCompleteSource.ListItems, .IntegralHeight = False, .MaxDropDownItems = 20}
            AddHandler cbo.Enter, AddressOf FieldControl_Enter
            AddHandler cbo.SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
            AddHandler cbo.Validated, AddressOf FieldControl_Validated
            ' Any type starting with "cbo-refresh" asks the table object to refill the list
            ' (comboList) each time it drops down.
            If controlType.StartsWith("cbo-refresh") Then AddHandler cbo.DropDown, AddressOf ComboBox_DropDown
            ' The yellow "..." and the "+" button share one handler, which tells them apart by
            ' their Text.
            If controlType = "cbo-as-btn" AndAlso Not isReadOnly Then
                Dim btnYellow As New Button With {.Text = "...", .BackColor = Color.Yellow, .Width = 26, .Height = 22, .Name = "btn" & fieldName, .Tag = fieldName}
                AddHandler btnYellow.Click, AddressOf ComboButton_Click
                sideButtons.Add(btnYellow)
            ElseIf controlType = "cbo-refresh" AndAlso Not isReadOnly Then
                Dim btnLinked As New Button With {.Text = "+", .Width = 26, .Height = 22, .Name = "btnEdit" & fieldName, .Tag = fieldName}
                AddHandler btnLinked.Click, AddressOf ComboButton_Click
                sideButtons.Add(btnLinked)
            End If
            ctrl = cbo
        ElseIf controlType = "lst-table" Then
            Dim lst As New ListBox With {.IntegralHeight = False}
            height = 90
            AddHandler lst.DoubleClick, AddressOf TableList_DoubleClick
            If Not isReadOnly Then
                Dim btnAdd As New Button With {.Text = "Add", .Width = 44, .Height = 22, .Tag = fieldName}
                AddHandler btnAdd.Click, AddressOf TableListAdd_Click
                sideButtons.Add(btnAdd)
            End If
            ctrl = lst
        ElseIf controlType.StartsWith("lst") Then
            Dim rows As Integer = 4
            ' "lst-N" sets the visible rows. Example: "lst-6" gives height 6 + 15 * 6 = 96; any
            ' other "lst" type gets 4 rows, 66 px.
            If controlType.StartsWith("lst-") AndAlso IsNumeric(controlType.Substring(4)) Then rows = CInt(controlType.Substring(4))
            ctrl = New ListBox With {.IntegralHeight = False, .HorizontalScrollbar = True}
            height = 6 + 15 * rows
        ElseIf controlType.StartsWith("chklst") Then
            ctrl = New CheckedListBox With {.IntegralHeight = False, .CheckOnClick = True, .Enabled = Not isReadOnly}
            height = 6 + 16 * 5
        ElseIf controlType = "att" Then
            Dim att As New ctrlAttach With {.ReadOnlyList = isReadOnly}
            ' Kept as a lambda: _AttachmentsChanged passes no sender, so only the lambda knows
            ' which field's attachments changed.
            AddHandler att._AttachmentsChanged, Sub() RaiseAction(fieldName, "", att.AttachmentCount.ToString, mCtrlAction.addNewAttachment)
            ctrl = att
            height = 96
        Else
            ' Unknown control types become a plain text box with no event handlers, so edits in it
            ' raise no action.
            ctrl = New TextBox With {.ReadOnly = isReadOnly}
        End If
        ' Lets GetFieldValue, SetFieldValue and LoadRow tell child-table lists and attachments
        ' apart from plain lists.
        _ctrlTypes(fieldName) = controlType
        If greyed Then ctrl.BackColor = Color.Gainsboro
        If buttonText.Length > 0 AndAlso Not _viewOnly Then
            ' Items are separated by ";". Example: "Menu;Copy;Clear" gives one "Menu ▼" button
            ' with items Copy and Clear, while "Open;Clear" gives two buttons; each carries the
            ' field name in its Tag.
            Dim items() As String = buttonText.Split(";"c)
            If items(0) = "Menu" Then
                Dim mnu As New ContextMenuStrip
                Dim btnMenu As New Button With {.Text = "Menu ▼", .Width = 64, .Height = 22, .Tag = mnu}
                For m As Integer = 1 To items.GetUpperBound(0)
                    Dim mnuItem As ToolStripItem = mnu.Items.Add(items(m))
                    mnuItem.Tag = fieldName
                    AddHandler mnuItem.Click, AddressOf FieldButton_Click
                Next
                AddHandler btnMenu.Click, AddressOf MenuButton_Click
                sideButtons.Add(btnMenu)
            Else
                For Each itm As String In items
                    Dim btnField As New Button With {.Text = itm, .AutoSize = True, .Height = 22, .Tag = fieldName}
                    AddHandler btnField.Click, AddressOf FieldButton_Click
                    sideButtons.Add(btnField)
                Next
            End If
        End If
        ' Every text box, including the fallback one, gets a "Choose Color..." context menu.
        If TypeOf ctrl Is TextBox Then
            Dim mnuText As New ContextMenuStrip
            Dim mnuColor As ToolStripItem = mnuText.Items.Add("Choose Color...")
            mnuColor.Tag = fieldName
            AddHandler mnuColor.Click, AddressOf ChooseColor_Click
            ctrl.ContextMenuStrip = mnuText
        End If
        Dim buttonsWidth As Integer = 0
        For Each btn As Button In sideButtons
            ' Auto-sized buttons are measured once and then fixed, so their real width counts in
            ' buttonsWidth.
            If btn.AutoSize Then
                btn.Width = TextRenderer.MeasureText(btn.Text, Me.Font).Width + 16
                btn.AutoSize = False
            End If
            buttonsWidth += btn.Width + 2
        Next
        ' The control takes the slot minus its buttons, at least 40 px; if the buttons need more
        ' than half the slot, the control takes the full slot and the buttons wrap below it.
        ' Example: a 174 px slot with a 66 px menu button keeps a 108 px control.
        Dim ctrlWidth As Integer = Math.Max(slotWidth - buttonsWidth, 40)
        If buttonsWidth > slotWidth \ 2 Then
            ctrlWidth = slotWidth
        End If
        ctrl.Name = fieldName
        ctrl.Location = New Point(x, y)
        ctrl.Size = New Size(ctrlWidth, height)
        Me.Controls.Add(ctrl)
        _ctrls(fieldName) = ctrl
        Dim bx As Integer = x + ctrlWidth + 2, by As Integer = y
        ' Also true when there are no buttons, in which case nothing is placed below.
        If ctrlWidth = slotWidth Then
            bx = x
            by = y + height + 2
        End If
        For Each btn As Button In sideButtons
            btn.Location = New Point(bx, by)
            Me.Controls.Add(btn)
            bx += btn.Width + 2
        Next
        ' The extra 26 px is added only when buttons were wrapped under the control.
        Return If(ctrlWidth = slotWidth AndAlso sideButtons.Count > 0, height + 26, height)
    End Function
#End Region

#Region "User actions"
    ''' <summary>
    ''' Every user action ends here; it is ignored while loading or before a design is set, and the
    ''' current key field value tells the table object which record is meant.
    ''' </summary>
    Private Sub RaiseAction(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer)
        If _loading OrElse _tblObj Is Nothing Then Exit Sub
        Try
            _tblObj.RunToolsOption(fieldName, buttonText, fieldValue, ctrlAction, GetFieldValue(_tblObj._keyFld))
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Passes a value on only when it differs from the last one recorded, then records it, so the
    ''' same value raises nothing a second time.
    ''' </summary>
    Private Sub ValueChangedByUser(fieldName As String, newValue As String, ctrlAction As Integer)
        If _loading Then Exit Sub
        Dim lastValue As String = ""
        ' With no entry, lastValue stays Nothing, which VB string comparison treats as equal to
        ' "", so an empty new value raises nothing.
        _lastValues.TryGetValue(fieldName, lastValue)
        If lastValue <> newValue Then
            _lastValues(fieldName) = newValue
            RaiseAction(fieldName, "", newValue, ctrlAction)
        End If
    End Sub

    ''' <summary>
    ''' The field's control (named after its field) remembers the value it had on entry.
    ''' </summary>
    Private Sub FieldControl_Enter(sender As Object, e As EventArgs)
        Dim ctrl As Control = CType(sender, Control)
        ' The control's Name is the field name.
        _lastValues(ctrl.Name) = ctrl.Text
    End Sub

    ''' <summary>
    ''' The field's control passes on a changed value when left: a text box's as gridSelect, a
    ''' combo's as gridButton.
    ''' </summary>
    Private Sub FieldControl_Validated(sender As Object, e As EventArgs)
        Dim ctrl As Control = CType(sender, Control)
        Dim ctrlAction As Integer = mCtrlAction.gridButton
        If TypeOf ctrl Is TextBox Then ctrlAction = mCtrlAction.gridSelect
        ValueChangedByUser(ctrl.Name, ctrl.Text, ctrlAction)
    End Sub

    Private Sub TextBox_DoubleClick(sender As Object, e As EventArgs)
        Dim txt As TextBox = CType(sender, TextBox)
        ' _fldTypes has an entry for every field that got a control, so the lookup by the box's
        ' name succeeds.
        TextDoubleClick(txt.Name, txt, _fldTypes(txt.Name))
    End Sub

    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs)
        Dim chk As CheckBox = CType(sender, CheckBox)
        ' Every check change is passed on as "Yes" or "No" without comparing to _lastValues;
        ' changes made during loading are stopped in RaiseAction.
        RaiseAction(chk.Name, "", If(chk.Checked, "Yes", "No"), mCtrlAction.gridButton)
    End Sub

    Private Sub ComboBox_SelectionChangeCommitted(sender As Object, e As EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)
        ' With no selected item (typed text), the text is used instead; recording it first stops
        ' the following Validated from raising the same value again.
        Dim chosen As String = If(cbo.SelectedItem Is Nothing, cbo.Text, cbo.SelectedItem.ToString)
        _lastValues(cbo.Name) = chosen
        RaiseAction(cbo.Name, "", chosen, mCtrlAction.gridButton)
    End Sub

    Private Sub ComboBox_DropDown(sender As Object, e As EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)
        RaiseAction(cbo.Name, "", cbo.Text, mCtrlAction.comboList)
    End Sub

    ''' <summary>
    ''' The button beside a combo (its Tag the field): the yellow "..." opens the field's list,
    ''' the "+" edits the linked record.
    ''' </summary>
    Private Sub ComboButton_Click(sender As Object, e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim fieldName As String = btn.Tag.ToString
        Dim ctrlAction As Integer = mCtrlAction.beforeListOpen
        ' The "+" button asks to edit the linked record (beforeUpdate); the yellow "..." asks to
        ' open the list (beforeListOpen).
        If btn.Text = "+" Then ctrlAction = mCtrlAction.beforeUpdate
        RaiseAction(fieldName, "", FindMyControl(fieldName).Text, ctrlAction)
    End Sub

    ''' <summary>
    ''' A field button or an item of a field's menu (its Tag the field, its Text the button text).
    ''' </summary>
    Private Sub FieldButton_Click(sender As Object, e As EventArgs)
        Dim fieldName As String
        Dim buttonText As String
        ' Menu items and plain buttons both carry the field name in Tag and the button text in
        ' Text.
        If TypeOf sender Is ToolStripItem Then
            fieldName = CType(sender, ToolStripItem).Tag.ToString
            buttonText = CType(sender, ToolStripItem).Text
        Else
            fieldName = CType(sender, Button).Tag.ToString
            buttonText = CType(sender, Button).Text
        End If
        RaiseAction(fieldName, buttonText, GetFieldValue(fieldName), mCtrlAction.beforeListOpen)
    End Sub

    ''' <summary>
    ''' Opens the field's menu (the button's Tag) below its "Menu" button.
    ''' </summary>
    Private Sub MenuButton_Click(sender As Object, e As EventArgs)
        Dim btnMenu As Button = CType(sender, Button)
        ' Shown at the button's left edge, just below it.
        CType(btnMenu.Tag, ContextMenuStrip).Show(btnMenu, New Point(0, btnMenu.Height))
    End Sub

    Private Sub ChooseColor_Click(sender As Object, e As EventArgs)
        Dim fieldName As String = CType(sender, ToolStripItem).Tag.ToString
        RaiseAction(fieldName, "", GetFieldValue(fieldName), mCtrlAction.colorList)
    End Sub

    Private Sub TableList_DoubleClick(sender As Object, e As EventArgs)
        Dim lst As ListBox = CType(sender, ListBox)
        OpenTableListRecord(lst.Name, lst, False)
    End Sub

    ''' <summary>
    ''' The "Add" button of a child-table list (its Tag the field).
    ''' </summary>
    Private Sub TableListAdd_Click(sender As Object, e As EventArgs)
        Dim fieldName As String = CType(sender, Button).Tag.ToString
        OpenTableListRecord(fieldName, CType(FindMyControl(fieldName), ListBox), True)
    End Sub

    ''' <summary>
    ''' A date field opens the calendar, a multi-line field a larger edit window; the table
    ''' object then hears of the double click.
    ''' </summary>
    Private Sub TextDoubleClick(fieldName As String, txt As TextBox, fieldType As String)
        Try
            ' Read-only boxes skip the editing step but still report the double click below.
            If Not txt.ReadOnly Then
                If fieldType.ToUpper = mData.FLDTYPE_DATE Then
                    Dim newDate As String = gDialogs.ShowCalendar(txt.Text, "")
                    If newDate.Length > 0 Then
                        txt.Text = newDate
                        ' Passed on through ValueChangedByUser, so choosing the same date again
                        ' raises nothing.
                        ValueChangedByUser(fieldName, txt.Text, mCtrlAction.gridSelect)
                    End If
                ElseIf txt.Multiline Then
                    ' The window is titled with the field's label when it has one.
                    Using dlg As New Form With {.Text = If(_labels.ContainsKey(fieldName), _labels(fieldName).Text, fieldName), .Size = New Size(640, 480), .StartPosition = FormStartPosition.CenterParent, .ShowInTaskbar = False}
                        Dim bigText As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .Text = txt.Text, .AcceptsReturn = True}
                        Dim btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                        dlg.Controls.AddRange({bigText, btnOK})
                        If dlg.ShowDialog(Me) = DialogResult.OK Then txt.Text = bigText.Text
                    End Using
                End If
            End If
            ' Raised for every double click, whether or not the text was edited.
            RaiseAction(fieldName, "", txt.Text, mCtrlAction.blobButton)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills a child-table list with the records of the table the owner names for this field.
    ''' </summary>
    Friend Sub LoadTableListControl(fieldName As String)
        Try
            Dim lst As ListBox = TryCast(FindMyControl(fieldName), ListBox)
            If lst Is Nothing OrElse _tblObj Is Nothing Then Exit Sub
            Dim childTable As String = "", parentKey As String = "", parentName As String = ""
            ' LoadTableList fills the three strings for this field.
            _tblObj.LoadTableList(childTable, parentKey, parentName, fieldName)
            ' Cached even when empty, and the key list is reset, so OpenTableListRecord can use
            ' both without reloading each time.
            _tableLists(fieldName) = {childTable, parentKey, parentName}
            lst.Items.Clear()
            _listKeys(fieldName) = New List(Of String)
            ' Without a child table or a parent key the list stays empty.
            If childTable.Length = 0 OrElse parentKey.Length = 0 Then Exit Sub
            Dim wasInit As Boolean = False
            Dim childObj As objTbl = gBase.ReferenceToTableObject(wasInit, childTable)
            If childObj Is Nothing Then Exit Sub
            ' Only the parent's undeleted children are read; quotes in the key are doubled.
            ' Example: O'Neil is matched as 'O''Neil'.
            Dim rows As DataTable = childObj.ReadTableData(False, 0, childObj._parentKeyFld & " = '" & parentKey.Replace("'", "''") & "' AND IsDeleted = 'No'", "")
            If rows Is Nothing Then Exit Sub
            For Each dRow As DataRow In rows.Rows
                ' Item text comes from the navigator field, and the record key is stored at the
                ' same position.
                lst.Items.Add(dRow(childObj._navigatorFld).ToString)
                _listKeys(fieldName).Add(dRow(childObj._keyFld).ToString)
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub OpenTableListRecord(fieldName As String, lst As ListBox, isNew As Boolean)
        Try
            ' Loads the list info first if this list was never filled.
            If Not _tableLists.ContainsKey(fieldName) Then LoadTableListControl(fieldName)
            Dim listInfo() As String = _tableLists(fieldName)
            If listInfo(0).Length = 0 Then Exit Sub
            ' A new child record needs the parent's key, so adding is refused until it exists.
            If isNew AndAlso listInfo(1).Length = 0 Then
                MessageBox.Show("Please save this record first.", "Not Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim keyID As String = ""
            If Not isNew Then
                If lst.SelectedIndex < 0 Then Exit Sub
                ' The selected position maps to the key stored at the same position when the list
                ' was filled.
                keyID = _listKeys(fieldName)(lst.SelectedIndex)
            End If
            gBase.AddEditRecord(keyID, isNew, False, False, listInfo(0), listInfo(1), listInfo(2))
            ' Refilled after the add or edit dialog so the list shows the result.
            LoadTableListControl(fieldName)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

#Region "Values"
    ''' <summary>
    ''' Shows the row's values in the controls; fields without a control stay in the row.
    ''' </summary>
    Friend Sub LoadRow(dRow As DataRow)
        _curRow = dRow
        _loading = True
        Try
            ' Iterates over a copy of the keys.
            For Each fieldName As String In New List(Of String)(_ctrls.Keys)
                ' Fields whose column is not in the row keep whatever they showed before.
                If Not dRow.Table.Columns.Contains(fieldName) Then Continue For
                Dim ctrlType As String = _ctrlTypes(fieldName)
                If ctrlType = "lst-table" Then
                    LoadTableListControl(fieldName)
                ElseIf ctrlType = "att" Then
                    ' Attachments are loaded by table name and the row's key value.
                    CType(_ctrls(fieldName), ctrlAttach).LoadAttachments(_tblObj._tableName, dRow(_tblObj._keyFld).ToString)
                Else
                    SetFieldValue(RowValueText(dRow, fieldName), fieldName, "")
                End If
                ' Records the value as now shown, so leaving the field unchanged later raises
                ' nothing.
                _lastValues(fieldName) = GetFieldValue(fieldName)
            Next
        Finally
            _loading = False
        End Try
    End Sub

    Private Function RowValueText(dRow As DataRow, fieldName As String) As String
        Dim fmt As String = ""
        _fldFormats.TryGetValue(fieldName, fmt)
        ' Only the date format applies here; numbers show as stored.
        Return gText.FormatFieldValue(dRow(fieldName), "", If(fmt = "dt", "dt", ""))
    End Function

    ''' <summary>
    ''' Writes the controls' values into the row, each converted to its column's type (empty text
    ''' in a date or number column becomes NULL); a value still shown as the row holds it keeps
    ''' its stored value (a date and time shown to the minute keeps its seconds).
    ''' </summary>
    Friend Sub WriteValuesToRow(dRow As DataRow)
        For Each fieldName As String In _ctrls.Keys
            If Not dRow.Table.Columns.Contains(fieldName) Then Continue For
            Dim value As String = GetFieldValue(fieldName)
            If value <> RowValueText(dRow, fieldName) Then gBase.SetRowValue(dRow, fieldName, value)
        Next
    End Sub

    Friend Function GetFieldValue(fieldName As String) As String
        If fieldName Is Nothing OrElse fieldName.Length = 0 Then Return ""
        Dim ctrl As Control = Nothing
        If Not _ctrls.TryGetValue(fieldName, ctrl) Then
            ' A field without a control is read from the current row, formatted the way it would
            ' be shown.
            If _curRow IsNot Nothing AndAlso _curRow.Table.Columns.Contains(fieldName) Then Return RowValueText(_curRow, fieldName)
            Return ""
        End If
        ' CheckedListBox derives from ListBox, so it is tested first, and child-table lists before
        ' other lists. Example results: "Yes"/"No", checked items one per line, attachment or
        ' record counts, list items joined by "; ".
        If TypeOf ctrl Is CheckBox Then Return If(CType(ctrl, CheckBox).Checked, "Yes", "No")
        If TypeOf ctrl Is CheckedListBox Then Return String.Join(vbCrLf, ItemTexts(CType(ctrl, CheckedListBox).CheckedItems))
        If TypeOf ctrl Is ctrlAttach Then Return CType(ctrl, ctrlAttach).AttachmentCount.ToString
        If _ctrlTypes(fieldName) = "lst-table" Then Return CType(ctrl, ListBox).Items.Count.ToString
        If TypeOf ctrl Is ListBox Then Return String.Join("; ", ItemTexts(CType(ctrl, ListBox).Items))
        Return ctrl.Text
    End Function

    ''' <summary>
    ''' The text of each item of a list's items (or checked items).
    ''' </summary>
    Private Function ItemTexts(items As IEnumerable) As List(Of String)
        Dim texts As New List(Of String)
        For Each itm As Object In items
            texts.Add(itm.ToString)
        Next
        Return texts
    End Function

    ''' <summary>
    ''' Puts a value in the field's control (a list takes its items parted by ";" as its value reads,
    ''' a checked list one item per line), or into the row when the field has no control; format
    ''' "d" shows a date, "n0" a whole number.
    ''' </summary>
    Friend Sub SetFieldValue(value As String, fieldName As String, format As String)
        If fieldName Is Nothing OrElse fieldName.Length = 0 Then Exit Sub
        If value Is Nothing Then value = ""
        ' Example: format "n0" turns "1234.6" into "1,235" under an English locale; values that
        ' are not dates or numbers stay as given.
        If format = "d" AndAlso IsDate(value) Then value = CDate(value).ToShortDateString
        If format = "n0" AndAlso IsNumeric(value) Then value = FormatNumber(CDbl(value), 0)
        Dim ctrl As Control = Nothing
        If Not _ctrls.TryGetValue(fieldName, ctrl) Then
            ' With no control the value goes straight into the current row, if the row has that
            ' column.
            If _curRow IsNot Nothing AndAlso _curRow.Table.Columns.Contains(fieldName) Then gBase.SetRowValue(_curRow, fieldName, value)
            Exit Sub
        End If
        Dim items() As String = value.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        If TypeOf ctrl Is CheckBox Then
            ' "Yes", "True" and "1" check the box; any other value clears it.
            CType(ctrl, CheckBox).Checked = (value = "Yes" OrElse value = "True" OrElse value = "1")
        ElseIf TypeOf ctrl Is CheckedListBox Then
            Dim chk As CheckedListBox = CType(ctrl, CheckedListBox)
            ' Example: items A and B with value "B" & vbCrLf & "C" leave A unchecked, check B and
            ' add C already checked.
            For i As Integer = 0 To chk.Items.Count - 1
                chk.SetItemChecked(i, items.Contains(chk.Items(i).ToString))
            Next
            For Each itm As String In items
                If Not chk.Items.Contains(itm) Then chk.Items.Add(itm, True)
            Next
        ElseIf TypeOf ctrl Is ctrlAttach OrElse _ctrlTypes(fieldName) = "lst-table" Then
            Exit Sub
        ElseIf TypeOf ctrl Is ListBox Then
            CType(ctrl, ListBox).Items.Clear()
            ' Splits on ";" and on line breaks and trims each part, so the "; "-joined text from
            ' GetFieldValue loads back as the same items.
            For Each itm As String In value.Split({";", vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If itm.Trim.Length > 0 Then CType(ctrl, ListBox).Items.Add(itm.Trim)
            Next
        Else
            ctrl.Text = value
        End If
    End Sub

    Friend Function SelectedListItem(fieldName As String) As String
        Dim lst As ListBox = TryCast(FindMyControl(fieldName), ListBox)
        If lst Is Nothing OrElse lst.SelectedItem Is Nothing Then Return ""
        Return lst.SelectedItem.ToString
    End Function

    Friend Sub AddValueToList(value As String, fieldName As String, selectItem As Boolean)
        Dim lst As ListBox = TryCast(FindMyControl(fieldName), ListBox)
        ' A field that is not a list gets the value appended on a new line. Example: "a" plus "b"
        ' gives "a" & vbCrLf & "b".
        If lst Is Nothing Then
            Dim current As String = GetFieldValue(fieldName)
            SetFieldValue(If(current.Length > 0, current & vbCrLf, "") & value, fieldName, "")
            Exit Sub
        End If
        Dim idx As Integer = lst.Items.Add(value)
        If selectItem Then lst.SelectedIndex = idx
    End Sub

    Friend Sub RemoveListValue(value As String, fieldName As String)
        Dim lst As ListBox = TryCast(FindMyControl(fieldName), ListBox)
        ' Fields that are not lists are left alone.
        If lst IsNot Nothing Then lst.Items.Remove(value)
    End Sub

    ''' <summary>
    ''' The items of a list field; ctrlIdx returns the selected item's position (-1 for none).
    ''' </summary>
    Friend Function GetListBoxValues(ByRef ctrlIdx As Integer, fieldName As String) As ArrayList
        ' For a field that is not a list the result is Nothing and ctrlIdx is left unchanged.
        Dim lst As ListBox = TryCast(FindMyControl(fieldName), ListBox)
        If lst Is Nothing Then Return Nothing
        ctrlIdx = lst.SelectedIndex
        Return New ArrayList(lst.Items)
    End Function

    ''' <summary>
    ''' Puts the items in a combo or list field, keeping its current value; Nothing leaves only
    ''' the blank entry.
    ''' </summary>
    Friend Sub FillComboListBox(items As ArrayList, fieldName As String, includeBlank As Boolean, sortList As Boolean)
        Dim ctrl As Control = FindMyControl(fieldName)
        If ctrl Is Nothing Then Exit Sub
        Dim values As New List(Of String)
        ' Empty, Nothing and duplicate items are dropped. Example: {"b","a","b",""} sorted gives
        ' {"a","b"}.
        If items IsNot Nothing Then
            For Each itm As Object In items
                If itm IsNot Nothing AndAlso itm.ToString.Length > 0 AndAlso Not values.Contains(itm.ToString) Then values.Add(itm.ToString)
            Next
        End If
        If sortList Then values.Sort()
        ' The previous state is restored afterwards, so a call made during LoadRow keeps loading
        ' on; the item changes here raise no actions.
        Dim wasLoading As Boolean = _loading
        _loading = True
        If TypeOf ctrl Is ComboBox Then
            Dim cbo As ComboBox = CType(ctrl, ComboBox)
            ' The typed or selected text is kept across the clearing of the items.
            Dim current As String = cbo.Text
            cbo.Items.Clear()
            If includeBlank Then cbo.Items.Add("")
            cbo.Items.AddRange(values.ToArray)
            cbo.Text = current
        ElseIf TypeOf ctrl Is CheckedListBox Then
            ' Checked items are kept by text; any that are not in the new list are added back,
            ' checked, by SetFieldValue.
            Dim checkedItems As String = GetFieldValue(fieldName)
            CType(ctrl, CheckedListBox).Items.Clear()
            CType(ctrl, CheckedListBox).Items.AddRange(values.ToArray)
            SetFieldValue(checkedItems, fieldName, "")
        ElseIf TypeOf ctrl Is ListBox AndAlso _ctrlTypes(fieldName) <> "lst-table" Then
            CType(ctrl, ListBox).Items.Clear()
            CType(ctrl, ListBox).Items.AddRange(values.ToArray)
        End If
        _loading = wasLoading
    End Sub

    Friend Sub SetLabelText(fieldName As String, labelText As String)
        ' For a grouped field this renames the shared group label.
        If _labels.ContainsKey(fieldName) Then _labels(fieldName).Text = labelText
    End Sub

    Friend Function FindMyControl(fieldName As String) As Control
        Dim ctrl As Control = Nothing
        ' Returns Nothing for a field that has no control.
        _ctrls.TryGetValue(fieldName, ctrl)
        Return ctrl
    End Function
#End Region

End Class
