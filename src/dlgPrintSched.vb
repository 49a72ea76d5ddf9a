Imports System.Drawing.Printing

''' <summary>
''' The grid print setup: title and its font, orientation, page and printer settings; in the
''' full options panel the footer, grid font, repeated title and headings, gridlines and
''' compress to page.
''' </summary>
Friend Class dlgPrintSched
    Inherits Form

    ''' <summary>
    ''' These two members are Friend while every other control is Private, so other code in the
    ''' assembly can reach the full options panel and the gridlines box directly, for example to
    ''' hide or change them.
    ''' </summary>
    Friend ReadOnly tblPnlFull As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(6)}
    Friend ReadOnly chkGridlines As New CheckBox With {.Text = "Print gridlines", .AutoSize = True}
    Private ReadOnly txtTitle As New TextBox With {.Location = New Point(90, 12), .Width = 250}
    Private ReadOnly btnTitleFont As New Button With {.Location = New Point(350, 10), .Size = New Size(150, 25)}
    Private ReadOnly rdoPortrait As New RadioButton With {.Text = "Portrait", .Checked = True, .Location = New Point(90, 44), .AutoSize = True}
    Private ReadOnly rdoLandscape As New RadioButton With {.Text = "Landscape", .Location = New Point(190, 44), .AutoSize = True}
    Private ReadOnly btnPageSetup As New Button With {.Text = "Page Setup...", .Location = New Point(90, 74), .Size = New Size(120, 25)}
    Private ReadOnly btnPrinter As New Button With {.Text = "Printer...", .Location = New Point(220, 74), .Size = New Size(120, 25)}
    Private ReadOnly txtFooter As New TextBox With {.Width = 300}
    Private ReadOnly btnGridFont As New Button With {.Size = New Size(200, 25)}
    Private ReadOnly chkRepeatTitle As New CheckBox With {.Text = "Repeat the title on every page", .AutoSize = True}
    Private ReadOnly chkCompress As New CheckBox With {.Text = "Compress to the page width", .AutoSize = True}
    Private ReadOnly chkRepeatCols As New CheckBox With {.Text = "Repeat column headings", .AutoSize = True}
    Private ReadOnly chkRepeatRows As New CheckBox With {.Text = "Repeat row headings", .AutoSize = True}
    ''' <summary>
    ''' The two font fields start with these defaults, and their property setters ignore Nothing, so
    ''' reading TitleFont or GridFont never gives Nothing.
    ''' </summary>
    Private _titleFont As New Font("Arial", 12, FontStyle.Bold)
    Private _gridFont As New Font("Arial", 9, FontStyle.Regular)
    ''' <summary>
    ''' Both settings fields start as Nothing. CurrentPrinterSettings and CurrentPageSettings create
    ''' them on first read, so other members read them through those properties and not through the
    ''' fields.
    ''' </summary>
    Private _prtSettings As PrinterSettings = Nothing
    Private _pgSettings As PageSettings = Nothing

    Public Sub New()
        Me.Text = "Print Setup"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(530, 470)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.Font = New Font("Arial", 9.0!)
        ' The top panel places its controls at fixed Locations in three rows: title at y 10 to 15,
        ' orientation at about 44, and settings buttons at about 74. Its height of 108 leaves room
        ' below the last row of 25-pixel buttons.
        Dim pnlTop As New Panel With {.Dock = DockStyle.Top, .Height = 108}
        pnlTop.Controls.AddRange({New Label With {.Text = "Title:", .Location = New Point(10, 15), .AutoSize = True}, txtTitle, btnTitleFont,
                                  New Label With {.Text = "Orientation:", .Location = New Point(10, 46), .AutoSize = True}, rdoPortrait, rdoLandscape,
                                  New Label With {.Text = "Settings:", .Location = New Point(10, 79), .AutoSize = True}, btnPageSetup, btnPrinter})
        tblPnlFull.Controls.Add(New Label With {.Text = "Footer:", .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, 0)
        tblPnlFull.Controls.Add(txtFooter, 1, 0)
        tblPnlFull.Controls.Add(New Label With {.Text = "Grid font:", .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, 1)
        tblPnlFull.Controls.Add(btnGridFont, 1, 1)
        ' The row counter starts at 2 because rows 0 and 1 hold the footer and the grid font. The
        ' five check boxes fill column 1 of rows 2 to 6, in the order listed.
        Dim r As Integer = 2
        For Each chk As CheckBox In {chkRepeatTitle, chkRepeatCols, chkRepeatRows, chkGridlines, chkCompress}
            tblPnlFull.Controls.Add(chk, 1, r)
            r += 1
        Next
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        pnlButtons.Controls.AddRange({btnCancel, btnOK})
        ' WinForms docks controls starting from the end of the collection. pnlButtons takes the
        ' bottom first, then pnlTop takes the top, and tblPnlFull, added first, fills what is left
        ' between them.
        Me.Controls.AddRange({tblPnlFull, pnlTop, pnlButtons})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        AddHandler btnTitleFont.Click, AddressOf btnTitleFont_Click
        AddHandler btnGridFont.Click, AddressOf btnGridFont_Click
        AddHandler btnPageSetup.Click, AddressOf btnPageSetup_Click
        AddHandler btnPrinter.Click, AddressOf btnPrinter_Click
        ' Assigning through the properties rather than the fields also sets the captions of the
        ' two font buttons, which would otherwise stay blank until a font was picked.
        TitleFont = _titleFont
        GridFont = _gridFont
    End Sub

#Region "Properties"
    ''' <summary>
    ''' "1" landscape, "0" portrait.
    ''' </summary>
    Friend Property Orientation As String
        Get
            Return If(rdoLandscape.Checked, "1", "0")
        End Get
        Set(value As String)
            ' Any value other than "1" gives portrait, including Nothing or an empty string.
            ' Portrait is set explicitly because unchecking landscape alone would leave neither
            ' button checked.
            rdoLandscape.Checked = (value = "1")
            rdoPortrait.Checked = Not rdoLandscape.Checked
        End Set
    End Property
    Friend Property ReportTitle As String
        Get
            Return txtTitle.Text
        End Get
        Set(value As String)
            txtTitle.Text = value
        End Set
    End Property
    Friend Property RepeatTitle As Boolean
        Get
            Return chkRepeatTitle.Checked
        End Get
        Set(value As Boolean)
            chkRepeatTitle.Checked = value
        End Set
    End Property
    Friend Property TitleFont As Font
        Get
            Return _titleFont
        End Get
        Set(value As Font)
            ' A Nothing value keeps the current font, but the caption is still refreshed from
            ' whichever font is kept.
            If value IsNot Nothing Then _titleFont = value
            btnTitleFont.Text = FontText(_titleFont)
        End Set
    End Property
    ''' <summary>
    ''' The footer, its parts joined by "|" (such as "longdatetime|page#|").
    ''' </summary>
    Friend Property FooterText As String
        Get
            Return txtFooter.Text
        End Get
        Set(value As String)
            txtFooter.Text = value
        End Set
    End Property
    Friend Property CompressToPage As Boolean
        Get
            Return chkCompress.Checked
        End Get
        Set(value As Boolean)
            chkCompress.Checked = value
        End Set
    End Property
    Friend Property GridFont As Font
        Get
            Return _gridFont
        End Get
        Set(value As Font)
            If value IsNot Nothing Then _gridFont = value
            btnGridFont.Text = FontText(_gridFont)
        End Set
    End Property
    Friend Property RepeatColumnHeadings As Boolean
        Get
            Return chkRepeatCols.Checked
        End Get
        Set(value As Boolean)
            chkRepeatCols.Checked = value
        End Set
    End Property
    Friend Property RepeatRowHeadings As Boolean
        Get
            Return chkRepeatRows.Checked
        End Get
        Set(value As Boolean)
            chkRepeatRows.Checked = value
        End Set
    End Property
    Friend Property PrintGridLines As Boolean
        Get
            Return chkGridlines.Checked
        End Get
        Set(value As Boolean)
            chkGridlines.Checked = value
        End Set
    End Property
    Friend Property CurrentPrinterSettings As PrinterSettings
        Get
            ' Creates a new PrinterSettings, which describes the default printer, the first time
            ' this is read.
            If _prtSettings Is Nothing Then _prtSettings = New PrinterSettings
            Return _prtSettings
        End Get
        Set(value As PrinterSettings)
            _prtSettings = value
            ' Assigning Nothing stores a new default object instead, so the getter never returns
            ' Nothing.
            If _prtSettings Is Nothing Then _prtSettings = New PrinterSettings
        End Set
    End Property
    Friend Property CurrentPageSettings As PageSettings
        Get
            If _pgSettings Is Nothing Then _pgSettings = New PageSettings
            ' Like the printer settings, the page settings are created on first read and replace
            ' any Nothing that is assigned.
            Return _pgSettings
        End Get
        Set(value As PageSettings)
            _pgSettings = value
            If _pgSettings Is Nothing Then _pgSettings = New PageSettings
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Shows the dialog modally; True on OK.
    ''' </summary>
    Friend Function ShowDatagridSetup() As Boolean
        Try
            ' The OK button carries DialogResult.OK, so clicking it closes the form and gives
            ' True. Cancel, Escape and the close box all give False.
            Return Me.ShowDialog() = DialogResult.OK
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        ' Reached only when showing the dialog throws.
        Return False
    End Function

    Private Shared Function FontText(f As Font) As String
        ' Builds the font button caption, for example Arial 12 Bold gives "Arial, 12pt, Bold" and
        ' Arial 9 Regular gives "Arial, 9pt"; the style is left out when it is Regular.
        Return f.Name & ", " & f.SizeInPoints.ToString & "pt" & If(f.Style <> FontStyle.Regular, ", " & f.Style.ToString, "")
    End Function

    ''' <summary>
    ''' A font chosen in the font dialog; the given one on cancel.
    ''' </summary>
    Private Function PickFont(curFont As Font) As Font
        Try
            Using dlg As New FontDialog With {.Font = curFont, .ShowColor = False}
                If dlg.ShowDialog() = DialogResult.OK Then Return dlg.Font
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        ' On cancel or on an error the given font comes back, so the caller's setter stores the
        ' same font again and only refreshes the caption.
        Return curFont
    End Function

    Private Sub btnTitleFont_Click(sender As Object, e As EventArgs)
        TitleFont = PickFont(_titleFont)
    End Sub

    Private Sub btnGridFont_Click(sender As Object, e As EventArgs)
        GridFont = PickFont(_gridFont)
    End Sub

    Private Sub btnPageSetup_Click(sender As Object, e As EventArgs)
        Try
            ' The radio buttons are copied into the page settings so the dialog opens with the
            ' orientation shown here. Afterwards Orientation sets the radio buttons from whatever
            ' the dialog returned, keeping both in step. If the dialog returns Nothing, the setter
            ' stores a fresh PageSettings.
            CurrentPageSettings.Landscape = rdoLandscape.Checked
            CurrentPageSettings = gDialogs.ShowPageSetupDialog(CurrentPageSettings)
            Orientation = If(CurrentPageSettings.Landscape, "1", "0")
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnPrinter_Click(sender As Object, e As EventArgs)
        Try
            Using dlg As New PrintDialog With {.PrinterSettings = CurrentPrinterSettings, .UseEXDialog = True}
                ' The stored printer settings are replaced only when the user presses OK;
                ' cancelling leaves them as they were.
                If dlg.ShowDialog() = DialogResult.OK Then CurrentPrinterSettings = dlg.PrinterSettings
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
