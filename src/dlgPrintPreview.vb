Imports System.Drawing.Printing

''' <summary>
''' A modal print preview of any PrintDocument, with a page number, Print and Close.
''' </summary>
Friend Class dlgPrintPreview
    Inherits Form

    Private ReadOnly ppcPreview As New PrintPreviewControl With {.Dock = DockStyle.Fill, .AutoZoom = True, .UseAntiAlias = True}
    Private ReadOnly numPage As New NumericUpDown With {.Minimum = 1, .Maximum = 9999, .Value = 1, .Width = 60}
    Private ReadOnly btnPrint As New Button With {.Text = "Print...", .AutoSize = True}
    Private ReadOnly btnClose As New Button With {.Text = "Close", .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Print Preview"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(900, 700)
        Me.ShowInTaskbar = False
        Me.Font = New Font("Arial", 9.0!)
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34, .Padding = New Padding(4)}
        pnl.Controls.AddRange({btnPrint, btnClose, New Label With {.Text = "Page:", .AutoSize = True, .Margin = New Padding(12, 8, 0, 0)}, numPage})
        Me.Controls.AddRange({ppcPreview, pnl})
        Me.CancelButton = btnClose
        AddHandler numPage.ValueChanged, AddressOf numPage_ValueChanged
        AddHandler btnPrint.Click, AddressOf btnPrint_Click
    End Sub

    ''' <summary>
    ''' The document previewed and printed.
    ''' </summary>
    Friend Property Document As PrintDocument
        Get
            Return ppcPreview.Document
        End Get
        Set(value As PrintDocument)
            ppcPreview.Document = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the preview modally; returns when it is closed.
    ''' </summary>
    Friend Sub OpenPage()
        Try
            Me.ShowDialog()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub numPage_ValueChanged(sender As Object, e As EventArgs)
        ppcPreview.StartPage = CInt(numPage.Value) - 1
    End Sub

    ''' <summary>
    ''' Prints the document on the printer the user picks.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs)
        Try
            Using dlg As New PrintDialog With {.Document = ppcPreview.Document, .UseEXDialog = True}
                If dlg.ShowDialog() = DialogResult.OK Then
                    ' The preview may leave its own print controller on the document, which would
                    ' only preview again; printing goes through the standard one.
                    ppcPreview.Document.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController)
                    ppcPreview.Document.Print()
                End If
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
