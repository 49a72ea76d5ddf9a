Friend NotInheritable Class gMSExcel

#Region "Excel Functions"

  Friend Const USE_EXCEL As Boolean = True
  Private Shared _excelVerified As Boolean = False
  Private Shared _excelExists As Boolean = False
  Private Shared _excelActive As String = ""

  ''' <summary>
  ''' Checks once and caches the answer: "" means not yet checked, "0" unavailable and "1"
  ''' available. The check never shows a message box.
  ''' </summary>
  Friend Shared ReadOnly Property ExcelIsEnabled() As Boolean
    Get
      Dim bRtn As Boolean = USE_EXCEL

      If _excelActive.Length = 0 Then
        _excelActive = "0"
        If InitializeExcelTalker(False) = True Then
          _excelActive = "1"
        End If
      End If

      Return _excelActive = "1"
    End Get
  End Property

  ''' <summary>
  ''' Returns True when Excel is found. With showErrorMsg, a missing Excel is reported to the user.
  ''' Exceptions are logged and return False.
  ''' </summary>
  Friend Shared Function InitializeExcelTalker(Optional showErrorMsg As Boolean = True) As Boolean
    Dim bRtn As Boolean = USE_EXCEL

    Try

      'excel is not optional anymore; must exist to run this app; however, need to validate that it exists
      If ExcelExists() = False Then
        bRtn = False
        If showErrorMsg = True Then
          MessageBox.Show("Excel is required, but not found, on this system; creating Charts in Excel will be disabled.", "Excel Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
      End If

    Catch ex As Exception
      bRtn = False
      gLogs.WriteErrorLog("InitializeExcelTalker:" & vbCrLf & ex.Message, ex.ToString, True)
    End Try

    Return bRtn
  End Function

  Private Shared Function ExcelExists() As Boolean
    On Error Resume Next
    _excelExists = True
    _excelVerified = True

    'if we haven't already performed tests to see if excel exists, do so now
    If Not _excelVerified Then
      Dim xlTest As Object = Nothing
      'this code will determine if excel has been activated yet on this computer
      xlTest = GetObject(Nothing, "excel.Application")
      If xlTest Is Nothing Then
        xlTest = CreateObject("excel.application")
      End If
      If Not xlTest Is Nothing Then
        _excelExists = True
      End If
      'close it, since we're not actually using it
      If Not xlTest Is Nothing Then Runtime.InteropServices.Marshal.ReleaseComObject(xlTest) : GC.Collect()
      _excelVerified = True
    End If

    Return _excelExists
  End Function

  ''' <summary>
  ''' Starts a separate Excel instance only to read its version. Returns 0 when Excel cannot be
  ''' created.
  ''' </summary>
  Friend Shared Function GetExcelVersion() As Integer
    'this function will return to the caller the version number for the version of excel installed on this computer
    'version numbers are a PROD_VER number and, currently, include:
    '--10 for Office XP
    '--11 for Office 2003
    '--12 for Office 2007
    '--14? for Office 2010
    '--15? for Office 2013

    Dim objExcel As Object = Nothing
    Dim versionNumber As Integer = 0
    Try

      objExcel = CreateObject("Excel.Application")
      versionNumber = CInt(objExcel.Version)

    Catch ex As Exception
      'do nothing
    Finally
      ' When creation failed, ReleaseComObject throws on Nothing. The inner Try absorbs this, so 0
      ' is still returned.
      Try
        Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
      Catch ex As Exception
        'do nothing
      End Try
      GC.Collect()
    End Try

    Return versionNumber
  End Function

  Friend Shared Function GetExcelExtensionByVersion() As String
    On Error Resume Next
    Dim extension As String = ".xls"
    Dim versionNumber As Integer = GetExcelVersion()

    If versionNumber > 0 Then
      If versionNumber < 12 Then
        'keep the older extension
      Else
        extension = ".xlsx"
      End If
    End If

    Return extension
  End Function

  ''' <summary>
  ''' Normalizes a sheet name to the bracketed form with a trailing "$", so "Orders", "[Orders]" and
  ''' "[Orders$]" all become "[Orders$]". An empty name is returned unchanged.
  ''' </summary>
  Friend Shared Function ValidateTableName(tableName As String) As String
    Dim sRtn As String = tableName

    Try

      If tableName.Length > 0 Then
        sRtn = sRtn.TrimStart(CType("[", Char))
        ' The closing bracket must be trimmed before the "$", as in "[Orders$]".
        sRtn = sRtn.TrimEnd(CType("]", Char))
        sRtn = sRtn.TrimEnd(CType("$", Char))

        'add the $ back into the end of the table name and add the brackets
        sRtn = "[" & sRtn & "$]"
      End If

    Catch ex As Exception
      sRtn = tableName
    End Try

    Return sRtn
  End Function

  ''' <summary>
  ''' "Name" and "[Name]" both become "[Name]". Unlike ValidateTableName, an empty name still gets
  ''' brackets and becomes "[]".
  ''' </summary>
  Friend Shared Function ValidateFieldName(fldName As String) As String
    Dim sRtn As String = fldName

    Try

      sRtn = sRtn.TrimStart(CType("[", Char))
      sRtn = sRtn.TrimEnd(CType("]", Char))

      'add the brackets
      sRtn = "[" & sRtn & "]"

    Catch ex As Exception
      sRtn = fldName
    End Try

    Return sRtn
  End Function

  ''' <summary>
  ''' Exports dtTable to spreadsheetPath, asking the user for a path when it is empty. Returns the
  ''' row count written, -1 when the file is missing after saving, or 0 when no path results or an
  ''' error occurs.
  ''' </summary>
  Friend Shared Function CreateSpreadsheet(ByRef dtTable As DataTable, spreadsheetPath As String, tableName As String) As Integer
    Dim rowsWritten As Integer = 0

    Try

      If spreadsheetPath.Length = 0 Then

        ' The offered extension follows the installed Excel: .xlsx from version 12, and .xls for
        ' older or unknown versions.
        Dim extension As String = GetExcelExtensionByVersion()
        spreadsheetPath = gDialogs.ShowSaveDialog("Choose where to save this spreadsheet", extension, "", "", True, "")

      End If

      If spreadsheetPath.Length > 0 Then
        rowsWritten = ExportDataToSpreadsheet(dtTable, spreadsheetPath, tableName, False, False, False)
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
      rowsWritten = 0
    End Try

    Return rowsWritten
  End Function

  ''' <summary>
  ''' Builds a one-row sample workbook matching a table layout, so the user sees the columns and the
  ''' kind of value each takes. Fields with a calculation are left out. When fieldCalcs is given, it
  ''' must have an entry for every field name.
  ''' </summary>
  Friend Shared Sub CreateMatchingSpreadsheet(ByRef fieldNames() As String, ByRef fieldTypes() As String, ByRef fieldLengths() As String, ByRef fieldCalcs() As String, tableName As String)
    Dim sPath As String = ""

    Dim dt As DataTable = Nothing
    Dim fldNamesFound() As String = Nothing       'to hold the names of fields having NO Calcs
    Dim fldTypesFound() As String = Nothing
    Dim fldLengthsFound() As String = Nothing

    Dim s As Integer = Nothing

    Try

      If fieldCalcs IsNot Nothing Then

        ReDim fldNamesFound(0)
        ReDim fldTypesFound(0)
        ReDim fldLengthsFound(0)
        Dim arrayCnt As Integer = -1

        For s = 0 To fieldNames.GetUpperBound(0)

          ' A non-empty calculation marks a derived field, and such a field gets no column.
          If fieldCalcs(s).Length = 0 Then
            arrayCnt += 1
            ReDim Preserve fldNamesFound(arrayCnt)
            ReDim Preserve fldTypesFound(arrayCnt)
            ReDim Preserve fldLengthsFound(arrayCnt)

            fldNamesFound(arrayCnt) = fieldNames(s)
            fldTypesFound(arrayCnt) = fieldTypes(s)
            fldLengthsFound(arrayCnt) = fieldLengths(s)
          End If
        Next

      Else

        'no need to look for field Calcs since that doesn't exist
        ReDim fldNamesFound(fieldNames.GetUpperBound(0))
        ReDim fldTypesFound(fieldTypes.GetUpperBound(0))
        ReDim fldLengthsFound(fieldLengths.GetUpperBound(0))

        For s = 0 To fieldNames.GetUpperBound(0)
          fldNamesFound(s) = fieldNames(s)
          fldTypesFound(s) = fieldTypes(s)
          fldLengthsFound(s) = fieldLengths(s)
        Next

      End If

      'create an empty datatable with the correct ColumnNames and DataTypes specified   -- it will also contain
      'the valid row data so the Object Data Type can be detected by Excel during the save process
      dt = mData.CreateEmptyTable(fldNamesFound, fldTypesFound, tableName, False)

      If dt IsNot Nothing Then
        Dim dr As DataRow = dt.NewRow

        For s = 0 To fldNamesFound.GetUpperBound(0)
          If dt.Columns.Contains(fldNamesFound(s)) Then
            Dim fldName As String = fldNamesFound(s)
            Dim fldType As String = fldTypesFound(s)
            Dim fldLength As String = fldLengthsFound(s).ToString

            ' Each sample value describes its field. A 50-length text field shows "Text - 50 Max
            ' characters", and CustomerKeyID shows "Link Key for CustomerID - 32 char.".
            Select Case fldType
              Case mData.FLDTYPE_VARCHAR
                If fldName = mData.FLD_KEYID Then
                  dr(fldName) = "Unique Record Key - 32 char. (Auto-Generated)"
                ElseIf fldName.EndsWith("KeyID") Then
                  'it is a link table
                  Dim links As String = fldName.Replace("KeyID", "") & "ID"
                  dr(fldName) = "Link Key for " & links & " - 32 char."
                Else
                  dr(fldName) = "Text - " & fldLength & " Max characters"
                End If
              Case mData.FLDTYPE_MEMO
                dr(fldName) = "Text - no size limit"
              Case mData.FLDTYPE_NUMERIC, mData.FLDTYPE_DECIMAL
                dr(fldName) = 1064.95
              Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT
                dr(fldName) = 123
              Case mData.FLDTYPE_DATE
                'for SQLite, we need to explicitly CAST this to a Date -- the VCT driver does a good job of understanding the
                'date, but SQLite doesn't, without using a custom DateTime Driver, so this is the easiest method in some of the later code
                dr(fldName) = Date.Today
              Case mData.FLDTYPE_IMAGE
                dr(fldName) = Nothing
              Case Else
                'do nothing
            End Select

          End If
        Next

        'add the dr to the datatable, but, just in case, no need to check for duplicate KeyID because we know for sure that this is
        'a new datatable containing a blank record, with the correct field layout and no Extended Property record information, so no
        'appObjects entries
        dt.Rows.Add(dr)

      End If

      'export the spreadsheet to an Excel file
      Dim result As Integer = CreateSpreadsheet(dt, sPath, tableName)
      ' sPath is never set here, so CreateSpreadsheet always asks where to save. The message
      ' appears only for a positive row count.
      If result > 0 Then
        MessageBox.Show("The spreadsheet has been successfully saved.", "Spreadsheet Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If

    Catch ex As Exception
      gLogs.WriteErrorLog("CreateMatchingSpreadsheet:" & vbCrLf & ex.Message, ex.ToString, True)
    Finally
      fldNamesFound = Nothing
      fldTypesFound = Nothing
      fldLengthsFound = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Returns the sheet as a DataTable, or Nothing when no data rows are found or reading fails. A
  ''' numRowsToReturn of 0 reads all rows.
  ''' </summary>
  Friend Shared Function ReadSpreadsheetData(spreadsheetPath As String, tblName As String, Optional showMessage As Boolean = True, Optional numRowsToReturn As Integer = 0) As DataTable
    Dim aryData(,) As Object = Nothing
    Dim rtnTbl As DataTable = Nothing

    Try

      ' An OLE DB style connection string is accepted and reduced to the workbook path before
      ' Excel opens it.
      If spreadsheetPath.ToUpper.StartsWith("PROVIDER=") Then
        spreadsheetPath = mData.DatabaseNameFromConnStr(spreadsheetPath)
      End If

      Dim rowsFound As Integer = ReadSpreadsheet(aryData, spreadsheetPath, tblName, "", numRowsToReturn)

      If rowsFound > 0 Then
        rtnTbl = mData.ConvertDataArrayToTable(aryData, tblName, showMessage)
      End If

    Catch ex As Exception
      gLogs.WriteErrorLog("ReadSpreadsheetData:" & vbCrLf & ex.Message, ex.ToString, showMessage)
      rtnTbl = Nothing
    Finally
      aryData = Nothing
      aryData = Nothing
    End Try
    Return rtnTbl
  End Function

  ''' <summary>
  ''' Loads one sheet into dataAry and returns its data row count. When textToFind is given, it
  ''' searches every sheet and returns 1, with a summary of matching cells in dataAry(0, 0). Returns
  ''' 0 when Excel cannot be started.
  ''' </summary>
  Friend Shared Function ReadSpreadsheet(ByRef dataAry(,) As Object, spreadsheetPath As String, _
                                         Optional tableName As String = "", Optional textToFind As String = "", Optional numRowsToReturn As Integer = 0) As Integer
    On Error Resume Next
    Dim resultRowCount As Integer = 0
    Dim totStr As String = ""
    Dim tableReadSuccessful As Boolean = False
    Dim sheets As New List(Of String)

    'initialize everything -- start Excel
    Dim objExcel As Object = Nothing
    objExcel = CreateObject("excel.application")
    If objExcel Is Nothing Then
      Exit Function
    End If

    ' Alerts, link prompts and screen updates are turned off so the hidden instance never waits on
    ' a dialog.
    With objExcel
      .DisplayAlerts = False
      .ScreenUpdating = False
      .Visible = False
      .AskToUpdateLinks = False
    End With

    Dim objRange As Object
    Dim objWorkBook As Object
    Dim objSheet As Object
    Dim i As Integer = 0
    Dim j As Integer = 0

    'remove the starting [ and ending ] characters if they exist
    If tableName.Length > 0 Then
      ' Accepts "Orders", "[Orders]" or "[Orders$]" and reduces each to the sheet name "Orders".
      tableName = tableName.TrimStart(CChar("["))
      tableName = tableName.TrimEnd(CChar("]"))

      'if the table name contains a period then it will always have a ending $ char, so
      '   remove it if needed
      tableName = tableName.TrimEnd(CChar("$"))
    End If

    'open the workbook
    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = objExcel.Workbooks.Open(spreadsheetPath)

    'if we are just searching a spreadsheet for specific text, then loop through all of the worksheets in the workbook and check for the text
    If textToFind.Length > 0 Then
      'iterate through all of the sheets in this workbook
      For i = 0 To objWorkBook.Worksheets.Count
        sheets.Add(objWorkBook.worksheets(i).Name)
      Next
    Else
      If tableName.Length = 0 Then
        'if no tableName was passed in, just iterate through the first worksheet, otherwise just find the specific worksheet
        tableName = objWorkBook.Worksheets(1).Name
      End If
      sheets.Add(tableName)
    End If

    For Each tbl As String In sheets

      objSheet = objWorkBook.Worksheets(tbl)
      If Not objSheet Is Nothing Then

        'unmerge the cells of the used range in this worksheet
        objSheet.UsedRange.Cells.UnMerge()

        'find out how many rows actually contain data in this sheet
        objRange = objSheet.UsedRange
        ' Keeps the header row plus numRowsToReturn rows, so asking for 5 from 100 used rows reads
        ' 6. A value of zero, or one not below the used row count, reads the whole range.
        If numRowsToReturn > 0 And numRowsToReturn < objRange.Rows.Count Then
          objRange = objRange.Resize(numRowsToReturn + 1, objRange.Columns.Count)
        End If

        objRange.Select()
        i = objRange.Rows.Count
        j = objRange.Columns.Count

        'based on the column and row count, redim the array and load the sheet data
        ReDim dataAry(i, j)

        'populate the dataAry with the values of the range, replacing what was in the array before
        dataAry = CType(objRange.Value(10), Object(,))

        Runtime.InteropServices.Marshal.ReleaseComObject(objSheet)
        GC.Collect()

        tableReadSuccessful = True
      End If

      If tableReadSuccessful = True Then

        If textToFind.Length = 0 Then
          'just find the number of rows returned in the dataArray
          If Not (dataAry Is Nothing) Then
            ' Range values come back as a 1-based array, so the upper bound equals the used row
            ' count. Subtracting 1 leaves out the header row, so 11 used rows give 10.
            resultRowCount = dataAry.GetUpperBound(0) - 1
          End If
        Else
          'search for the text that was passed in
          Dim i2 As Integer = 0
          Dim j2 As Integer = 0
          Dim cellText As String = ""
          'loop through all of the columns and look for some text
          For i2 = 1 To dataAry.GetUpperBound(0)
            For j2 = 0 To dataAry.GetUpperBound(1)
              If dataAry(i2, j2) IsNot Nothing Then
                If dataAry(i2, j2).ToString.ToLower.Contains(textToFind.ToLower) Then
                  cellText &= dataAry(i2, j2).ToString & "|"
                End If
              End If
            Next
          Next

          'if the contents of a cell contain the search criteria, the
          'entire cell is returned -- so return that value to the calling method
          dataAry = Nothing
          ' Each match was appended with a trailing "|". These become ", " and the last comma is
          ' trimmed, so "Ann|Bob|" turns into "Ann, Bob".
          cellText = cellText.Replace("||", "|").Trim
          cellText = cellText.Replace("||", "|").Trim
          cellText = cellText.Replace("|", ", ").Trim
          cellText = cellText.TrimEnd(CChar(","))
          If cellText.Length > 0 Then
            ' Adds one line per sheet with matches, in the form "Sheet: values".
            totStr &= tbl & ": " & cellText & vbCrLf
          End If
        End If

      End If

      tableReadSuccessful = False
    Next

    'this is only true if we are searching for specific text inside of the worksheets
    If textToFind.Length > 0 Then
      ' In search mode the caller's array is replaced by a single cell holding the whole summary.
      ReDim dataAry(0, 0)
      dataAry(0, 0) = totStr
      resultRowCount = 1
    End If

    'close the workbook
    objWorkBook.Close(SaveChanges:=False)     'pass the parameter in as FALSE so that the data IS NOT saved....PERIOD!

    'release the workbook
    If Not (objWorkBook Is Nothing) Then
      ' Each COM reference is released and collected so references on this side do not keep the
      ' Excel process alive.
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
      GC.Collect()
    End If

    'release the Excel objects
    If Not objExcel Is Nothing Then
      With objExcel
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        .Quit()
      End With
      Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
      objExcel = Nothing
      GC.Collect()
    End If

    Return resultRowCount
  End Function

  ''' <summary>
  ''' Publishes the named range from each sheet into one PDF. Returns True when pdfFilePath exists
  ''' afterwards.
  ''' </summary>
  Friend Shared Function PrintRangeToPDF(spreadsheetPath As String, pdfFilePath As String, Optional rangeToPrint As String = "Print_Area", Optional openAfterPublishing As Boolean = True) As Boolean
    On Error Resume Next
    Dim bRtn As Boolean = False
    Dim excelObject As Object = Nothing

    excelObject = CreateObject("excel.application")
    If excelObject Is Nothing Then
      Exit Function
    End If

    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .Application.Visible = False
      .AskToUpdateLinks = False
    End With

    Dim objWorkBook As Object = Nothing
    Dim worksheets As Object = Nothing
    Dim worksheet As Object = Nothing
    Dim rng As Object = Nothing
    Dim pdfFiles As New ArrayList
    Dim uniqueName As String = mData.CreateUniqueID()
    Dim iCounter As Integer = 0
    Dim iCount As Integer = 0

    uniqueName = uniqueName.Substring(0, 8)
    Dim tempPdfFile As String = gFiles.CreateTempDirTempFile(".pdf", "", uniqueName)
    Dim sheetPdfFile As String = ""

    If rangeToPrint.Length = 0 Then
      ' An empty range name falls back to each sheet's print area.
      rangeToPrint = "Print_Area"
    End If

    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = excelObject.Workbooks.Open(spreadsheetPath)

    worksheets = objWorkBook.Worksheets
    'iterate through all of the sheets in this workbook and publish the named range of each one
    Dim sheetCount As Integer = worksheets.Count
    For iCounter = 1 To sheetCount
      ' Each sheet gets its own numbered file: a temp file "x.pdf" gives "x_1.pdf" for sheet 1 and
      ' "x_2.pdf" for sheet 2.
      sheetPdfFile = tempPdfFile.Replace(".pdf", "_" & iCounter.ToString & ".pdf")
      worksheet = worksheets(iCounter)
      ' The name is looked up on each sheet in turn, so each sheet's own range of that name is
      ' published.
      rng = worksheet.Names(rangeToPrint).RefersToRange
      If rng IsNot Nothing Then
        rng.Select()
        ' Type 0 is PDF and Quality 0 is standard quality. Print areas are honoured, and no viewer
        ' opens at this step.
        rng.ExportAsFixedFormat(Type:=0, Filename:=sheetPdfFile, Quality:=0, IncludeDocProperties:=False, IgnorePrintAreas:=False, OpenAfterPublish:=False)
        If System.IO.File.Exists(sheetPdfFile) Then
          pdfFiles.Add(sheetPdfFile)
        End If
        If rng IsNot Nothing Then
          Runtime.InteropServices.Marshal.ReleaseComObject(rng)
          GC.Collect()
        End If
      End If
    Next

    'combine the published files into the requested pdf file
    If pdfFiles.Count > 0 Then
      ' A single file needs no merging and is copied. Several files are combined in sheet order.
      If pdfFiles.Count = 1 Then
        System.IO.File.Copy(pdfFiles(0).ToString, pdfFilePath)
      Else
        Dim combined As Boolean = gPDFUtils.CombineFiles(pdfFiles, pdfFilePath)
      End If
    End If

    bRtn = System.IO.File.Exists(pdfFilePath)
    If bRtn And openAfterPublishing Then
      gFiles.LaunchFile(pdfFilePath, 0, False)
    End If

    'release the objects
    objWorkBook.Close(SaveChanges:=False)
    pdfFiles = Nothing
    If worksheet IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheet)
      GC.Collect()
    End If

    If worksheets IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheets)
      GC.Collect()
    End If

    If objWorkBook IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
      GC.Collect()
    End If

    'release the Excel objects
    If excelObject IsNot Nothing Then
      With excelObject
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        .Quit()
      End With
      Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
      excelObject = Nothing
      GC.Collect()
    End If

    Return bRtn
  End Function

  ''' <summary>
  ''' Returns sheet names in workbook order. The list is empty when Excel is unavailable.
  ''' </summary>
  Friend Shared Function ReadWorksheetNames(spreadsheetPath As String) As ArrayList
    On Error Resume Next
    Dim names As New ArrayList

    If InitializeExcelTalker(False) = False Then
      Return names
    End If

    Dim xlApp As Object = Nothing
    xlApp = CreateObject("excel.application")

    With xlApp
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim objWorkBook As Object
    Dim worksheets As Object
    Dim worksheet As Object = Nothing
    Dim sheetName As String = ""
    Dim iCounter As Integer = 0

    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = xlApp.Workbooks.Open(spreadsheetPath)

    worksheets = objWorkBook.Worksheets

    'iterate through all of the sheets in this workbook
    Dim sheetCount As Integer = worksheets.Count()
    For iCounter = 1 To sheetCount
      worksheet = worksheets(iCounter)
      sheetName = worksheet.Name
      If names.Contains(sheetName) = False Then
        names.Add(sheetName)
      End If
    Next

    'release the objects
    objWorkBook.Close(SaveChanges:=False)
    If worksheet IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheet)
      GC.Collect()
    End If

    If worksheets IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheets)
      GC.Collect()
    End If

    If objWorkBook IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
      GC.Collect()
    End If

    'release the Excel objects
    If xlApp IsNot Nothing Then
      With xlApp
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        .Quit()
        Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        xlApp = Nothing
        GC.Collect()
      End With
    End If

    Return names
  End Function

  ''' <summary>
  ''' Describes the columns of one sheet as rows of six values: sheet name, field name, field type,
  ''' length, format string and multi-delimiter. An empty tableName uses the first sheet, and names
  ''' match regardless of case. Returns Nothing when Excel is unavailable or no sheet matches.
  ''' </summary>
  Friend Shared Function ReadFieldNames(spreadsheetPath As String, Optional tableName As String = "") As Object(,)
    On Error Resume Next
    Dim flds(,) As Object = Nothing

    If InitializeExcelTalker(False) = False Then
      Return flds
    End If

    Dim xlApp As Object = Nothing
    xlApp = CreateObject("excel.application")
    With xlApp
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim objWorkBook As Object
    Dim worksheets As Object
    Dim objWorkSheet As Object = Nothing
    Dim tabName As String = ""
    Dim sheetname As String = ""
    Dim iCount As Integer = 0
    Dim iCounter As Integer = 0

    'include logic to automatically set tableName as the first worksheet if no tableName was passed in
    If tableName.Length > 0 Then
      tableName = tableName.TrimStart(CChar("["))
      tableName = tableName.TrimEnd(CChar("]"))

      'if the table name contains a period then it will always have a ending $ char,
      '   so remove it if needed
      tableName = tableName.TrimEnd(CChar("$"))
    End If

    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = xlApp.Workbooks.Open(spreadsheetPath)

    worksheets = objWorkBook.Worksheets

    If worksheets IsNot Nothing Then

      'iterate through all of the sheets in this workbook
      Dim sheetCount As Integer = worksheets.Count()
      For iCounter = 1 To sheetCount
        objWorkSheet = worksheets(iCounter)
        sheetname = objWorkSheet.Name
        If tableName.ToUpper = sheetname.ToUpper Or tableName.Length = 0 Then

          xlApp.Visible = False

          Dim startRow As Integer = 1
          Dim headerTexts As New ArrayList
          Dim filledCount As Integer = 0
          Dim iColCount As Integer
          Dim cellText As String

          'first, determine the first row on which field names start
          Do
            iColCount = CInt(objWorkSheet.UsedRange.Columns.Count())
            For iCount = 1 To iColCount

              cellText = CStr("" & objWorkSheet.UsedRange.Cells(startRow, iCount).Value)
              If cellText.Length > 0 Then
                filledCount += 1
                If headerTexts.Contains(cellText) = False Then
                  headerTexts.Add(cellText)
                End If
              End If
            Next
            If (filledCount = objWorkSheet.UsedRange.Columns.Count()) And (headerTexts.Count > 0) Then
              Exit Do
            Else
              headerTexts.Clear()
              startRow += 1
              filledCount = 0
            End If
          Loop Until startRow > objWorkSheet.UsedRange.Rows.Count()
          If startRow > objWorkSheet.UsedRange.Rows.Count() Then
            Exit For
          End If

          'resize the flds array based upon the actual data in the worksheet
          ReDim flds(objWorkSheet.UsedRange.Columns.Count() - 1, 5)       '( sheet name, field name, field type, field length, format string, multi-delimiter string)

          Dim cntCols As Integer = CInt(objWorkSheet.UsedRange.Columns.Count())
          For iCount = 1 To cntCols

            flds(iCount - 1, 0) = sheetname

            'read the field name from the header row
            'for the purposes of converting a spreadsheet to an appData table, not all fields will ever use all 6 items in the array
            Dim fldName As String = CStr("" & objWorkSheet.UsedRange.Cells(startRow, iCount).Value)
            flds(iCount - 1, 1) = fldName

            Dim fldType As String = mData.FLDTYPE_VARCHAR
            Dim fldFormat As String = ""
            Dim fldLen As Integer = 0

            ' Types are inferred from the name only. KeyID and Editor are text of 50, the three
            ' flags are text of 10, and EditDate is numeric. A name containing "_date" or "date_"
            ' in any case is a date with format "d", and all else is text with length 0. So
            ' "start_date" is a date, but "StartDate" is text.
            Select Case fldName

              Case "KeyID", "Editor"
                fldLen = 50

              Case "IsDeleted", "IsActive", "IsEdited"
                fldLen = 10

              Case "EditDate"
                fldType = mData.FLDTYPE_NUMERIC

              Case Else
                If fldName.ToLower.Contains("_date") Or fldName.ToLower.Contains("date_") Then
                  fldType = mData.FLDTYPE_DATE
                  fldLen = 0
                  fldFormat = "d"
                End If
            End Select
            flds(iCount - 1, 2) = fldType
            flds(iCount - 1, 3) = fldLen
            flds(iCount - 1, 4) = fldFormat
            flds(iCount - 1, 5) = ""

          Next

          ' Only the first matching sheet is described.
          Exit For

        End If
      Next iCounter

    End If

    If objWorkSheet IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkSheet)
      GC.Collect()
    End If

    objWorkBook.Close(SaveChanges:=False)
    If Not worksheets Is Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheets)
      GC.Collect()
    End If
    If Not objWorkBook Is Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
      GC.Collect()
    End If

    'release the Excel objects
    If Not xlApp Is Nothing Then
      With xlApp
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        .Quit()
        Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        GC.Collect()
      End With
    End If
    xlApp = Nothing

    Return flds
  End Function

  ''' <summary>
  ''' Returns the used column count of the named sheet, or of the first sheet when no name is given.
  ''' Returns 0 when Excel is unavailable.
  ''' </summary>
  Friend Shared Function SpreadsheetColumnCount(spreadsheetPath As String, Optional tableName As String = "") As Integer
    On Error Resume Next
    Dim colCnt As Integer = 0

    If InitializeExcelTalker(False) = False Then
      Return colCnt
    End If

    Dim xlApp As Object = Nothing
    xlApp = CreateObject("excel.application")
    With xlApp
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim objWorkBook As Object
    Dim objWorksheet As Object = Nothing

    'include logic to automatically use the first worksheet if no tableName was passed in
    If tableName.Length > 0 Then
      tableName = tableName.TrimStart(CChar("["))
      tableName = tableName.TrimEnd(CChar("]"))

      'if the table name contains a period then it will always have a ending $ char, so
      '   remove it if needed
      tableName = tableName.TrimEnd(CChar("$"))
    End If

    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = xlApp.Workbooks.Open(spreadsheetPath)

    If tableName.Length > 0 Then
      objWorksheet = objWorkBook.Worksheets(tableName)
    Else
      objWorksheet = objWorkBook.Worksheets(1)
    End If

    If objWorksheet IsNot Nothing Then
      ' UsedRange starts at the first used column, so data in C1:E9 counts as 3.
      colCnt = CInt(objWorksheet.UsedRange.Columns.Count)
    End If

    If objWorksheet IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorksheet)
      GC.Collect()
    End If

    objWorkBook.Close(SaveChanges:=False)
    If objWorkBook IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
      GC.Collect()
    End If

    'release the Excel objects
    If xlApp IsNot Nothing Then
      With xlApp
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        .Quit()
        Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
        GC.Collect()
      End With
    End If
    xlApp = Nothing

    Return colCnt
  End Function

  ''' <summary>
  ''' Returns the text of rangeName from the first sheet where it resolves. Returns "" when Excel is
  ''' unavailable.
  ''' </summary>
  Friend Shared Function ReadRangeValue(spreadsheetPath As String, rangeName As String) As String
    Dim sRtn As String = ""
    On Error Resume Next

    If InitializeExcelTalker(False) = False Then
      Exit Function
    End If

    'open the specified spreadsheet
    Dim excelObject = Nothing
    excelObject = CreateObject("excel.application")
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim objWorkBook As Object = Nothing
    Dim worksheets As Object = Nothing
    Dim worksheet As Object = Nothing
    Dim rng As Object = Nothing
    Dim icounter As Integer = 0

    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = excelObject.Workbooks.Open(spreadsheetPath)

    worksheets = objWorkBook.Worksheets
    'iterate through all of the sheets in this workbook, break when we hit our named range
    Dim sheetCount As Integer = worksheets.Count()
    For icounter = 1 To sheetCount
      worksheet = worksheets(icounter)
      rng = worksheet.range(rangeName)
      If Not rng Is Nothing Then
        sRtn = rng.Value.ToString
        Exit For
      End If
    Next

    'release the workbook
    objWorkBook.Close(SaveChanges:=False)
    If Not worksheets Is Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheets)
      GC.Collect()
    End If
    If Not worksheet Is Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheet)
      GC.Collect()
    End If

    'release the Excel objects
    If Not excelObject Is Nothing Then
      With excelObject
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        .Quit()
        Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
        GC.Collect()
      End With
    End If
    excelObject = Nothing

    Return sRtn
  End Function

  ''' <summary>
  ''' Writes dtTable to a worksheet with column names in row 1 and data from row 2. Returns the
  ''' number of rows written, -1 when a save path was given but no file exists afterwards, and 0
  ''' when Excel cannot be created. With no save path, Excel is left open and visible for the user.
  ''' </summary>
  Friend Shared Function ExportDataToSpreadsheet(ByRef dtTable As DataTable, Optional saveAsSpreadsheetPath As String = "", Optional tableName As String = "", Optional cleanupColumnNames As Boolean = False, Optional formatColumns As Boolean = False, Optional replaceSpreadsheetData As Boolean = False) As Integer
    On Error Resume Next
    Dim iRowCount As Integer = 0
    Dim excelObject As Object = Nothing

    'create the Excel application
    excelObject = CreateObject("excel.application")

    'set the excel object properties to the desired options -- we do this at the start, and instead of when we create the array
    'with all of the data -- because Excel throws a fatal error when we try to set these properties AFTER data has been
    'written to the first worksheet
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    If excelObject Is Nothing Then Exit Function

    Dim bNewWorkSheet As Boolean = True
    Dim exlWorkbooks As Object
    Dim exlWorkBook As Object
    Dim exlWorksheets As Object
    Dim exlWorksheet As Object
    Dim exlRange As Object = Nothing
    Dim iCounter As Integer = 0
    Dim iInsertRow As Integer = 0
    Dim iInsertCol As Integer = 0
    Dim sColName As String = dtTable.TableName
    Dim lastColLetter As String = ""
    Dim formatArr() As String = Nothing    'when necessary it will contain the strings  (d,c,p#,n#) to use in the FormatNumber function, by column, as needed

    ' The sheet takes tableName, else the DataTable's name, else "Table1".
    If tableName.Length > 0 Then sColName = tableName
    If sColName.Length = 0 Then sColName = "Table1"

    '... next create a workbook that we can use for all spreadsheet export efforts...create variables here to use throughout entire function
    exlWorkbooks = Nothing
    exlWorkBook = Nothing
    exlWorksheets = Nothing
    exlWorksheet = Nothing

    Dim dataObject(,) As Object

    'only if we will replace the datatable values in this spreadsheet will we bother stepping through
    'the spreadsheet tables looking for the proper sheet..otherwise we will make it too easy to put
    'different tables in the same workbook
    If replaceSpreadsheetData = True Then
      If System.IO.File.Exists(saveAsSpreadsheetPath) Then

        exlWorkbooks = excelObject.Workbooks
        exlWorkBook = exlWorkbooks.Open(saveAsSpreadsheetPath)

        If exlWorkBook IsNot Nothing Then
          exlWorksheets = exlWorkBook.Worksheets

          Dim iCount As Integer = exlWorksheets.Count()

          'find a worksheet that matches the table name and clear its contents
          For iCounter = 1 To iCount
            If exlWorksheets(iCounter).Name = sColName Then
              exlWorksheet = exlWorksheets(iCounter)
              ' Only contents are cleared, so formatting on the reused sheet stays.
              exlWorksheet.UsedRange.ClearContents
              bNewWorkSheet = False
              Exit For
            End If
          Next

        End If
      End If
    End If

    'add a new worksheet only if we did NOT find one and we are not replacing the data in the dataTable
    If bNewWorkSheet = True Then
      ' A fresh workbook is used whenever no matching sheet was found, including when the file
      ' exists but lacks that sheet.
      exlWorkbooks = excelObject.Workbooks
      exlWorkBook = exlWorkbooks.Add()
      exlWorksheets = exlWorkBook.Worksheets
      exlWorksheet = exlWorksheets(1)

      'set the table name to the value passed in earlier
      exlWorksheet.Name = sColName
    End If

    gWait.ShowProgressBar("Please wait... formatting spreadsheet...")

    excelObject.Visible = False

    Dim colString As String

    For iCounter = 0 To dtTable.Columns.Count - 1
      colString = dtTable.Columns.Item(iCounter).ColumnName
      ' For example, "order_date" becomes "Order Date".
      If cleanupColumnNames = True Then
        colString = colString.Replace("_", " ")
        colString = StrConv(colString, VbStrConv.ProperCase)
      End If

      iInsertCol += 1
      exlWorksheet.cells(1, iInsertCol) = colString
      If formatColumns = True Then
        exlWorksheet.cells(1, iInsertCol).Font.Bold = True
      End If
    Next

    'this option will provide the ability to control how a data item is added to the cells
    ReDim formatArr(dtTable.Columns.Count - 1)
    For iCounter = 0 To dtTable.Columns.Count - 1
      formatArr(iCounter) = ""
      If formatColumns = True Then
        ' The column's type name decides the format: System.DateTime gives "d", System.Decimal or
        ' System.Double give "n2", and System.Int32 gives "n0". A COLFMT extended property
        ' replaces the type name, so a COLFMT of "money" gives "c2". The date test runs first and
        ' wins when several words appear.
        colString = dtTable.Columns.Item(iCounter).DataType.ToString.ToLower
        If dtTable.Columns.Item(iCounter).ExtendedProperties.Contains("COLFMT") Then
          colString = dtTable.Columns.Item(iCounter).ExtendedProperties.Item("COLFMT").ToString
        End If
        If colString.Contains("date") Then
          formatArr(iCounter) = "d"
        ElseIf colString.Contains("decimal") Or colString.Contains("float") Or colString.Contains("double") Then
          formatArr(iCounter) = "n2"
        ElseIf colString.Contains("money") Then
          formatArr(iCounter) = "c2"
        ElseIf colString.Contains("int") Then
          formatArr(iCounter) = "n0"
        End If

      End If
    Next

    gWait.ShowProgressBar("Exporting " & dtTable.Rows.Count.ToString & " records...")

    ' One 2-D array holds every value, so the sheet is filled by a single range assignment rather
    ' than cell by cell.
    ReDim dataObject(dtTable.Rows.Count - 1, dtTable.Columns.Count - 1)
    For iCount2 As Integer = 0 To dtTable.Rows.Count - 1
      ' The wait message changes on every row and counts from 0.
      gWait.ShowProgressBar("Exporting Row " & iCount2.ToString & "...")
      With dtTable.Rows(iCount2)
        For iCount3 As Integer = 0 To dtTable.Columns.Count - 1

          'First, attempt to apply some formatting to the dataObject value
          Dim dataValue As Object = .Item(iCount3)

          Select Case formatArr(iCount3)

            Case "d", "dt", "t"
              If IsDate(dataValue) Then

                Select Case formatArr(iCount3)
                  Case "d"
                    dataValue = CDate(dataValue).ToShortDateString
                  Case "dt"
                    dataValue = (CDate(dataValue).ToShortDateString & " ") & dataValue = CDate(dataValue).ToShortTimeString
                  Case Else
                    dataValue = CDate(dataValue).ToShortTimeString
                End Select
              End If

            Case "p0", "p1", "p2", "p3", "p4", "c0", "c2", "n0", "n1", "n2", "n3", "n4", "n5", "n6"
              If IsNumeric(dataValue) Then
                ' The code splits into a letter and a decimal count, so "n2" gives "n" and 2, and
                ' "p0" gives "p" and 0.
                Dim formatLetter As String = formatArr(iCount3).Substring(0, 1)
                Dim decimals As String = formatArr(iCount3).Replace(formatLetter, "").Trim
                Select Case formatLetter
                  Case "p"
                    dataValue = FormatPercent(dataValue, CInt(decimals), TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                  Case "n"
                    dataValue = FormatNumber(dataValue, CInt(decimals), TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                  Case "c"
                    dataValue = FormatCurrency(dataValue, CInt(decimals), TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                  Case Else
                    'do nothing
                End Select
              End If

            Case "nt"
              If IsNumeric(dataValue) Then
                dataValue = CLng(dataValue).ToString
              End If

            Case Else
              ' CRLF is replaced first so it becomes one space rather than two. Lone CR and LF
              ' characters follow.
              If dataValue.ToString.Contains(vbCrLf) Then
                dataValue = dataValue.replace(vbCrLf, " ")
              End If
              If dataValue.ToString.Contains(ControlChars.Cr) Then
                dataValue = dataValue.replace(ControlChars.Cr, " ")
              End If
              If dataValue.ToString.Contains(ControlChars.Lf) Then
                dataValue = dataValue.replace(ControlChars.Lf, " ")
              End If

          End Select

          'after the processing, add the dataValue to the dataObject matrix
          dataObject(iCount2, iCount3) = dataValue

        Next
      End With
    Next

    gWait.ShowProgressBar("Adding data to Worksheet...")

    ' Row 1 holds the headers, so data ends at row count + 1. For example, 10 rows and 3 columns
    ' fill "A2:C11".
    iInsertRow = dtTable.Rows.Count + 1   'the initial column title offset plus the row count
    iInsertCol = dtTable.Columns.Count
    ' ColumnLetter yields at most two letters, so the range address holds for up to 702 columns.
    lastColLetter = ColumnLetter(iInsertCol)

    exlRange = exlWorksheet.Range("A2:" & lastColLetter & iInsertRow.ToString)
    If Not exlRange Is Nothing Then
      exlRange.value = dataObject
    End If

    iRowCount = dtTable.Rows.Count

    'finally, BEFORE we exit the spreadsheet, let's clean it up a bit with good looking column widths
    exlWorksheet.Cells.WrapText = False
    exlWorksheet.Columns.AutoFit()

    If replaceSpreadsheetData = False Then
      'remove any other worksheets that may exist in this workbook
      If exlWorksheets.Count > 1 Then
        Dim iSheetCount As Integer = exlWorksheets.Count
        For iCounter = iSheetCount To 2 Step -1
          exlWorkBook.Worksheets(iCounter).Delete()
        Next iCounter
      End If
    End If

    If saveAsSpreadsheetPath.Length > 0 Then

      gWait.ShowProgressBar("Saving Worksheet...")

      'close the workbook    ' should be modified to reflect the table name changes to all table worksheets in this workbook
      If System.IO.File.Exists(saveAsSpreadsheetPath) And Not bNewWorkSheet Then
        exlWorkBook.Save()    'save just the one workbook
      Else
        ' Format 51 writes the Open XML workbook format, whatever extension the path carries.
        exlWorkBook.SaveAs(saveAsSpreadsheetPath, 51)    'xlOpenXMLWorkbook
      End If

      exlWorkbooks.Close

      'check for the spreadsheet without throwing an error
      If Not System.IO.File.Exists(saveAsSpreadsheetPath) Then
        iRowCount = -1
      End If

      exlWorksheet = Nothing
      exlWorksheets = Nothing
      exlWorkbooks = Nothing
      exlWorkBook = Nothing

    Else
      'leave Excel available for the User to save the file
      excelObject.Visible = True
      ' With UserControl set, Excel keeps running for the user after this side releases its
      ' reference.
      excelObject.UserControl = True
    End If

    If excelObject IsNot Nothing Then

      'If the User elects to save the file once it is open, then the file will automatically save and the
      'application will exit when the file is closed.  If OTHERWISE, whatever file is opened at that point
      'in time would remain open for other manipulations ....AND WE MUST CLOSE IT and set all objects to Nothing
      'here
      With excelObject
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
      End With
      Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
      GC.Collect()
      excelObject = Nothing

    End If

    gWait.ShowProgressBar("")
    Return iRowCount
  End Function

  ''' <summary>
  ''' Copies mapped DataTable columns into fixed cells of an existing workbook, then saves it over
  ''' itself. Returns False only when Excel is unavailable.
  ''' </summary>
  Friend Shared Function ExportMappedDataToSpreadsheet(ByRef dtTable As DataTable, spreadsheetToUpdate As String, worksheetList As ArrayList, fieldMapList As ArrayList, useRowOption As Boolean,
                                                       rowNumbers As ArrayList) As Boolean
    On Error Resume Next
    Dim bRtn As Boolean = False

    If InitializeExcelTalker(False) = False Then
      Exit Function
    End If

    Dim excelObject = Nothing
    excelObject = CreateObject("excel.application")
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    'mapped data fields
    Dim dtFields As New ArrayList
    Dim xlFields As New ArrayList

    Dim exlWorkBook As Object
    Dim exlWorksheets As Object
    Dim rowNum As Integer = 0
    Dim iCounter As Integer = 0
    Dim jCount As Integer = 0
    Dim i As Integer = 0
    Dim resultText As String = ""
    Dim tmpString As String = ""
    Dim rowNumStr As String = ""

    exlWorkBook = excelObject.Workbooks.Open(spreadsheetToUpdate)
    exlWorksheets = exlWorkBook.Worksheets

    'iterate through the FieldMapList and populate the two new array objects
    For iCounter = 0 To fieldMapList.Count - 1
      'just make sure that we are adding an array item for both a mapped dtField and an xlField
      tmpString = fieldMapList(iCounter).ToString
      ' Each map entry reads "column=cell", so "Amount = B7" gives column Amount and cell B7.
      ' Entries with no "=", an empty side, or a column the table lacks are dropped. This keeps
      ' dtFields and xlFields the same length and index-aligned.
      If tmpString.Contains("=") Then
        Dim dtFld As String = tmpString.Substring(0, tmpString.IndexOf("=")).Trim
        Dim xlFld As String = tmpString.Substring(tmpString.IndexOf("=") + 1).Trim
        If dtFld.Length > 0 And xlFld.Length > 0 Then
          If dtTable.Columns.Contains(dtFld) Then
            dtFields.Add(dtFld)
            xlFields.Add(xlFld)
          End If
        End If
      End If
    Next

    Dim exlWorksheet As Object
    ' Walks backwards so RemoveAt does not shift entries that are not yet checked. Sheets missing
    ' from the workbook are dropped from the caller's own list.
    For iCounter = worksheetList.Count - 1 To 0 Step -1

      'check to see if the user provided sheet exists
      exlWorksheet = Nothing
      exlWorksheet = exlWorksheets(worksheetList(iCounter).ToString)

      'and remove any worksheets from the remaining workSheetList that do not exist in the spreadsheetToUpdate
      If exlWorksheet Is Nothing Then
        worksheetList.RemoveAt(iCounter)
      End If

    Next

    Dim dtTab As DataTable = dtTable        'to evaluate and get the correct row cnt on which we will work

    ' Row mode writes every record to the first listed sheet and moves the cells down per record.
    ' Otherwise record N goes to sheet N of the list.
    If useRowOption = True Then
      Dim sheetName As String = worksheetList(0).ToString
      exlWorksheet = exlWorksheets(sheetName)
      'based on the row, add proper data to each of the worksheets
      exlWorksheet.Select()

      gWait.ShowProgressBar("Updating " & sheetName & "...")

      For iCounter = 0 To dtTab.Rows.Count - 1
        For jCount = 0 To dtFields.Count - 1
          ' Cells that cannot be edited on a protected sheet are left untouched.
          If exlWorksheet.Range(xlFields(jCount).ToString).AllowEdit Then
            exlWorksheet.Range(xlFields(jCount).ToString) = dtTab.Rows(iCounter)(dtFields(jCount).ToString).ToString
          End If
        Next
        ' After each record, every mapped address is moved to the row the next record goes in. The
        ' address is split into letters and digits, so "B7" gives "B" and "7"; only the digits are
        ' changed.
        For jCount = 0 To xlFields.Count - 1
          resultText = ""
          rowNumStr = ""
          For Each chr As Char In xlFields(jCount)
            If IsNumeric(chr) Then
              rowNumStr &= chr
            Else
              resultText &= chr
            End If
          Next
          rowNum = CInt(rowNumStr)
          ' rowNumbers entries read "start-end". When an entry ends in "-" plus the current row,
          ' the start of the following entry becomes the next row: with {"5-7", "12-14"}, B7 jumps
          ' to B12. If no entry matches, the address moves down one row, so B7 becomes B8. A match
          ' in the fourth or later entry sets -1, which stops all further writing.
          If rowNumbers.Count > 0 Then

            For i = 0 To rowNumbers.Count - 1
              If rowNumbers(i).ToString.EndsWith("-" & rowNumStr) Then
                Select Case i
                  Case 0
                    If rowNumbers.Count > 1 Then
                      tmpString = rowNumbers(i + 1)
                      If tmpString.Contains("-") Then
                        tmpString = tmpString.Substring(0, tmpString.IndexOf("-"))
                      End If
                      If IsNumeric(tmpString) Then
                        rowNum = CInt(tmpString)
                        Exit For
                      End If
                    End If
                  Case 1
                    If rowNumbers.Count > 2 Then
                      tmpString = rowNumbers(i + 1)
                      If tmpString.Contains("-") Then
                        tmpString = tmpString.Substring(0, tmpString.IndexOf("-"))
                      End If
                      If IsNumeric(tmpString) Then
                        rowNum = CInt(tmpString)
                        Exit For
                      End If
                    End If
                  Case 2
                    If rowNumbers.Count > 3 Then
                      tmpString = rowNumbers(i + 1)
                      If tmpString.Contains("-") Then
                        tmpString = tmpString.Substring(0, tmpString.IndexOf("-"))
                      End If
                      If IsNumeric(tmpString) Then
                        rowNum = CInt(tmpString)
                        Exit For
                      End If
                    End If
                  Case Else
                    'has gone passed the last entry....give up
                    rowNum = -1
                    Exit For
                End Select
              End If
            Next

            'rowNum will contain the configured row number based on our findings per the code above
            If rowNum = CInt(rowNumStr) Then
              'if rowNumStr = rowNum then increment row number by 1, otherwise, leave it where it is, it was determined at design
              rowNum += 1
            End If
          Else
            ' With no rowNumbers list, every address simply moves down one row per record.
            rowNum += 1
          End If

          If rowNum > -1 Then
            xlFields(jCount) = resultText & rowNum.ToString
          Else
            Exit For
          End If
        Next
        ' A -1 from any address also ends the record loop, so no later records are written.
        If rowNum = -1 Then
          Exit For        'force this loop to stop also
        End If
      Next

    Else
      'loop through the entire process based on the worksheet list only
      'based on the row, add proper data to each of the worksheets

      For iCounter = 0 To dtTab.Rows.Count - 1
        ' Records beyond the number of listed sheets are not written.
        If iCounter < worksheetList.Count Then

          Dim sheetName As String = worksheetList(iCounter).ToString
          exlWorksheet = exlWorksheets(sheetName)
          exlWorksheet.Select()

          gWait.ShowProgressBar("Updating " & sheetName & "...")

          For jCount = 0 To dtFields.Count - 1
            If exlWorksheet.Range(xlFields(jCount).ToString).AllowEdit Then
              exlWorksheet.Range(xlFields(jCount).ToString) = dtTab.Rows(iCounter)(dtFields(jCount).ToString).ToString
            End If
          Next
        End If
      Next
    End If

    dtTab = Nothing

    'select the first worksheet and save the workbook
    Err.Clear()
    exlWorksheet = exlWorksheets(worksheetList(0).ToString)
    exlWorksheet.Select()
    exlWorkBook.SaveAs(spreadsheetToUpdate, 51)    'xlWorkbookDefault

    exlWorkBook.Close()
    bRtn = (Err.Number = 0)

    exlWorksheet = Nothing
    exlWorksheets = Nothing
    exlWorkBook = Nothing

    If excelObject IsNot Nothing Then
      With excelObject
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
      End With
      Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
      GC.Collect()
    End If

    'dereference the array items
    dtFields.Clear()
    xlFields.Clear()

    gWait.ShowProgressBar("")
    Return bRtn
  End Function

  Friend Shared Function ConvertExcelCompatFileToWorkbook(fileToConvert As String, fileToSaveAs As String, Optional sheet1Name As String = "") As Boolean
    On Error Resume Next
    Dim bRtn As Boolean = False

    '/-- This function will convert files like XML and CSV to a workbook file, specifically
    'saving it back to the caller as an XLSX file, but supporting the rename of the first
    'worksheet, if desired
    If InitializeExcelTalker(False) = False Then
      Exit Function
    End If

    'create an Excel object
    Dim excelObject As Object = Nothing
    excelObject = CreateObject("excel.application")
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim wbk As Object = excelObject.Workbooks

    If fileToConvert.ToLower.EndsWith(".xml") Then
      ' Load option 2 imports the XML into a list, which becomes the ListObjects(1) adjusted
      ' below.
      wbk.OpenXML(Filename:=fileToConvert, LoadOption:=2)
    Else
      wbk.Open(Filename:=fileToConvert)
    End If

    If sheet1Name.Length > 0 Then
      excelObject.ActiveWorkbook.Worksheets(1).Name = sheet1Name
    End If

    excelObject.ActiveWorkbook.Worksheets(1).Cells("A1").Select()
    ' The table's filter buttons and style are removed. Files opened without a table have no
    ' ListObjects(1), and On Error Resume Next carries on past these lines.
    If excelObject.ActiveWorkbook.Worksheets(1).ListObjects(1).ShowAutoFilter Then
      excelObject.ActiveWorkbook.Worksheets(1).ListObjects(1).ShowAutoFilter = False
    End If
    excelObject.ActiveWorkbook.Worksheets(1).ListObjects(1).TableStyle = ""

    excelObject.ActiveWorkbook.SaveAs(Filename:=fileToSaveAs, FileFormat:=51, CreateBackup:=False)
    excelObject.ActiveWorkbook.Close()
    wbk.Close

    'shut down excel
    If excelObject IsNot Nothing Then
      With excelObject
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
        GC.Collect()
      End With
    End If

    ' Success is judged only by fileToSaveAs existing afterwards.
    bRtn = System.IO.File.Exists(fileToSaveAs)
    Return bRtn
  End Function

  ''' <summary>
  ''' Turns a delimited text, .xlsx or .dbf file into an .xlsx workbook at fileToSaveAs. Returns
  ''' True when that file exists afterwards.
  ''' </summary>
  Friend Shared Function ConvertFileToSpreadsheet(fileToConvert As String, fileToSaveAs As String, Optional nonStdDelimiter As String = "", Optional limitToSampleRows As Boolean = False, Optional sheetName As String = "", Optional sourceHasColumnHeaders As Boolean = True) As Boolean
    On Error Resume Next
    Dim bRtn As Boolean = False
    'a .dbf file is handed to the workbook conversion before the InitializeExcelTalker check

    Dim ext As String = System.IO.Path.GetExtension(fileToConvert).ToLower

    Dim intRow As Integer = 0
    Dim outIdx As Integer = 0

    ' A .dbf file goes straight to ConvertExcelCompatFileToWorkbook, and its result is returned.
    If ext = ".dbf" Then

      'Excel opens this type of file directly, so convert it to a workbook
      bRtn = ConvertExcelCompatFileToWorkbook(fileToConvert, fileToSaveAs, "")
      Return bRtn

    End If

    If InitializeExcelTalker(False) = False Then
      Exit Function
    End If

    'we must load from a file, so create an Excel object
    Dim excelObject As Object = Nothing
    excelObject = CreateObject("excel.application")
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim wbk As Object = excelObject.Workbooks

    'does the file to convert come from an xlsx file?   If it does, save it as a tab delimited text file first
    'since it is critical that we convert the File To Convert into a file of standard line type format
    'where fields are delimited by TAB or whatever nonStdDelimiter is passed in.
    '
    'also, the assumption is that the first line of data is reserved for either column headers or column data
    '
    If ext = ".xlsx" Then
      'save the xlsx to a TEXT format
      Dim xmlFile As String = gFiles.CreateTempDirTempFile(".txt", "", "")

      wbk.Open(Filename:=fileToConvert)

      ' An .xlsx input is first saved as tab-delimited text in a temp file. That file then takes
      ' the place of fileToConvert.
      excelObject.ActiveWorkbook.SaveAs(Filename:=xmlFile, FileFormat:=20, CreateBackup:=False)     'xlTextWindows, to save as type .txt

      excelObject.ActiveWorkbook.Close()
      excelObject.DisplayAlerts = True

      If System.IO.File.Exists(xmlFile) Then
        'lets replace the fileToConvert with the text file
        fileToConvert = xmlFile
      End If
    End If

    ' Lines are rewritten in tab-delimited form to a temporary file, so a caller's text file is not
    ' changed on disk.
    If nonStdDelimiter.Length > 0 Then
      Dim fileContents() As String = System.IO.File.ReadAllLines(fileToConvert)
      If fileContents IsNot Nothing Then
        Dim fileContentsFinal() As String = Nothing

        If sourceHasColumnHeaders = True Then
          ReDim fileContentsFinal(fileContents.GetUpperBound(0))
        Else
          ' Without headers, one extra line is made for a made-up header row. Three columns give
          ' "COL001", "COL002" and "COL003" joined by tabs, and data starts at index 1.
          ReDim fileContentsFinal(fileContents.GetUpperBound(0) + 1)

          'get the number of columns insert the Header row with dummy titles
          Dim colArray() As String = Nothing
          If fileContents(0).Contains(nonStdDelimiter) Then
            ' Split uses only the first character of nonStdDelimiter, while the Replace below uses
            ' the whole string.
            colArray = fileContents(0).Split(CChar(nonStdDelimiter))
          Else
            colArray = fileContents(0).Split(CChar(vbTab))
          End If
          Dim colCount As Integer = colArray.GetUpperBound(0)
          For intRow = 0 To colCount
            colArray(intRow) = "COL" & (intRow + 1).ToString.PadLeft(3, "0"c)
          Next
          fileContentsFinal(0) = String.Join(vbTab, colArray)
          colArray = Nothing
          outIdx = 1
        End If

        'convert all records in this file now to the TAB delimited format
        For intRow = 0 To fileContents.GetUpperBound(0)
          Dim rowText As String = fileContents(intRow).Replace(nonStdDelimiter, vbTab)
          ' Only a quote at the very start and end of a line is removed; quotes around inner
          ' fields stay.
          rowText = rowText.TrimStart(CChar(""""))
          rowText = rowText.TrimEnd(CChar(""""))
          fileContentsFinal(outIdx) = rowText.Trim
          outIdx += 1

          ' Either way a sample holds 11 lines: the header row plus 10 data lines.
          If outIdx > 10 And limitToSampleRows = True Then
            'resize the array and force the row pointers to exit...converted just 10 lines
            ReDim Preserve fileContentsFinal(10)
            Exit For
          End If
        Next

        'save the converted lines to a temporary file
        Dim delimFilePath As String = gFiles.CreateTempDirTempFile(IO.Path.GetExtension(fileToConvert), "", "")
        System.IO.File.WriteAllLines(delimFilePath, fileContentsFinal)
        fileToConvert = delimFilePath
        fileContentsFinal = Nothing
      End If
      fileContents = Nothing
    End If

      'open the converted file
      wbk.Open(Filename:=fileToConvert)

      If sheetName.Length > 0 Then
        ' "Orders$" becomes "Orders". Every "$" is removed, not only the last one.
        If sheetName.EndsWith("$") Then
          sheetName = sheetName.Replace("$", "")
        End If
        excelObject.ActiveWorkbook.Worksheets(1).Name = sheetName
      End If

      'we must save as xlsx here...why?...because as of this moment in time, we can only import pure .xlsx files from the Excel reader libraries,
      'so whatever the passed in extension is of the fileToSaveAs, we must use .xlsx always!
      excelObject.ActiveWorkbook.SaveAs(Filename:=fileToSaveAs, FileFormat:=51, CreateBackup:=False)

      excelObject.ActiveWorkbook.Close()

      wbk.Close

      'shut down excel without saving the file that was used as the import
      If excelObject IsNot Nothing Then
        With excelObject
          .DisplayAlerts = True
          .ScreenUpdating = True
          .AskToUpdateLinks = True
          Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
          GC.Collect()
        End With
      End If

    bRtn = System.IO.File.Exists(fileToSaveAs)
    Return bRtn
  End Function

  ''' <summary>
  ''' Converts a 1-based column number to its letters. Numbers above 26 take two letters: 28 gives
  ''' "AB" (27 \ 26 = 1 gives A, 27 Mod 26 = 1 gives B). 702 gives "ZZ", where the two-letter form
  ''' ends.
  ''' </summary>
  Friend Shared Function ColumnLetter(colNumber As Integer) As String
    Dim sRtn As String = ""

    Try

      If colNumber > 26 Then
        sRtn = Chr(Int((colNumber - 1) / 26) + 64) & Chr(((colNumber - 1) Mod 26) + 65)
      Else
        sRtn = Chr(colNumber + 64)
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

    Return UCase(sRtn)
  End Function

  ''' <summary>
  ''' Reads the letters base 26 with A = 1, so "AB" gives 1 * 26 + 2 = 28. An empty string gives 0.
  ''' </summary>
  Friend Shared Function ColumnNumber(colLetter As String) As Integer
    Dim iRtn As Integer = 0
    Dim len As Integer = 0
    Dim i As Integer = 0

    Try

      len = colLetter.Length
      iRtn = 0

      For i = 1 To len
        iRtn = (Asc(UCase(Mid(colLetter, i, 1))) - 64) + (iRtn * 26)
      Next

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

    Return iRtn
  End Function

  ''' <summary>
  ''' Pastes the clipboard into A1 of a new workbook and leaves Excel visible for the user. Returns
  ''' False when Excel is unavailable or a step fails, and failures are logged.
  ''' </summary>
  Friend Shared Function PasteIntoNewWorkbook() As Boolean
    On Error GoTo Error_Handler
    PasteIntoNewWorkbook = False
    Dim i As Integer = 0

    If InitializeExcelTalker(False) = False Then
      Exit Function
    End If

    Dim objectExcel As Object = Nothing
    objectExcel = CreateObject("excel.application")
    With objectExcel
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False

      'you must first turn Excel on and add a Workbook to edit...the Excel Workbook
      'does not show up until we open a workbook of our own
      Dim objFile As Object = Nothing
      Dim objSheet As Object = Nothing
      Dim tmpStr As String = ""

      'after you add a workbook, then you can paste the data into your worksheet
      objFile = .Workbooks.Add()
      If Not objFile Is Nothing Then
        'use this code to place the data into a NEW file
        objSheet = objFile.Sheets("Sheet1")
        If Not objSheet Is Nothing Then
          ' -4104 and -4142 are the Excel constants xlPasteAll and xlPasteSpecialOperationNone.
          objSheet.Range("A1").PasteSpecial(Paste:=-4104, Operation:=-4142)

          objSheet.Cells.WrapText = False
          objSheet.Columns.AutoFit()

          .Visible = True
          If objFile.Sheets.Count > 1 Then
            For i = objFile.Sheets.Count To 2 Step -1
              objFile.Sheets(i).Delete
            Next
          End If
        Else
          MessageBox.Show("Unable to create a new worksheet.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
      Else
        MessageBox.Show("Unable to create a new Excel workbook.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
      .Visible = True
      .DisplayAlerts = True
      .ScreenUpdating = True
      .AskToUpdateLinks = True
      PasteIntoNewWorkbook = True
    End With
Leave_Here:
    Exit Function

Error_Handler:
    gLogs.WriteErrorLog("PasteIntoNewWorkbook:" & vbCrLf & Err.Description & " (" & Err.Number & ")", "", False)
    PasteIntoNewWorkbook = False
    Resume Leave_Here
  End Function

  ''' <summary>
  ''' Renames the first sheet matching oldSheetName, ignoring case, and saves. Returns False when
  ''' Excel is unavailable or no sheet matches; in that case the workbook closes unsaved.
  ''' </summary>
  Friend Shared Function RenameSheetTab(spreadsheetPath As String, oldSheetName As String, newSheetName As String) As Boolean
    On Error Resume Next
    Dim bRtn As Boolean = False

    If InitializeExcelTalker(False) = False Then
      Return bRtn
    End If

    Dim excelObject = Nothing
    excelObject = CreateObject("excel.application")
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim objWorkBook As Object
    Dim worksheets As Object
    Dim worksheet As Object = Nothing
    Dim sheetname As String = ""
    Dim i As Integer = 0

    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = excelObject.Workbooks.Open(Filename:=spreadsheetPath, ReadOnly:=False)

    worksheets = objWorkBook.Worksheets
    'iterate through all of the sheets in this workbook
    Dim sheetCount As Integer = worksheets.Count()
    For i = 1 To sheetCount
      worksheet = worksheets(i)
      sheetname = worksheet.Name
      If sheetname.ToUpper = oldSheetName.ToUpper Then
        worksheet.name = newSheetName
        objWorkBook.Save()
        bRtn = True
        Exit For
      End If
    Next

    'release the objects
    objWorkBook.Close(SaveChanges:=bRtn)
    If worksheet IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheet)
      GC.Collect()
    End If

    If worksheets IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(worksheets)
      GC.Collect()
    End If

    If objWorkBook IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
      GC.Collect()
    End If

    'release the Excel objects
    If Not excelObject Is Nothing Then
      With excelObject
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        .Quit()
        Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
        GC.Collect()
      End With
    End If
    excelObject = Nothing

    Return bRtn
  End Function

  ''' <summary>
  ''' Opens the workbook, runs macroName and saves. Any error is logged and returns False.
  ''' </summary>
  Friend Shared Function RunExcelMacros(spreadsheetPath As String, macroName As String) As Boolean
    On Error GoTo Error_Handler
    RunExcelMacros = False

    If InitializeExcelTalker(False) = False Then
      Exit Function
    End If

    'OPEN EXCEL AND RUN THE MACRO
    Dim excelObject = Nothing
    excelObject = CreateObject("excel.application")
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    Dim objWorkBook As Object = Nothing

    'pass the parameter as ByRef just in case Excel changes the case of the db name after it's opened
    objWorkBook = excelObject.Workbooks.Open(spreadsheetPath)

    'run the macro using the macro name passed into this function
    excelObject.Run(macroName)
    ' Saves and later closes whichever workbook is active after the macro, which the macro itself
    ' may change.
    excelObject.ActiveWorkbook.Save()

    'release the workbook
    excelObject.ActiveWorkbook.Close()
    If objWorkBook IsNot Nothing Then
      Runtime.InteropServices.Marshal.ReleaseComObject(objWorkBook)
      GC.Collect()
    End If

    'release the Excel objects
    If Not excelObject Is Nothing Then
      With excelObject
        .DisplayAlerts = True
        .ScreenUpdating = True
        .AskToUpdateLinks = True
        Runtime.InteropServices.Marshal.ReleaseComObject(excelObject)
        GC.Collect()
      End With
    End If
    excelObject = Nothing

    RunExcelMacros = True
Leave_Here:
    Exit Function

Error_Handler:
    gLogs.WriteErrorLog("RunExcelMacros:" & vbCrLf & Err.Description & " (" & Err.Number & ")", "", False)
    RunExcelMacros = False
    Resume Leave_Here
  End Function

  ''' <summary>
  ''' Builds an unsaved, visible workbook charting table relationships. System and single tables go
  ''' in column A, and parents with their children in columns C to E. Colors are ARGB values.
  ''' Returns False only when Excel cannot be created.
  ''' </summary>
  Friend Shared Function ExportTableRelationships(ByRef sysList As List(Of String), ByRef singleList As List(Of String), ByRef parentList As List(Of String), tabName As String, appName As String, _
                                                  Optional systemClr As Integer = &HFF800080, Optional singleClr As Integer = &HFFE6E6FA, _
                                                  Optional parentClr As Integer = &HFF008B8B, Optional childClr As Integer = &HFFE0FFFF) As Boolean
    On Error Resume Next
    Dim bRtn As Boolean = False

    'To visualize: This function exports one tab worksheet called {tabName} to review how relational tables are associated within
    'the specified {appName}.
    'If there are any parent tables being used by this application then a 3rd column will exist detailing the child tables related
    'to the parent table
    'If this is a system wide report then the first column will detail all of the 'System Wide' tables
    'If Otherwise tables that are associated with the {appName}, only, then the first column will contain ALL relational tables having a
    '2nd column showing only those tables that have a relationship with the {tabName}.

    'create an Excel object
    Dim excelObject As Object = Nothing
    excelObject = CreateObject("excel.application")
    With excelObject
      .DisplayAlerts = False
      .ScreenUpdating = False
      .AskToUpdateLinks = False
      .Visible = False
    End With

    If excelObject Is Nothing Then Exit Function

    Dim wbks As Object
    Dim wbk As Object
    Dim wks As Object
    Dim rng As Object
    Dim cellAddress As String
    Dim iCount As Integer = 0
    Dim rowNo As Integer = 0
    Dim childIdx As Integer = 0

    Dim sysClr As System.Drawing.Color = System.Drawing.Color.FromArgb(systemClr)
    Dim sngClr As System.Drawing.Color = System.Drawing.Color.FromArgb(singleClr)
    Dim parClr As System.Drawing.Color = System.Drawing.Color.FromArgb(parentClr)
    Dim chilClr As System.Drawing.Color = System.Drawing.Color.FromArgb(childClr)

    'add a new workbook
    wbks = excelObject.Workbooks
    wbk = wbks.Add
    wks = wbk.Worksheets(1)
    ' Excel rejects sheet names over 31 characters or with certain symbols. A rejected name is
    ' passed over by On Error Resume Next, and the default name stays.
    wks.Name = tabName      'make sure the tab name matches what was passed into this function

    gWait.ShowProgressBar("Please wait... formatting spreadsheet...")

    excelObject.Visible = False

    gWait.ShowProgressBar("Adding data to Worksheet...")

    'add banner information to the spreadsheet
    wks.Cells.WrapText = False
    wks.Columns("A:A").ColumnWidth = 20
    wks.Columns("B:B").ColumnWidth = 6
    wks.Columns("C:C").ColumnWidth = 6
    wks.Columns("D:D").ColumnWidth = 16
    wks.Columns("E:E").ColumnWidth = 34

    wks.Range("A1") = appName
    wks.Range("A1").Font.Bold = True
    wks.Range("A1").Font.Size = 14
    wks.Range("C1") = "Last Updated"
    wks.Range("C1").Font.Italic = True
    wks.Range("C1").Font.Size = 9
    ' -4152 right-aligns and -4108 centres.
    wks.Range("C1").HorizontalAlignment = -4152
    wks.Range("D1") = DateTime.Today.ToShortDateString
    wks.Range("D1").Font.Color = Color.Red
    wks.Range("D1").HorizontalAlignment = -4108
    wks.Range("E1") = "*Related Object (Not Child)"
    wks.Range("E1").Font.Italic = True
    wks.Range("E1").Font.Size = 9
    wks.Range("E1").HorizontalAlignment = -4152

    'write the column 1, Row 3 value as "System Tables"
    wks.Range("A3") = "System Tables"
    wks.Range("A3").Font.Bold = True
    wks.Range("A3").HorizontalAlignment = -4108

    ' Lists start at row 5 and leave a blank row between entries, so three system tables land on
    ' A5, A7 and A9.
    rowNo = 5

    For iCount = 0 To sysList.Count - 1
      cellAddress = "A" & rowNo.ToString
      rng = wks.Range(cellAddress)
      If rng.AllowEdit Then
        wks.Range(cellAddress) = sysList(iCount)
        rng = wks.Range(cellAddress)
        rng.HorizontalAlignment = -4108
        rng = wks.range(cellAddress)
        rng.Interior.Color = sysClr
        rng = wks.Range(cellAddress)
        rng.Font.Color = Color.White
      End If
      rowNo += 2
    Next

    If singleList.Count > 0 Then

      ' The heading sits one row below the next free slot. With three system tables rowNo is 11, so
      ' "Single Tables" goes to A12 and the first entry to A14.
      rowNo += 1
      cellAddress = "A" & rowNo.ToString
      wks.Range(cellAddress) = "Single Tables"
      rng = wks.Range(cellAddress)
      rng.Font.Bold = True
      rng = wks.Range(cellAddress)
      rng.HorizontalAlignment = -4108
      rowNo += 2
      For iCount = 0 To singleList.Count - 1
        cellAddress = "A" & rowNo.ToString
        rng = wks.Range(cellAddress)
        If rng.AllowEdit Then
          wks.Range(cellAddress) = singleList(iCount)
          rng = wks.Range(cellAddress)
          rng.HorizontalAlignment = -4108
          rng = wks.range(cellAddress)
          rng.Interior.Color = sngClr
          rng = wks.Range(cellAddress)
          rng.Font.Color = Color.Black
        End If
        rowNo += 2
      Next

    End If

    ' Column A is fitted once both lists are written, which replaces the width of 20 set above.
    wks.Columns("A:A").AutoFit()

    'NOW ADD THE PARENT / CHILD INFO
    wks.Range("C3") = "Parent / Child Tables"
    wks.Range("C3").Font.Bold = True

    rowNo = 5
    For iCount = 0 To parentList.Count - 1
      cellAddress = "C" & rowNo.ToString
      rng = wks.Range(cellAddress)
      If rng.AllowEdit Then
        ' Entries read "Parent#child1|child2*". The parent goes in column C, its key hint in
        ' column E, then each child on its own row in column E.
        Dim parentName As String = parentList(iCount)
        Dim childList As String = parentName.Substring(parentName.IndexOf("#") + 1)
        parentName = parentName.Substring(0, parentName.IndexOf("#"))

        Dim children() As String = childList.Split(CChar("|"))
        ' Sorting lists the children alphabetically, and both passes below keep that order within
        ' each group.
        System.Array.Sort(children)

        wks.Range(cellAddress) = parentName
        rng = wks.Range(cellAddress)
        rng.Font.Color = Color.White
        cellAddress = "C" & rowNo.ToString & ":D" & rowNo.ToString
        rng = wks.range(cellAddress)
        rng.Interior.Color = parClr
        rng = wks.Range(cellAddress)
        rng.Font.Color = Color.White
        cellAddress = "E" & rowNo.ToString
        wks.Range(cellAddress) = "KeyID ---> " & parentName & "_KeyID"
        rng = wks.Range(cellAddress)
        rng.Font.Italic = True
        rng = wks.Range(cellAddress)
        rng.Font.Size = 9

        For childIdx = 0 To children.GetUpperBound(0)
          ' Plain children come first in the child color. Names ending in "*", the related objects
          ' of the E1 legend, follow in the single-table color.
          If children(childIdx).EndsWith("*") = False Then
            rowNo += 1
            cellAddress = "E" & rowNo.ToString
            wks.Range(cellAddress) = children(childIdx)
            rng = wks.range(cellAddress)
            rng.Interior.Color = chilClr
            rng = wks.Range(cellAddress)
            rng.Font.Color = Color.Black

            'add a border to this cell
            cellAddress = "D" & rowNo.ToString & ":E" & rowNo.ToString
            rng = wks.Range(cellAddress)
            rng.BorderAround(1, 2)        'thin continuous line
          End If
        Next
        For childIdx = 0 To children.GetUpperBound(0)
          If children(childIdx).EndsWith("*") = True Then
            rowNo += 1
            cellAddress = "E" & rowNo.ToString
            wks.Range(cellAddress) = children(childIdx)
            rng = wks.range(cellAddress)
            rng.Interior.Color = sngClr
            rng = wks.Range(cellAddress)
            rng.Font.Color = Color.Black
            cellAddress = "D" & rowNo.ToString & ":E" & rowNo.ToString
            rng = wks.Range(cellAddress)
            rng.BorderAround(1, 2)        'thin continuous line
          End If
        Next

        children = Nothing    'dereference the array

      End If

      ' For example, "Orders#Lines|Notes*" fills C5 and E5, puts Lines on E6 and Notes* on E7, and
      ' the next parent starts at row 9.
      rowNo += 2
    Next

    'show the finished workbook to the User
    If Not excelObject Is Nothing Then
      ' The workbook is left open and unsaved for the user to review and save.
      excelObject.Visible = True
      excelObject.DisplayAlerts = True
      excelObject.ScreenUpdating = True
      excelObject.AskToUpdateLinks = True
      bRtn = True
    End If

    gWait.ShowProgressBar("")
    bRtn = True

    Return bRtn
  End Function

#End Region

End Class
