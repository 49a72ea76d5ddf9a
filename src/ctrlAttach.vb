''' <summary>
''' The editor's attachments field: the files attached to the record, with Add, Open and Remove.
''' </summary>
Friend Class ctrlAttach
    Inherits UserControl

    ''' <summary>
    ''' Raised after a file has been stored or a record removed, once the list has been reloaded;
    ''' LoadAttachments itself never raises it.
    ''' </summary>
    Friend Event _AttachmentsChanged()
    ''' <summary>
    ''' Read only inside LoadAttachments, so set it before loading. It disables Add and Remove,
    ''' while Open stays available either way.
    ''' </summary>
    Friend ReadOnlyList As Boolean = False
    Private ReadOnly lstFiles As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .Width = 70, .FlowDirection = FlowDirection.TopDown}
    Private _sourceTable As String = ""
    Private _sourceKeyID As String = ""
    ''' <summary>
    ''' Runs parallel to lstFiles.Items: entry i is the key of list item i, which is how Open and
    ''' Remove turn SelectedIndex into a record. Only LoadAttachments clears and fills the two
    ''' together, so they stay the same length.
    ''' </summary>
    Private ReadOnly _attachKeys As New List(Of String)

    Public Sub New()
        For Each caption As String In {"Add", "Open", "Remove"}
            ' LoadAttachments finds the buttons by these names ("btnAdd", "btnRemove"), while
            ' Button_Click tells them apart by Text, so a caption change must keep both lookups in
            ' step.
            Dim btn As New Button With {.Text = caption, .Width = 64, .Height = 24, .Name = "btn" & caption}
            AddHandler btn.Click, AddressOf Button_Click
            pnlButtons.Controls.Add(btn)
        Next
        AddHandler lstFiles.DoubleClick, AddressOf lstFiles_DoubleClick
        ' The Fill-docked list is added before the Right-docked panel so that it fills only the
        ' space the panel leaves.
        Me.Controls.Add(lstFiles)
        Me.Controls.Add(pnlButtons)
    End Sub

    Friend ReadOnly Property AttachmentCount As Integer
        Get
            Return _attachKeys.Count
        End Get
    End Property

    ''' <summary>
    ''' Lists the attachments of one record.
    ''' </summary>
    Friend Sub LoadAttachments(sourceTable As String, sourceKeyID As String)
        Try
            _sourceTable = sourceTable
            _sourceKeyID = sourceKeyID
            lstFiles.Items.Clear()
            _attachKeys.Clear()
            pnlButtons.Controls("btnAdd").Enabled = Not ReadOnlyList
            pnlButtons.Controls("btnRemove").Enabled = Not ReadOnlyList
            ' An empty key shows an empty list without reading the table, but the table and key
            ' are still kept for AttachFile.
            If sourceKeyID.Length = 0 Then Exit Sub
            ' Single quotes are doubled so the names fit inside the quoted filter literals. Only
            ' rows marked IsDeleted = 'No' are read, sorted by file name, and that order is the
            ' order of both lists.
            Dim tbl As DataTable = gBase.ReadTableData(gBase._tblSysAttach, False, 0, "Source_Table = '" & sourceTable.Replace("'", "''") & "' AND SourceKeyID = '" & sourceKeyID.Replace("'", "''") & "' AND IsDeleted = 'No'", "File_Name ASC", False, False)
            If tbl Is Nothing Then Exit Sub
            For Each dRow As DataRow In tbl.Rows
                ' The list text is the file name, plus the category in brackets when it has one,
                ' e.g. "plan.pdf  (Orders Documents)".
                lstFiles.Items.Add(dRow("File_Name").ToString & If(dRow("File_Category").ToString.Length > 0, "  (" & dRow("File_Category").ToString & ")", ""))
                _attachKeys.Add(dRow(mData.FLD_KEYID).ToString)
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Attaches a file to the record; True when it was stored.
    ''' </summary>
    Friend Function AttachFile(filePath As String, category As String, notes As String) As Boolean
        Try
            ' Uses the table and key from the last LoadAttachments call, so the record must be
            ' loaded first; the stored name is the path's file-name part.
            Dim attachKey As String = gBase.AddAttachmentFromSourceTable(filePath, IO.Path.GetFileName(filePath), _sourceKeyID, _sourceTable, category, notes, "", "")
            ' The list is reloaded even when nothing was stored, keeping the list and _attachKeys
            ' matched to the table.
            LoadAttachments(_sourceTable, _sourceKeyID)
            If attachKey.Length > 0 Then RaiseEvent _AttachmentsChanged()
            Return attachKey.Length > 0
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    Private Sub lstFiles_DoubleClick(sender As Object, e As EventArgs)
        OpenSelected()
    End Sub

    Private Sub OpenSelected()
        Try
            If lstFiles.SelectedIndex < 0 Then Exit Sub
            ' The selected row's key is read from _attachKeys at the same index, and that key is
            ' used to fetch the attachment row.
            gBase.DetachAttachmentFromDataRow(gBase.ReadDataRow(gBase._tblSysAttach, _attachKeys(lstFiles.SelectedIndex), "", ""), True, True, True, "", True)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)
        Try
            Select Case CType(sender, Button).Text
                Case "Add"
                    Dim filePath As String = gDialogs.ShowOpenDialog("Choose a File to Attach", "All files|*.*", "", False)
                    ' An empty path is skipped. The category is the source table's name plus "
                    ' Documents", e.g. "Customers Documents".
                    If filePath.Length > 0 Then AttachFile(filePath, _sourceTable & " Documents", "")
                Case "Open"
                    OpenSelected()
                Case "Remove"
                    If lstFiles.SelectedIndex < 0 Then Exit Sub
                    ' The list is reloaded and the event raised only when the delete reports True.
                    If gBase.DeleteRecordByKey(gBase._tblSysAttach, _attachKeys(lstFiles.SelectedIndex), True, True) Then
                        LoadAttachments(_sourceTable, _sourceKeyID)
                        RaiseEvent _AttachmentsChanged()
                    End If
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
