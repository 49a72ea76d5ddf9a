' Prints a DataGridView by drawing the whole grid once into a bitmap and then cutting that bitmap
' into page-sized slices. SetupPrintPreview measures the visible rows and columns against the
' printable page area, records one slice rectangle per page in the four position lists, and
' renders the grid into _dgBitmap. The PrintPage handler then draws one slice per page, in order,
' and reports HasMorePages until the last slice is reached. When the last page is done,
' ClearVariables runs and the bitmap is released. If printing starts without a prior setup,
' PrintPage runs the setup itself.
Imports System.Drawing.Printing

Friend Class cPrintGrid
    Inherits System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' The grid being printed, supplied through the constructor or the property; setup reads it and
    ''' briefly resizes it.
    ''' </summary>
    Private _dataGridView As DataGridView = Nothing
    Private _reportTitle As String = ""
    Private _titleFont As New Font("Arial", 12, FontStyle.Bold)

    'print page info
    Private _pageCount As Integer = 0
    ''' <summary>
    ''' Page counts along each direction, incremented while the slices are computed; they do not
    ''' control the page loop.
    ''' </summary>
    Private _pagesHigh As Int16 = 1
    Private _pagesWide As Int16 = 1
    Private _rowHeight As Double = 0
    Private _pageWidth As Double = 0
    Private _pageHeight As Double = 0
    Private _myName As String = "cPrintGrid."

    'actual grid width, height - zoom = 100
    Private _actualGridHt As Integer = 0
    Private _actualGridWid As Integer = 0
    ''' <summary>
    ''' Index of the slice being printed; it starts at -1 so the first PrintPage moves it to 0.
    ''' </summary>
    Private _pgIdx As Integer = 0
    ''' <summary>
    ''' Vertical offset added below the title; once set to 30 on page one, it also shifts every
    ''' later page of the same job.
    ''' </summary>
    Private _startPageTop As Integer = 0
    ''' <summary>
    ''' Four parallel lists, one entry per page in row-major order, giving each slice's left, top,
    ''' width and height within _dgBitmap.
    ''' </summary>
    Private _leftPos As New List(Of Integer)
    Private _topPos As New List(Of Integer)
    Private _pgWid As New List(Of Integer)
    Private _pgHt As New List(Of Integer)

    ''' <summary>
    ''' Full-grid image made during setup and cut into slices while printing; disposed by
    ''' ClearVariables.
    ''' </summary>
    Private _dgBitmap As Bitmap = Nothing
    Private _dlgPreview As New dlgPrintPreview

    Friend Property DataGridView As DataGridView
        Get
            Return _dataGridView
        End Get
        Set(value As DataGridView)
            _dataGridView = value
        End Set
    End Property

    Friend Property ReportTitle As String
        Get
            Return _reportTitle
        End Get
        Set(value As String)
            'a string: cannot contain underscore, use a space instead
            _reportTitle = value.Replace("_", " ")
        End Set
    End Property

    Friend Property TitleFont As Font
        Get
            Return _titleFont
        End Get
        Set(value As Font)
            _titleFont = value
        End Set
    End Property

    Friend Sub New(DataGridViewToPrint As DataGridView)
        MyBase.New()

        'set passed grid
        _dataGridView = DataGridViewToPrint

    End Sub

    ''' <summary>
    ''' Builds the page layout first so the preview dialog has slices and a bitmap ready. The dialog
    ''' is disposed in Finally, whether or not an error occurs.
    ''' </summary>
    Friend Sub PrintPreview()
        Dim prv As New dlgPrintPreview

        Try
            SetupPrintPreview()

            With prv
                .Document = Me
                .WindowState = FormWindowState.Maximized
                .FormBorderStyle = FormBorderStyle.Fixed3D
                .OpenPage()
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            prv.Dispose()
            prv = Nothing
        End Try

    End Sub

    'load variables this is actually setting the page printing
    Private Sub SetupPrintPreview()
        Dim rowIdx As Integer = 0
        Dim colIdx As Integer = 0
        ' The grid's on-screen size, saved so it can be restored after the grid is stretched for
        ' the bitmap capture.
        Dim desiredGridHt As Integer = _dataGridView.Height
        Dim desiredGridWid As Integer = _dataGridView.Width
        Dim currentW As Integer = 0
        Dim maxW As Integer = 0
        Dim maxH As Integer = 0
        Dim colPos As New List(Of Integer)
        Dim rowPos As New List(Of Integer)

        Try
            ClearVariables()

            Dim pageSettings As PageSettings = PrinterSettings.DefaultPageSettings
            pageSettings.Margins.Right = 50
            pageSettings.Margins.Left = 50
            pageSettings.Margins.Top = 50
            pageSettings.Margins.Bottom = 50

            ' PaperSize is in hundredths of an inch, so subtracting 100 removes the two 50-unit
            ' margins. For example, a width of 850 leaves 750 printable units.
            _pageWidth = pageSettings.PaperSize.Width - 100
            _pageHeight = pageSettings.PaperSize.Height - 100
            If DefaultPageSettings.Landscape Then
                Dim tempH As Integer = _pageHeight
                _pageHeight = _pageWidth
                _pageWidth = tempH
            End If

            'no need anymore
            pageSettings = Nothing

            maxW = _pageWidth - 0
            maxH = _pageHeight - 0

            'if printing top title, allow top of page for headers
            If _reportTitle.Length > 0 Then
                ' Converts the title height from points to hundredths of an inch and reserves 30
                ' more units. A 12-point font gives 12/72*100 ≈ 16.67, which CInt rounds to 17, so
                ' 47 units come off maxH.
                Dim printHt As Single = _titleFont.SizeInPoints
                printHt = printHt / 72
                printHt = printHt * 100
                maxH = maxH - (CInt(printHt) + 30)
            End If

            _actualGridWid = 0
            _actualGridHt = 0

            With _dataGridView

                If .RowHeadersVisible Then
                    _actualGridWid = .RowHeadersWidth
                End If
                currentW = _actualGridWid

                ' Sums the visible column widths, plus 1 each for grid lines, and closes a page
                ' strip when the next column would reach maxW. Example with maxW 750, row headers
                ' 40 and columns 300, 300, 200: the running widths are 341 and then 642; 642 + 201
                ' = 843 is at least 750, so 642 is stored and the count restarts at 0. The last
                ' column then leaves 201, giving colPos = [642, 201].
                For colIdx = 0 To .Columns.Count - 1
                    If .Columns(colIdx).Visible Then
                        'zoom factor = 100
                        _actualGridWid += .Columns(colIdx).Width + 1
                        currentW += .Columns(colIdx).Width + 1
                        If colIdx < (.Columns.Count - 1) Then
                            Dim nextW As Integer = currentW + .Columns(colIdx + 1).Width + 1
                            If nextW >= maxW Then
                                colPos.Add(currentW)
                                currentW = 0
                                _pagesWide += 1
                            End If
                        End If
                    End If
                Next
                If currentW > 0 Then
                    colPos.Add(currentW)
                    _pagesWide += 1
                End If

                If .ColumnHeadersVisible Then
                    _actualGridHt = .ColumnHeadersHeight
                End If
                currentW = _actualGridHt

                ' Splits the rows into page strips the same way as the columns, using maxH, which
                ' already allows for the title.
                For rowIdx = 0 To .Rows.Count - 1
                    If .Rows(rowIdx).Visible Then
                        'zoom factor = 100
                        _actualGridHt = _actualGridHt + .Rows(rowIdx).Height
                        currentW += .Rows(rowIdx).Height
                        If rowIdx < (.Rows.Count - 1) Then
                            Dim nextH As Integer = currentW + .Rows(rowIdx + 1).Height
                            If nextH >= maxH Then
                                rowPos.Add(currentW)
                                currentW = 0
                                _pagesHigh += 1
                            End If
                        End If
                    End If
                Next
                If currentW > 0 Then
                    rowPos.Add(currentW)
                    _pagesHigh += 1
                End If

            End With


            'store positions
            _pgIdx = -1
            Dim sliceLeft As Integer = 0
            Dim sliceTop As Integer = 0
            ' Builds one slice for every row-strip and column-strip pair. Each slice is 8 units
            ' larger than its strip and starts 4 units before the strip's boundary, so
            ' neighbouring pages overlap slightly. With colPos = [642, 201], the slices start at
            ' left 0 (width 650) and left 638 (width 209).
            For rowIdx = 0 To rowPos.Count - 1
                For colIdx = 0 To colPos.Count - 1
                    _leftPos.Add(sliceLeft)
                    _topPos.Add(sliceTop)
                    _pgWid.Add(colPos(colIdx) + 8)
                    _pgHt.Add(rowPos(rowIdx) + 8)
                    sliceLeft = colPos.Take(colIdx + 1).Sum() - 4
                Next
                sliceTop = rowPos.Take(rowIdx + 1).Sum() - 4
                sliceLeft = 0
            Next

            'convert gridview to bitmap
            _actualGridHt = _actualGridHt + 20
            _actualGridWid = _actualGridWid + 20

            Dim savedBackColor As Color = _dataGridView.BackgroundColor
            ' Stretches the grid to its full content size so DrawToBitmap captures every row and
            ' column, not only the scrolled view. The inner Finally restores the size and
            ' background colour even if the capture fails.
            _dataGridView.Height = _actualGridHt 'zoom factor = 100
            _dataGridView.Width = _actualGridWid 'zoom factor = 100
            _dataGridView.BackgroundColor = Color.White

            Try
                _dgBitmap = New Bitmap(_actualGridWid, _actualGridHt)
                _dataGridView.DrawToBitmap(_dgBitmap, New Rectangle(0, 0, _actualGridWid, _actualGridHt))
            Finally
                _dataGridView.Height = desiredGridHt
                _dataGridView.Width = desiredGridWid
                _dataGridView.BackgroundColor = savedBackColor
            End Try

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            rowPos.Clear()
            colPos.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Resets the per-job state and disposes the old bitmap, so a later setup or print starts from
    ''' an empty layout.
    ''' </summary>
    Private Sub ClearVariables()
        '-------------------------------------------------
        'set variables
        '-------------------------------------------------
        On Error Resume Next
        _pgIdx = -1
        _actualGridHt = 0
        _actualGridWid = 0
        _pageCount = 0
        _startPageTop = 0
        _pagesHigh = 0
        _pagesWide = 0
        _leftPos.Clear()
        _topPos.Clear()
        _pgWid.Clear()
        _pgHt.Clear()
        If _dgBitmap IsNot Nothing Then
            _dgBitmap.Dispose()
            _dgBitmap = Nothing
        End If

    End Sub

    Private Sub cPrintGrid_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles Me.PrintPage
        Dim pWid As Integer = 0 'print page width
        Dim pHt As Integer = 0 'print page height
        Dim pLeft As Integer = 0
        Dim pTop As Integer = 0
        Dim bitmapLeft As Integer = 50
        Dim bitmapTop As Integer = 50
        Dim rowCount As Integer = 0
        Dim colCount As Integer = 0

        Try
            ' _pageCount tells whether this is the first page of a job; the title is drawn only on
            ' page 1.
            _pageCount += 1

            If _pageCount = 1 Then
                'has setup been called?
                If _leftPos.Count = 0 Then SetupPrintPreview() : _pageCount = 1

                'print report title
                If _reportTitle.Length > 0 Then
                    e.Graphics.DrawString(_reportTitle, _titleFont, Brushes.Black, bitmapLeft, bitmapTop)
                    _startPageTop = 30
                End If
            End If

            bitmapTop = bitmapTop + _startPageTop
            _pgIdx += 1
            pLeft = _leftPos(_pgIdx)
            pTop = _topPos(_pgIdx)
            pWid = _pgWid(_pgIdx)
            pHt = _pgHt(_pgIdx)

            'confirm that print area is not > than actual grid
            If (pLeft + pWid) > _actualGridWid Then pWid = _actualGridWid - pLeft
            If (pTop + pHt) > _actualGridHt Then pHt = _actualGridHt - pTop

            'print bitmap
            Dim bmp As Bitmap = _dgBitmap.Clone(New Rectangle(pLeft, pTop, pWid, pHt), Imaging.PixelFormat.Undefined)
            e.Graphics.DrawImage(bmp, bitmapLeft, bitmapTop)
            bmp.Dispose()
            bmp = Nothing

            ' Requests another page while slices remain. After the last slice, the state is
            ' cleared, so the next print or preview pass runs setup again through the empty-list
            ' check.
            If _pgIdx < (_leftPos.Count - 1) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                ClearVariables()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

End Class
