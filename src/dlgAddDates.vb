''' <summary>
''' Builds a list of test dates: a number of dates from a start date, spaced by the period of the
''' control frequency (daily, weekly, bi-weekly, monthly, quarterly, semi-annual, annual).
''' </summary>
Friend Class dlgAddDates
    Inherits Form

    Private ReadOnly dtpStart As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(130, 12), .Width = 150}
    Private ReadOnly cboPeriod As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(130, 44), .Width = 150}
    Private ReadOnly numCount As New NumericUpDown With {.Minimum = 1, .Maximum = 366, .Value = 4, .Location = New Point(130, 76), .Width = 80}
    Private Shared ReadOnly Periods() As String = {"Daily", "Weekly", "Bi-Weekly", "Monthly", "Quarterly", "Semi-Annually", "Annually"}

    Public Sub New()
        Me.Text = "Add a List of Test Dates"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(300, 150)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Font = New Font("Arial", 9.0!)
        cboPeriod.Items.AddRange(Periods)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(124, 114)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(205, 114)}
        Me.Controls.AddRange({New Label With {.Text = "Start Date:", .Location = New Point(10, 15), .AutoSize = True}, dtpStart,
                              New Label With {.Text = "Every:", .Location = New Point(10, 47), .AutoSize = True}, cboPeriod,
                              New Label With {.Text = "Number of Dates:", .Location = New Point(10, 79), .AutoSize = True}, numCount, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' The period a frequency's name describes (such as "Monthly" or "Quarterly"); "" when it
    ''' names none.
    ''' </summary>
    Friend Shared Function PeriodOfFrequency(frequency As String) As String
        Dim freq As String = frequency.ToLower.Replace(" ", "").Replace("-", "")
        If freq.Contains("biweek") OrElse freq.Contains("fortnight") Then Return "Bi-Weekly"
        If freq.Contains("semi") OrElse freq.Contains("half") OrElse freq.Contains("biannual") Then Return "Semi-Annually"
        If freq.Contains("quarter") Then Return "Quarterly"
        If freq.Contains("month") Then Return "Monthly"
        If freq.Contains("week") Then Return "Weekly"
        If freq.Contains("dai") OrElse freq.Contains("day") Then Return "Daily"
        If freq.Contains("annual") OrElse freq.Contains("year") Then Return "Annually"
        Return ""
    End Function

    ''' <summary>
    ''' The dates from the start date, one per period, count in all, as short dates.
    ''' </summary>
    Friend Shared Function DatesForPeriod(period As String, startDate As Date, count As Integer) As ArrayList
        Dim dates As New ArrayList
        For i As Integer = 0 To count - 1
            Dim nextDate As Date
            Select Case period
                Case "Daily"
                    nextDate = startDate.AddDays(i)
                Case "Weekly"
                    nextDate = startDate.AddDays(7 * i)
                Case "Bi-Weekly"
                    nextDate = startDate.AddDays(14 * i)
                Case "Monthly"
                    nextDate = startDate.AddMonths(i)
                Case "Quarterly"
                    nextDate = startDate.AddMonths(3 * i)
                Case "Semi-Annually"
                    nextDate = startDate.AddMonths(6 * i)
                Case Else
                    nextDate = startDate.AddYears(i)
            End Select
            dates.Add(nextDate.ToShortDateString)
        Next
        Return dates
    End Function

    ''' <summary>
    ''' Asks for the start date, period and number of dates (the period preset from the
    ''' frequency) and fills the list; False when cancelled.
    ''' </summary>
    Friend Function GenerateDateList(ByRef dates As ArrayList, frequency As String, startDate As String) As Boolean
        Try
            If IsDate(startDate) Then dtpStart.Value = CDate(startDate)
            Dim period As String = PeriodOfFrequency(frequency)
            cboPeriod.SelectedItem = If(period.Length > 0, period, "Monthly")
            Me.Text = "Add Test Dates - " & frequency
            If Me.ShowDialog() <> DialogResult.OK Then Return False
            dates = DatesForPeriod(cboPeriod.SelectedItem.ToString, dtpStart.Value.Date, CInt(numCount.Value))
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

End Class
