''' <summary>
''' The findings' alert settings: alerts on or off, the days ahead of a due date, and e-mails.
''' </summary>
Friend Class dlgAlertSettings
    Inherits Form

    ''' <summary>
    ''' The three inputs are fields so that ShowAlertSettings can preset them before ShowDialog and
    ''' read them back after the user presses OK.
    ''' </summary>
    Private ReadOnly chkAlerts As New CheckBox With {.Text = "Enable finding alerts", .Location = New Point(12, 12), .AutoSize = True, .Name = "chkAlerts"}
    Private ReadOnly numDays As New NumericUpDown With {.Minimum = 0, .Maximum = 365, .Location = New Point(200, 40), .Width = 70, .Name = "numDays"}
    Private ReadOnly chkEmails As New CheckBox With {.Text = "Enable alert e-mails", .Location = New Point(12, 72), .AutoSize = True, .Name = "chkEmails"}

    Public Sub New()
        Me.Text = "Notifications - Alerts"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(300, 140)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Font = New Font("Arial", 9.0!)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(124, 104), .Name = "btnOK"}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(205, 104)}
        Me.Controls.AddRange({chkAlerts, New Label With {.Text = "Days before the due date:", .Location = New Point(30, 43), .AutoSize = True}, numDays, chkEmails, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Shows the saved alert settings and saves them on OK.
    ''' </summary>
    Friend Function ShowAlertSettings() As Boolean
        ' Alerts off, zero days and e-mails off are the starting values handed to
        ' FindingAlertsReadSettings, which reads the saved settings into them.
        Dim enableAlerts As Boolean = False, alertDays As Integer = 0, enableEmails As Boolean = False
        gApp.FindingAlertsReadSettings(enableAlerts, alertDays, enableEmails)
        chkAlerts.Checked = enableAlerts
        ' Setting a NumericUpDown's Value outside its Minimum to Maximum range throws, so the
        ' saved day count is clamped to 0–365 first; for example, a stored 400 shows as 365 and -5
        ' shows as 0.
        numDays.Value = Math.Min(Math.Max(alertDays, 0), 365)
        chkEmails.Checked = enableEmails
        ' Cancel, Escape or closing the window returns False without saving, so the stored
        ' settings stay as they were read.
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        enableAlerts = chkAlerts.Checked
        alertDays = CInt(numDays.Value)
        enableEmails = chkEmails.Checked
        ' All three values are written together and only after OK, so an out-of-range day count is
        ' saved back as its clamped value.
        gApp.FindingAlertsSaveSettings(enableAlerts, alertDays, enableEmails)
        Return True
    End Function

End Class
