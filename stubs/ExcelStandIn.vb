Imports ClosedXML.Excel

''' <summary>
''' A stand-in for the Excel application, which is not installed here: CreateObject("excel.application")
''' creates this class by its ProgId. It offers only the members gMSExcel and gExcelV5 call late-bound
''' on their paths: workbooks are real .xlsx files read and written through ClosedXML; .csv (comma) and
''' .txt (tab) files open as delimited text. A workbook left open for the user (Visible with no path)
''' is saved to a temporary .xlsx and opened with the desktop's handler. Members are Public because
''' late binding sees only public members.
''' </summary>
<Runtime.InteropServices.ProgId("Excel.Application")>
Friend Class ExcelApplication
    Public Property DisplayAlerts As Boolean = True
    Public Property ScreenUpdating As Boolean = True
    Public Property AskToUpdateLinks As Boolean = True
    Public Property UserControl As Boolean = False
    Public ReadOnly Property Workbooks As New ExcelWorkbooks
    Private _visible As Boolean = False

    Public ReadOnly Property Application As ExcelApplication
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Version As Integer
        Get
            Return 16
        End Get
    End Property

    Public ReadOnly Property ActiveWorkbook As ExcelWorkbook
        Get
            If Workbooks._books.Count = 0 Then Return Nothing
            Return Workbooks._books(Workbooks._books.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' Showing the application hands each workbook without a file to the user as a temporary .xlsx.
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            If Not value Then Exit Property
            For Each book As ExcelWorkbook In Workbooks._books
                If book._path.Length = 0 Then
                    book.SaveAs(gFiles.CreateTempDirTempFile(".xlsx", "", ""))
                    gFiles.LaunchFile(book._path)
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Closes every workbook without saving.
    ''' </summary>
    Public Sub Quit()
        Workbooks.Close()
    End Sub
End Class

Friend Class ExcelWorkbooks
    Friend _books As New List(Of ExcelWorkbook)

    Default Public ReadOnly Property Item(index As Integer) As ExcelWorkbook
        Get
            Return _books(index - 1)
        End Get
    End Property

    ''' <summary>
    ''' Opens an .xlsx workbook, or a .csv (comma) or .txt (tab) file as a one-sheet workbook named
    ''' after the file.
    ''' </summary>
    Public Function Open(Filename As String, Optional [ReadOnly] As Boolean = False) As ExcelWorkbook
        Dim ext As String = IO.Path.GetExtension(Filename).ToLower
        Dim book As XLWorkbook
        If ext = ".csv" OrElse ext = ".txt" Then
            book = New XLWorkbook
            Dim sheetName As String = IO.Path.GetFileNameWithoutExtension(Filename)
            Dim sheet As IXLWorksheet = book.Worksheets.Add(sheetName.Substring(0, Math.Min(31, sheetName.Length)))
            Using parser As New FileIO.TextFieldParser(Filename)
                parser.SetDelimiters(If(ext = ".txt", vbTab, ","))
                Dim rowNo As Integer = 0
                While Not parser.EndOfData
                    rowNo += 1
                    Dim fields() As String = parser.ReadFields
                    For colNo As Integer = 0 To fields.GetUpperBound(0)
                        If fields(colNo).Length > 0 Then sheet.Cell(rowNo, colNo + 1).Value = fields(colNo)
                    Next
                End While
            End Using
        Else
            book = New XLWorkbook(Filename)
        End If
        _books.Add(New ExcelWorkbook(Me, book, Filename))
        Return _books(_books.Count - 1)
    End Function

    ''' <summary>
    ''' A new workbook holding one empty sheet, "Sheet1".
    ''' </summary>
    Public Function Add() As ExcelWorkbook
        Dim book As New XLWorkbook
        book.Worksheets.Add("Sheet1")
        _books.Add(New ExcelWorkbook(Me, book, ""))
        Return _books(_books.Count - 1)
    End Function

    Public Sub Close()
        For Each book As ExcelWorkbook In _books.ToArray
            book.Close()
        Next
    End Sub
End Class

Friend Class ExcelWorkbook
    Private ReadOnly _owner As ExcelWorkbooks
    Private ReadOnly _book As XLWorkbook
    Friend _path As String

    Friend Sub New(owner As ExcelWorkbooks, book As XLWorkbook, path As String)
        _owner = owner
        _book = book
        _path = path
    End Sub

    Public ReadOnly Property Worksheets As ExcelSheets
        Get
            Return New ExcelSheets(_book)
        End Get
    End Property

    Public ReadOnly Property Sheets As ExcelSheets
        Get
            Return Worksheets
        End Get
    End Property

    Public Sub Save()
        SaveAs(_path)
    End Sub

    ''' <summary>
    ''' Writes the workbook as .xlsx (format 51) whatever the file's extension; it then belongs to
    ''' that file.
    ''' </summary>
    Public Sub SaveAs(Filename As String, Optional FileFormat As Integer = 51, Optional CreateBackup As Boolean = False)
        Using fileOut As IO.FileStream = IO.File.Create(Filename)
            _book.SaveAs(fileOut)
        End Using
        _path = Filename
    End Sub

    Public Sub Close(Optional SaveChanges As Boolean = False)
        If SaveChanges Then Save()
        _owner._books.Remove(Me)
        _book.Dispose()
    End Sub
End Class

Friend Class ExcelSheets
    Private ReadOnly _book As XLWorkbook

    Friend Sub New(book As XLWorkbook)
        _book = book
    End Sub

    ''' <summary>
    ''' A sheet by its 1-based position or by its name (any case); Nothing for an unknown name.
    ''' </summary>
    Default Public ReadOnly Property Item(index As Object) As ExcelWorksheet
        Get
            Dim sheet As IXLWorksheet = Nothing
            If TypeOf index Is String Then
                If Not _book.Worksheets.TryGetWorksheet(CStr(index), sheet) Then Return Nothing
            Else
                sheet = _book.Worksheet(CInt(index))
            End If
            Return New ExcelWorksheet(sheet)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _book.Worksheets.Count
        End Get
    End Property
End Class

Friend Class ExcelWorksheet
    Private ReadOnly _sheet As IXLWorksheet

    Friend Sub New(sheet As IXLWorksheet)
        _sheet = sheet
    End Sub

    Public Property Name As String
        Get
            Return _sheet.Name
        End Get
        Set(value As String)
            _sheet.Name = value
        End Set
    End Property

    ''' <summary>
    ''' The range from A1's side of the first used cell to the last used cell; A1 on an empty sheet.
    ''' </summary>
    Public ReadOnly Property UsedRange As ExcelRange
        Get
            Dim used As IXLRange = _sheet.RangeUsed()
            Return New ExcelRange(If(used, _sheet.Range("A1")))
        End Get
    End Property

    ''' <summary>
    ''' The whole sheet (its used range stands for it), or with a row and column one cell; setting it
    ''' sets that cell's value.
    ''' </summary>
    Public Property Cells(Optional row As Object = Nothing, Optional col As Object = Nothing) As Object
        Get
            If row Is Nothing Then Return UsedRange
            Return New ExcelRange(_sheet.Cell(CInt(row), CInt(col)).AsRange)
        End Get
        Set(value As Object)
            _sheet.Cell(CInt(row), CInt(col)).Value = ExcelRange.CellValue(value)
        End Set
    End Property

    Public ReadOnly Property Range(address As String) As ExcelRange
        Get
            Return New ExcelRange(_sheet.Range(address))
        End Get
    End Property

    Public ReadOnly Property Columns As ExcelLines
        Get
            Return UsedRange.Columns
        End Get
    End Property

    Public Sub Delete()
        _sheet.Delete()
    End Sub
End Class

Friend Class ExcelRange
    Private ReadOnly _range As IXLRange

    Friend Sub New(range As IXLRange)
        _range = range
    End Sub

    ''' <summary>
    ''' A value as ClosedXML stores it; Nothing and DBNull leave the cell blank.
    ''' </summary>
    Friend Shared Function CellValue(value As Object) As XLCellValue
        If value Is Nothing OrElse IsDBNull(value) Then Return Blank.Value
        Return XLCellValue.FromObject(value, Nothing)
    End Function

    Private Shared Function ObjectValue(value As XLCellValue) As Object
        Select Case value.Type
            Case XLDataType.Blank
                Return Nothing
            Case XLDataType.Boolean
                Return value.GetBoolean
            Case XLDataType.Number
                Return value.GetNumber
            Case XLDataType.DateTime
                Return value.GetDateTime
            Case XLDataType.TimeSpan
                Return value.GetTimeSpan
            Case Else
                Return value.ToString
        End Select
    End Function

    ''' <summary>
    ''' One cell gives its value (Nothing when blank); more cells give a 1-based (row, column) array.
    ''' Setting an array writes it from the top-left cell; setting one value fills the range.
    ''' </summary>
    Public Property Value(Optional dataType As Object = Nothing) As Object
        Get
            If _range.RowCount = 1 AndAlso _range.ColumnCount = 1 Then Return ObjectValue(_range.FirstCell.Value)
            Dim values As Array = Array.CreateInstance(GetType(Object), {_range.RowCount, _range.ColumnCount}, {1, 1})
            For rowNo As Integer = 1 To _range.RowCount
                For colNo As Integer = 1 To _range.ColumnCount
                    values.SetValue(ObjectValue(_range.Cell(rowNo, colNo).Value), rowNo, colNo)
                Next
            Next
            Return values
        End Get
        Set(value As Object)
            If TypeOf value Is Array Then
                Dim values As Array = CType(value, Array)
                For rowNo As Integer = 0 To values.GetLength(0) - 1
                    For colNo As Integer = 0 To values.GetLength(1) - 1
                        _range.Cell(rowNo + 1, colNo + 1).Value = CellValue(values.GetValue(rowNo + values.GetLowerBound(0), colNo + values.GetLowerBound(1)))
                    Next
                Next
            Else
                _range.Value = CellValue(value)
            End If
        End Set
    End Property

    Public ReadOnly Property Rows As ExcelLines
        Get
            Return New ExcelLines(_range, _range.RowCount)
        End Get
    End Property

    Public ReadOnly Property Columns As ExcelLines
        Get
            Return New ExcelLines(_range, _range.ColumnCount)
        End Get
    End Property

    ''' <summary>
    ''' The range itself, or with a row and column (1-based, inside the range) one cell.
    ''' </summary>
    Public ReadOnly Property Cells(Optional row As Object = Nothing, Optional col As Object = Nothing) As ExcelRange
        Get
            If row Is Nothing Then Return Me
            Return New ExcelRange(_range.Cell(CInt(row), CInt(col)).AsRange)
        End Get
    End Property

    ''' <summary>
    ''' Splits every merged area that lies in the range back into single cells.
    ''' </summary>
    Public Sub UnMerge()
        For Each merged As IXLRange In _range.Worksheet.MergedRanges.Where(Function(area) _range.Contains(area)).ToList
            merged.Unmerge()
        Next
    End Sub

    Public Function Resize(rowCount As Integer, colCount As Integer) As ExcelRange
        Dim firstCell As IXLCell = _range.FirstCell
        Return New ExcelRange(_range.Worksheet.Range(firstCell.Address.RowNumber, firstCell.Address.ColumnNumber,
                                                     firstCell.Address.RowNumber + rowCount - 1, firstCell.Address.ColumnNumber + colCount - 1))
    End Function

    Public Sub [Select]()
    End Sub

    Public Sub ClearContents()
        _range.Clear(XLClearOptions.Contents)
    End Sub

    Public ReadOnly Property Font As ExcelFont
        Get
            Return New ExcelFont(_range.Style.Font)
        End Get
    End Property

    Public WriteOnly Property WrapText As Boolean
        Set(value As Boolean)
            _range.Style.Alignment.WrapText = value
        End Set
    End Property

    ''' <summary>
    ''' Pastes the clipboard's text (tab-delimited lines, as a grid copies them) from the range's
    ''' top-left cell.
    ''' </summary>
    Public Sub PasteSpecial(Optional Paste As Object = Nothing, Optional Operation As Object = Nothing)
        Dim lines() As String = Clipboard.GetText.Replace(vbCrLf, vbLf).TrimEnd(CChar(vbLf)).Split(CChar(vbLf))
        For rowNo As Integer = 0 To lines.GetUpperBound(0)
            Dim fields() As String = lines(rowNo).Split(CChar(vbTab))
            For colNo As Integer = 0 To fields.GetUpperBound(0)
                If fields(colNo).Length > 0 Then _range.FirstCell.CellBelow(rowNo).CellRight(colNo).Value = fields(colNo)
            Next
        Next
    End Sub
End Class

''' <summary>
''' The rows or columns of a range: their count, and fitting the columns' widths to their contents.
''' </summary>
Friend Class ExcelLines
    Private ReadOnly _range As IXLRange
    Private ReadOnly _count As Integer

    Friend Sub New(range As IXLRange, count As Integer)
        _range = range
        _count = count
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _count
        End Get
    End Property

    Public Sub AutoFit()
        _range.Worksheet.Columns(_range.RangeAddress.FirstAddress.ColumnNumber, _range.RangeAddress.LastAddress.ColumnNumber).AdjustToContents()
    End Sub
End Class

Friend Class ExcelFont
    Private ReadOnly _font As IXLFont

    Friend Sub New(font As IXLFont)
        _font = font
    End Sub

    Public Property Bold As Boolean
        Get
            Return _font.Bold
        End Get
        Set(value As Boolean)
            _font.Bold = value
        End Set
    End Property
End Class
