''' <summary>
''' The layout of a web-page report of a table: title, detail line, sort column, size, footer, and
''' whether to open it in the browser and create a PDF.
''' </summary>
Friend Class dlgWebReport
    Inherits Form

    Private ReadOnly txtTitle As New TextBox With {.Location = New Point(110, 12), .Width = 300, .Name = "txtTitle"}
    Private ReadOnly txtDetail As New TextBox With {.Location = New Point(110, 42), .Width = 300, .Name = "txtDetail"}
    Private ReadOnly cboSortBy As New ComboBox With {.Location = New Point(110, 72), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList, .Name = "cboSortBy"}
    Private ReadOnly cboSize As New ComboBox With {.Location = New Point(110, 102), .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList, .Name = "cboSize"}
    Private ReadOnly txtFooter As New TextBox With {.Location = New Point(110, 132), .Width = 300, .Name = "txtFooter"}
    ''' <summary>
    ''' Checked by default, so the report opens in the browser unless the caller passes a non-empty
    ''' value other than "Yes".
    ''' </summary>
    Private ReadOnly chkOpenInBrowser As New CheckBox With {.Text = "Open in browser", .Location = New Point(110, 164), .AutoSize = True, .Checked = True, .Name = "chkOpenInBrowser"}
    Private ReadOnly chkCreatePDF As New CheckBox With {.Text = "Create PDF", .Location = New Point(260, 164), .AutoSize = True, .Name = "chkCreatePDF"}

    Public Sub New()
        Me.Text = "Web Page Report"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(425, 235)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Font = New Font("Arial", 9.0!)
        ' There are three fixed sizes. ShowWebReportSetup selects "Medium" whenever the caller's
        ' size is not one of them, so a size is always selected.
        cboSize.Items.AddRange({"Small", "Medium", "Large"})
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(254, 198), .Name = "btnOK"}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(335, 198)}
        ' Captions start at y = 15 and step by 30 (15, 45, 75, 105, 135), so each sits 3 pixels
        ' below the control it names at 12, 42, 72, 102 and 132. Their order must match the
        ' controls' order.
        Dim y As Integer = 15
        For Each caption As String In {"Title:", "Detail:", "Sort by:", "Size:", "Footer:"}
            Me.Controls.Add(New Label With {.Text = caption, .Location = New Point(12, y), .AutoSize = True})
            y += 30
        Next
        Me.Controls.AddRange({txtTitle, txtDetail, cboSortBy, cboSize, txtFooter, chkOpenInBrowser, chkCreatePDF, btnOK, btnCancel})
        ' Enter and Esc press these buttons, whose DialogResult closes the modal dialog with OK or
        ' Cancel.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Shows the layout (sort column from the table's columns) and returns it on OK; the last two as "Yes"/"No".
    ''' </summary>
    Friend Function ShowWebReportSetup(tbl As DataTable, ByRef sortBy As String, ByRef reportSize As String, ByRef reportFooter As String, ByRef reportTitle As String,
                                       ByRef reportDetail As String, ByRef openInBrowser As String, ByRef createPDF As String) As Boolean
        Try
            ' The leading empty item lets the user choose no sort column. When sortBy names no
            ' column, nothing is selected and an empty sort column is returned on OK.
            cboSortBy.Items.Add("")
            For Each col As DataColumn In tbl.Columns
                cboSortBy.Items.Add(col.ColumnName)
            Next
            If cboSortBy.Items.Contains(sortBy) Then cboSortBy.SelectedItem = sortBy
            cboSize.SelectedItem = If(cboSize.Items.Contains(reportSize), reportSize, "Medium")
            txtTitle.Text = reportTitle
            txtDetail.Text = reportDetail
            txtFooter.Text = reportFooter
            ' An empty value keeps the check box's default; otherwise only "Yes" checks it, so
            ' "No" or any other text clears it.
            If openInBrowser.Length > 0 Then chkOpenInBrowser.Checked = (openInBrowser = "Yes")
            If createPDF.Length > 0 Then chkCreatePDF.Checked = (createPDF = "Yes")
            ' On Cancel or closing, the ByRef arguments keep the caller's values.
            If Me.ShowDialog() <> DialogResult.OK Then Return False
            sortBy = cboSortBy.Text
            reportSize = cboSize.Text
            reportFooter = txtFooter.Text
            reportTitle = txtTitle.Text
            reportDetail = txtDetail.Text
            openInBrowser = If(chkOpenInBrowser.Checked, "Yes", "No")
            createPDF = If(chkCreatePDF.Checked, "Yes", "No")
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

End Class
