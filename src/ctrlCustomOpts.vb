''' <summary>
''' The form designer of the setup wizard: one row per field of the chosen form with its default
''' label, an editable custom label and a visible check box; Save keeps them as the table's custom
''' options (per section, such as a workpaper type), Cancel puts back what was loaded.
''' </summary>
Friend Class ctrlCustomOpts
    Inherits UserControl

    ''' <summary>
    ''' Raised only when the pending-edits state actually flips (see SetChanged), so the host sees
    ''' each true/false transition once.
    ''' </summary>
    Friend Event _IsChanged(hasChanges As Boolean)
    ''' <summary>
    ''' Raised after every Save click with the outcome of SaveCustomOptions and the same "|"-joined
    ''' lists that were passed to it, whether or not the save worked.
    ''' </summary>
    Friend Event _OptionsUpdated(settingsWereUpdated As Boolean, tableName As String, sectionTag As String, fldNames As String, customLabels As String, customVisible As String)

    Private ReadOnly _pnlTop As New Panel With {.Dock = DockStyle.Top, .Height = 36}
    Private ReadOnly _lblTitle As New Label With {.Location = New Point(6, 10), .AutoSize = True, .Font = New Font("Arial", 9.0!, FontStyle.Bold)}
    ''' <summary>
    ''' Save and Cancel start disabled and stay so until OptionChanged reports a user edit.
    ''' </summary>
    Private ReadOnly _btnSave As New Button With {.Name = "btnSave", .Text = "Save", .Size = New Size(80, 26), .Enabled = False, .BackColor = Color.WhiteSmoke}
    Private ReadOnly _btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Size = New Size(80, 26), .Enabled = False, .BackColor = Color.WhiteSmoke}
    Private ReadOnly _pnlRows As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
    ''' <summary>
    ''' Kept as received, in its "|"-joined form, and handed back unchanged to SaveCustomOptions so
    ''' the saved lists line up with it position by position.
    ''' </summary>
    Private _fldNames As String = ""
    Private _tableName As String = ""
    Private _sectionTag As String = ""
    ''' <summary>
    ''' Loaded labels and visible flags by field position; they are what Cancel restores and what
    ''' Save keeps for fields that got no row.
    ''' </summary>
    Private _labels() As String = {}
    Private _visible() As String = {}
    ''' <summary>
    ''' Keyed by field position, not by name, and holding only the fields that got a row, so a key
    ''' indexes _labels and _visible directly.
    ''' </summary>
    Private ReadOnly _txtLabels As New Dictionary(Of Integer, TextBox)
    Private ReadOnly _chkVisible As New Dictionary(Of Integer, CheckBox)
    Private _hasChanges As Boolean = False
    ''' <summary>
    ''' True while code sets text and check states, so OptionChanged ignores the TextChanged and
    ''' CheckedChanged events this causes.
    ''' </summary>
    Private _isLoading As Boolean = False

    Public Sub New()
        ' Positions come from the panel's initial width; the right anchor then keeps both buttons
        ' at the right edge as the control is resized.
        _btnSave.Location = New Point(_pnlTop.Width - 180, 4)
        _btnCancel.Location = New Point(_pnlTop.Width - 92, 4)
        _btnSave.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        _btnCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        _pnlTop.Controls.AddRange({_lblTitle, _btnSave, _btnCancel})
        ' The Fill panel is added before the Top panel so the top bar is docked first and the rows
        ' fill only the space left below it.
        Me.Controls.Add(_pnlRows)
        Me.Controls.Add(_pnlTop)
        AddHandler _btnSave.Click, AddressOf SaveOptions
        AddHandler _btnCancel.Click, AddressOf CancelChanges
    End Sub

    ''' <summary>
    ''' Builds a row for each field shown by default or required: the default label, the current
    ''' label to edit (not for a field sharing the label before it) and the visible flag (fixed for
    ''' required "x" and greyed "g" fields; "nh" fields may be hidden).
    ''' </summary>
    Friend Sub LoadFormEditorControls(fldNames As String, fldLabelsDef As String, fldVisibleDef As String, fldGroups As String, fldRequired As String, fldLabels As String,
                                      fldVisible As String, fldRequiredXNH As String, tableName As String, sectionTag As String, formTitle As String)
        Try
            ' Set before any row is built and cleared in Finally, so a failure part way through
            ' never leaves later edits ignored.
            _isLoading = True
            _fldNames = fldNames
            _tableName = tableName
            _sectionTag = sectionTag
            Dim names() As String = fldNames.Split("|"c)
            Dim labelsDef() As String = mData.DesignParts(fldLabelsDef, names.Length)
            Dim visibleDef() As String = mData.DesignParts(fldVisibleDef, names.Length)
            ' When the XNH string is present it replaces fldRequired; besides "x" it can carry
            ' "nh", which is not "x" and so leaves the check box editable.
            Dim required() As String = mData.DesignParts(If(fldRequiredXNH.Length > 0, fldRequiredXNH, fldRequired), names.Length)
            _labels = mData.DesignParts(fldLabels, names.Length)
            _visible = mData.DesignParts(fldVisible, names.Length)
            ' The title arrives with "&" doubled and is shown with a single "&".
            _lblTitle.Text = "Form: " & formTitle.Replace("&&", "&")
            _pnlRows.SuspendLayout()
            ' A reload clears the old rows and both dictionaries, so keys never point at controls
            ' of a previous form.
            _pnlRows.Controls.Clear()
            _txtLabels.Clear()
            _chkVisible.Clear()
            ' Header row at y = 4; field rows start 24 px lower and are 26 px apart.
            Dim y As Integer = 4
            _pnlRows.Controls.AddRange({HeaderLabel("Field", 6, y), HeaderLabel("Default Label", 200, y), HeaderLabel("Custom Label", 440, y), HeaderLabel("Visible", 700, y)})
            y += 24
            For i As Integer = 0 To names.GetUpperBound(0)
                ' A field with neither a default visible flag nor a required code gets no row;
                ' Save then writes its loaded label and flag back unchanged.
                If visibleDef(i).Length = 0 AndAlso required(i).Length = 0 Then Continue For
                ' An empty default label marks a field that shares the label of the field before
                ' it, so its custom label box is disabled.
                Dim isShared As Boolean = labelsDef(i).Length = 0
                _pnlRows.Controls.Add(New Label With {.Text = names(i), .Location = New Point(6, y + 3), .Size = New Size(190, 18), .AutoEllipsis = True})
                _pnlRows.Controls.Add(New Label With {.Text = If(isShared, "(shares the label above)", labelsDef(i)), .Location = New Point(200, y + 3), .Size = New Size(236, 18),
                                                      .AutoEllipsis = True, .ForeColor = If(isShared, Color.Gray, Color.Black)})
                Dim txt As New TextBox With {.Name = "txt" & names(i), .Text = _labels(i), .Location = New Point(440, y), .Size = New Size(250, 22), .Enabled = Not isShared}
                ' Example: required "x" or default visible "g" gives a checked, disabled box;
                ' required "nh" with default "x" and stored "" gives an enabled, unchecked box.
                Dim isFixed As Boolean = required(i) = "x" OrElse visibleDef(i) = "g"
                Dim chk As New CheckBox With {.Name = "chk" & names(i), .Location = New Point(704, y + 1), .AutoSize = True, .Enabled = Not isFixed,
                                              .Text = If(required(i) = "x", "required", If(visibleDef(i) = "g", "read only", "")),
                                              .Checked = isFixed OrElse _visible(i) = "x" OrElse _visible(i) = "g"}
                AddHandler txt.TextChanged, AddressOf OptionChanged
                AddHandler chk.CheckedChanged, AddressOf OptionChanged
                _pnlRows.Controls.AddRange({txt, chk})
                ' Stored under the field position i so that Save and Cancel can match each row
                ' with the same index in _labels and _visible.
                _txtLabels(i) = txt
                _chkVisible(i) = chk
                y += 26
            Next
            _pnlRows.ResumeLayout()
        Catch ex As Exception
            ' Errors are logged and the rows built so far stay on screen.
            gLogs.WriteToLog(ex, True, "")
        Finally
            _isLoading = False
        End Try
        ' Runs after the Try block, so Save and Cancel are disabled after every load, even a
        ' failed one.
        SetChanged(False)
    End Sub

    Private Shared Function HeaderLabel(caption As String, x As Integer, y As Integer) As Label
        Return New Label With {.Text = caption, .Location = New Point(x, y), .AutoSize = True, .Font = New Font("Arial", 9.0!, FontStyle.Bold Or FontStyle.Underline)}
    End Function

    Private Sub OptionChanged(sender As Object, e As EventArgs)
        ' Only changes made by the user mark the form as edited.
        If Not _isLoading Then SetChanged(True)
    End Sub

    ''' <summary>
    ''' Enables Save and Cancel while there are edits and tells the host when that changes.
    ''' </summary>
    Private Sub SetChanged(hasChanges As Boolean)
        ' The buttons are set on every call; the event below is raised only on a real change of
        ' state.
        _btnSave.Enabled = hasChanges
        _btnCancel.Enabled = hasChanges
        If _hasChanges = hasChanges Then Exit Sub
        _hasChanges = hasChanges
        RaiseEvent _IsChanged(hasChanges)
    End Sub

    ''' <summary>
    ''' Puts the loaded labels and visible flags back into the rows.
    ''' </summary>
    Private Sub CancelChanges(sender As Object, e As EventArgs)
        ' Suppresses OptionChanged while the loaded values are written back.
        _isLoading = True
        For Each i As Integer In _txtLabels.Keys
            _txtLabels(i).Text = _labels(i)
            ' Disabled (fixed) boxes are skipped because they always stay checked; "g" counts as
            ' visible, the same as "x".
            If _chkVisible(i).Enabled Then _chkVisible(i).Checked = _visible(i) = "x" OrElse _visible(i) = "g"
        Next
        _isLoading = False
        ' After restoring, the form shows no pending edits.
        SetChanged(False)
    End Sub

    ''' <summary>
    ''' Saves every field's label and visible flag ("x" = shown) through gBase.SaveCustomOptions and
    ''' passes the "|"-joined lists on to the host.
    ''' </summary>
    Private Sub SaveOptions(sender As Object, e As EventArgs)
        Try
            ' Starts from the loaded labels so that fields without a row keep their stored text.
            Dim labels() As String = CType(_labels.Clone, String())
            Dim visible(_visible.GetUpperBound(0)) As String
            ' Visibility baseline for fields without a row: "g" is saved as "x". Example:
            ' {"x","g","",""} becomes {"x","x","",""}.
            For i As Integer = 0 To _visible.GetUpperBound(0)
                visible(i) = If(_visible(i) = "x" OrElse _visible(i) = "g", "x", "")
            Next
            For Each i As Integer In _txtLabels.Keys
                ' "|" separates the joined list, so it is replaced in the user's text. Example: "
                ' A|B " is saved as "A/B".
                labels(i) = _txtLabels(i).Text.Replace("|", "/").Trim
                visible(i) = If(_chkVisible(i).Checked, "x", "")
            Next
            Dim customLabels As String = String.Join("|", labels)
            Dim customVisible As String = String.Join("|", visible)
            ' The baseline is updated and the buttons reset only when the save reports success; on
            ' failure the edits stay pending.
            Dim wasSaved As Boolean = gBase.SaveCustomOptions(_tableName, _sectionTag, _fldNames, customLabels, customVisible)
            If wasSaved Then
                _labels = labels
                For Each i As Integer In _chkVisible.Keys
                    ' A "g" entry is kept so later Cancel and Save still treat that field as
                    ' shown.
                    If _visible(i) <> "g" Then _visible(i) = visible(i)
                Next
                SetChanged(False)
            End If
            ' The host is told in both cases, with wasSaved saying which.
            RaiseEvent _OptionsUpdated(wasSaved, _tableName, _sectionTag, _fldNames, customLabels, customVisible)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
