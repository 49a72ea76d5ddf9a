''' <summary>
''' A small non-modal wait window showing what the program is doing; an empty message closes it.
''' </summary>
Module gWait

    ''' <summary>
    ''' The one wait window for the whole program; it is Nothing while none is open.
    ''' </summary>
    Private _waitForm As Form = Nothing
    Private _waitLabel As Label = Nothing

    Friend Sub ShowProgressBar(ByVal message As String)
        Try
            ' Closing when nothing is open is harmless. A Nothing message raises an error that is
            ' only logged.
            If message.Length = 0 Then
                If _waitForm IsNot Nothing Then
                    _waitForm.Close()
                    _waitForm.Dispose()
                End If
                _waitForm = Nothing
                Exit Sub
            End If
            ' IsDisposed catches a window the user has closed, since closing a form shown with
            ' Show disposes it, so a new one is built.
            If _waitForm Is Nothing OrElse _waitForm.IsDisposed Then
                _waitForm = New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .Text = "Please Wait",
                    .StartPosition = FormStartPosition.CenterScreen, .Size = New Size(360, 90), .TopMost = True, .ShowInTaskbar = False}
                _waitLabel = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
                _waitForm.Controls.Add(_waitLabel)
                _waitForm.Show()
            End If
            _waitLabel.Text = message
            ' Refresh repaints at once, so the text appears even while the caller keeps the UI
            ' thread busy.
            _waitLabel.Refresh()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

End Module
