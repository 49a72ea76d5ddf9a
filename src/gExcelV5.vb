' Drives Excel through late-bound COM automation so the program can check whether Excel is usable,
' read sheet data, tab names, field definitions and single ranges, export DataTables to workbooks,
' convert delimited and other files into workbooks, and tidy up saved sheets. Most automation
' routines follow one pattern: create an application object, turn off alerts, open or add a
' workbook, work on its worksheets, close with or without saving, restore DisplayAlerts, release
' the COM reference and force a garbage collection. Many of them first call InitializeExcelTalker
' and return an empty or default result when it fails. The only state shared between calls is the
' cached availability flags behind ExcelIsEnabled. Many routines run under On Error Resume Next,
' so a failing step is skipped rather than raising an exception.
Option Compare Binary
Option Explicit On
Option Infer On
''' <summary>
''' Every member is Shared, so the class is used as a set of static helpers and is never
''' instantiated for state.
''' </summary>
Friend NotInheritable Class gExcelV5
#Region " Variable Declaractions "
  ' 
  Friend Const USE_EXCEL As Boolean = True
  Private Shared _excelVerified As Boolean = False       ' Did we verify whether the Excel program exists ?
  Private Shared _excelExists As Boolean = False         ' does the Excel application exist on this system ?
  ''' <summary>
  ''' Works out once per process whether Excel support is on. _excelActive is "" before the first
  ''' read and "0" or "1" afterwards, so InitializeExcelTalker runs only on the first read, with its
  ''' message suppressed, and later reads only compare the cached string.
  ''' </summary>
  Friend Shared ReadOnly Property ExcelIsEnabled As Boolean
    Get
      ' Use the USE_EXCEL Const value to determine if Excel is to be used.
      Dim _enabled As Boolean = USE_EXCEL
      ' Force the proc below to run at least once.  
      If _excelActive.Length = 0 Then
        ' Initialize the Excel switch as '0' (disabled).  
        _excelActive = "0"
        ' A True result from the silent check is the only path that turns the cached switch to
        ' "1".
        If InitializeExcelTalker(False) = True Then
          _excelActive = "1"
        End If
      End If
      Return _excelActive = "1"

    End Get
  End Property
  ''' <summary>
  ''' Cache read by ExcelIsEnabled: "" means not yet checked, "1" enabled and "0" disabled.
  ''' </summary>
  Private Shared _excelActive As String = ""
#End Region
  ' 
#Region "Initialization Functions()"
  ' 
  Friend Shared Function InitializeExcelTalker(Optional ByVal showErrorMsg As Boolean = True) As Boolean
    ' Checks for the presence of the Excel application on this computer. 
    ' Returns TRUE if Excel exists. 
    ' Returns FALSE if not.  
    Dim _wasAbleToInitializeExcel As Boolean = True
    ' The result starts as True and is cleared only when ExcelExists reports False or throws. The
    ' message box appears only when showErrorMsg is True; every caller inside this class passes
    ' False, so their checks are silent.
    Try
      If ExcelExists() = False Then
        _wasAbleToInitializeExcel = False
        ' 
        If showErrorMsg = True Then
          Windows.Forms.MessageBox.Show("Excel is required, but not found, on this system; creating Charts in Excel will be disabled.", "Excel Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
      End If

    Catch ex As Exception
      ' 
      _wasAbleToInitializeExcel = False
      ' An exception is treated the same as a missing Excel: it is logged and the function returns
      ' False.
      gLogs.WriteErrorLog("InitializeExcelTalker:" & vbNewLine & ex.Message, ex.ToString, True)
    End Try
    Return _wasAbleToInitializeExcel
  End Function
  ' 
  Private Shared Function ExcelExists() As Boolean
    ' Verifies whether Excel exists on this Computer. 
    ' 
    On Error Resume Next
    ' 
    _excelExists = True
    _excelVerified = True
    ' 
    If _excelVerified = False Then
      ' 
      Dim oApp As Object = Nothing
      ' 
      oApp = GetObject(, "excel.Application")
      If oApp Is Nothing Then
        oApp = CreateObject("excel.application")
      End If

      If oApp IsNot Nothing Then
        _excelExists = True
      End If
      ' 
      If oApp IsNot Nothing Then
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
        GC.Collect()
      End If
      ' 

      _excelVerified = True
    End If
    Return _excelExists
  End Function
  ' 
  Friend Shared Function GetExcelVersion() As Integer
    ' Starts a separate Excel instance only to read its Version property and turn it into a whole
    ' number. Any failure leaves the result at 0, which callers treat as no usable version.
    Dim _oApp As Object = Nothing
    Dim _vers As Integer = 0
    ' 
    Try
      _oApp = CreateObject("Excel.Application")
      _vers = CInt(_oApp.Version)
    Catch ex As Exception

    Finally
      ' The inner Try keeps a release attempt on a reference that is still Nothing from raising
      ' out of the Finally block.
      Try
        System.Runtime.InteropServices.Marshal.ReleaseComObject(_oApp)
      Catch
      End Try
      GC.Collect()
    End Try

    Return _vers
  End Function
  ''' <summary>
  ''' Chooses the file extension for new workbooks from the installed version: a version of 16 gives
  ''' ".xlsx", while 11, or 0 when the version could not be read, keeps the default ".xls".
  ''' </summary>
  Friend Shared Function GetExcelExtensionByVersion() As String
    On Error Resume Next
    Dim _pathExt As String = ".xls"
    Dim _verNum As Integer = GetExcelVersion()

    ' Guards the 0 result from GetExcelVersion so a failed lookup falls back to ".xls".
    If _verNum > 0 Then
      If _verNum >= 12 Then ' 2007 and up
        ' Use .xlsx for new versions of Excel created on this computer.
        _pathExt = ".xlsx"
      End If
    End If
    '
    GetExcelExtensionByVersion = _pathExt
  End Function
#End Region
#Region "Field Navigation And Masking"
  '  
  Friend Shared Function ValidateTableName(ByVal tableName As String) As String
    ' Normalizes a name to the bracketed sheet form with a trailing "$". "Sales" becomes
    ' "[Sales$]", and "[Sales$]" comes out unchanged because any brackets and dollar sign are
    ' stripped before they are put back, so calling it twice is harmless.
    Dim _goodTableName As String = tableName
    ' 
    Try
      _goodTableName = _goodTableName.TrimStart("["c)
      ' The closing bracket must be removed before the dollar sign, since in "[Sales$]" the "$"
      ' sits inside the bracket and TrimEnd("$") would find nothing to trim otherwise.
      _goodTableName = _goodTableName.TrimEnd("]"c)
      _goodTableName = _goodTableName.TrimEnd("$"c)
      _goodTableName = "[" & _goodTableName & "$]"
    Catch ex As Exception
      ' A Nothing name throws inside TrimStart and lands here, so the caller gets the same Nothing
      ' back instead of an exception.
      _goodTableName = tableName
    End Try
    Return _goodTableName
  End Function
  Friend Shared Function ValidateFieldName(ByVal fldName As String) As String
    ' Wraps a field name in brackets without doubling them: "Qty" and "[Qty]" both give "[Qty]".
    ' Unlike table names, a "$" is kept, so "Cost$" gives "[Cost$]". A Nothing input is returned
    ' unchanged through the Catch.
    Dim _goodFieldName As String = fldName
    ' 
    Try
      _goodFieldName = _goodFieldName.TrimStart("["c)
      _goodFieldName = _goodFieldName.TrimEnd("]"c)
      _goodFieldName = "[" & _goodFieldName & "]"
    Catch ex As Exception
      _goodFieldName = fldName
    End Try
    Return _goodFieldName
  End Function
#End Region
  ' 
#Region "Spreadsheet Create To/Export To"

  ' 
  Friend Shared Function CreateSpreadsheet(ByRef dtTable As DataTable, ByVal spreadsheetPath As String, ByVal tableName As String) As Integer ' returns -1 for an error
    ' Exports a table to a new workbook and returns the exported row count. An empty path makes
    ' the user pick a save location, and a cancelled dialog leaves the path empty so nothing is
    ' exported.
    Dim newSpreadsheetPath As String = ""
    Try
      ' Requires Excel.
      If spreadsheetPath.Length = 0 Then
        ' The extension offered in the save dialog comes from the installed Excel version, so the
        ' dialog defaults to ".xlsx" or ".xls".
        Dim _ext As String = gMSExcel.GetExcelExtensionByVersion()
        spreadsheetPath = gDialogs.ShowSaveDialog("Choose where to save this spreadsheet", _ext, "", "", True, "")
      End If

      If spreadsheetPath.Length > 0 Then
        ' Exports into a new workbook with the original column names, no number formatting and no
        ' replacement of existing sheet data. The returned row count is carried through a string
        ' only so that an empty string can mark a failure below.
        newSpreadsheetPath = CStr(ExportDataToSpreadsheet(dtTable, spreadsheetPath, tableName, False, False, False))
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
      newSpreadsheetPath = ""
    End Try
    '
    If newSpreadsheetPath.Length = 0 Then
      Return -1
    End If
    Return CInt(newSpreadsheetPath)
  End Function
  ''' <summary>
  ''' Builds a blank template workbook from a field list: an in-memory table with one example row
  ''' showing the kind of value each column expects, exported through CreateSpreadsheet so the user
  ''' picks where to save it.
  ''' </summary>
  Friend Shared Sub CreateMatchingSpreadsheet(ByRef fieldNames() As String, ByRef fieldTypes() As String, ByRef fieldLengths() As String, ByRef fieldCalcs() As String, ByVal tableName As String)
    ' 
    Dim newSpreadsheetPath As String = ""
    Dim newDtTable As DataTable = Nothing
    Dim fNames() As String = Nothing
    Dim fTypes() As String = Nothing
    Dim fLengths() As String = Nothing
    Dim i As Integer = 0
    Try
      Dim newSpreadsheet As Integer
      '
      ' Set up the correct arrays for item counts and empty / null entries.
      ' 
      If fieldCalcs IsNot Nothing Then
        ReDim fNames(0)
        ReDim fTypes(0)
        ReDim fLengths(0)
        Dim itemCntr As Integer = -1
        For i = 0 To fieldNames.GetUpperBound(0)
          If fieldCalcs(i).Length = 0 Then
            itemCntr = itemCntr + 1
            ReDim Preserve fNames(itemCntr)
            ReDim Preserve fTypes(itemCntr)
            ReDim Preserve fLengths(itemCntr)
            fNames(itemCntr) = fieldNames(i)
            fTypes(itemCntr) = fieldTypes(i)
            fLengths(itemCntr) = fieldLengths(i)
          End If
        Next i
      Else
        ' Without calculation entries every field is copied. The loop runs to the upper bound of
        ' fieldNames, so fieldTypes and fieldLengths must be at least that long.
        ReDim fNames(fieldNames.GetUpperBound(0))
        ReDim fTypes(fieldTypes.GetUpperBound(0))
        ReDim fLengths(fieldLengths.GetUpperBound(0))
        For i = 0 To fieldNames.GetUpperBound(0)
          fNames(i) = fieldNames(i)
          fTypes(i) = fieldTypes(i)
          fLengths(i) = fieldLengths(i)
        Next i
      End If

      ' Create an empty table in memory with the correct column names and datatypes.
      newDtTable = mData.CreateEmptyTable(fNames, fTypes, tableName, False)
      '
      If newDtTable IsNot Nothing Then
        ' Add placeholder datarows to the table for each column which will be used to help to determine column formatting in ExportDataToSpreadsheet routine. 
        Dim newDataRow As System.Data.DataRow = newDtTable.NewRow
        For i = 0 To fNames.GetUpperBound(0)
          ' Columns that CreateEmptyTable did not create are skipped, so a field it rejects cannot
          ' make the row assignment throw.
          If newDtTable.Columns.Contains(fNames(i)) = True Then
            Dim colName As String = fNames(i)
            Dim fldTyp As String = fTypes(i)
            Dim fldLen As String = (fLengths(i)).ToString
            ' This shows examples of the datatype of data in each column, which acts as a convenient template.  
            Select Case fldTyp
              Case mData.FLDTYPE_VARCHAR 'This will show a text string in a column (excepting KeyID).
                ' The record key column gets a fixed description instead of a length-based text
                ' sample.
                If colName = mData.FLD_KEYID Then
                  newDataRow(colName) = "Unique Record Key - 32 char. (Auto-Generated)"
                ElseIf colName.EndsWith("KeyID") Then
                  ' Need to show the table where the key is from for a valid link key to the other table. 
                  Dim tblLink As String = colName.Replace("KeyID", "")
                  tblLink = tblLink & "ID"
                  newDataRow(colName) = "Link Key for " & tblLink & " - 32 char."
                Else
                  ' Ordinary text columns show their limit, so a length of "50" gives "Text - 50
                  ' Max characters".
                  newDataRow(colName) = "Text - " & fldLen & " Max characters"
                End If
              Case mData.FLDTYPE_MEMO 'This shows a text entry with no character limit.
                newDataRow(colName) = "Text - no size limit"
              ' Each sample value matches the column's data type, so ExportDataToSpreadsheet sees
              ' a real number, integer or date in those columns.
              Case mData.FLDTYPE_NUMERIC, mData.FLDTYPE_DECIMAL 'This shows a number with two (2) decimals.
                newDataRow(colName) = 1064.95
              Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT 'This shows a whole number.
                newDataRow(colName) = 123
              Case mData.FLDTYPE_DATE 'This shows the display of the date to be converted in the Excel spreadsheet.
                newDataRow(colName) = DateTime.Today
              Case mData.FLDTYPE_IMAGE ' image data
                ' Image columns get no sample value and appear empty in the template.
                newDataRow(colName) = Nothing
              Case Else
                ' Do nothing. Try next field.
            End Select
          End If
        Next i
        ' Add the completed placeholder datarow to the table.
        newDtTable.Rows.Add(newDataRow)
      End If

      ' Create a spreadsheet from the inserted placeholder datarow and its table's meta data.
      newSpreadsheet = gMSExcel.CreateSpreadsheet(newDtTable, newSpreadsheetPath, tableName)
      '
      If newSpreadsheet > 0 Then
        Windows.Forms.MessageBox.Show("The spreadsheet has been successfully saved.", "Spreadsheet Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    Catch ex As Exception
      ' Any failure while building or exporting the template is logged and the user sees no
      ' success message.
      gLogs.WriteErrorLog("CreateMatchingSpreadsheet:" & vbNewLine & ex.Message, ex.ToString, True)
    Finally
      fNames = Nothing
      fTypes = Nothing
      fLengths = Nothing
    End Try
  End Sub
#End Region
  ' 
#Region "Excel Spreadsheet Read()"

  ' 
  Friend Shared Function ReadSpreadsheetData(ByVal spreadsheetPath As String, ByVal tblName As String, Optional ByVal showMessage As Boolean = True, Optional ByVal numRowsToReturn As Integer = 0) As DataTable
    ' Intended for large spreadsheet imports.  
    Dim dataAry(,) As Object = Nothing
    ' Reads one sheet into a DataTable. It returns Nothing when the sheet yields no rows, the
    ' conversion fails, or an exception is raised.
    Dim dtTable As DataTable = Nothing
    Try
      ' Requires Excel.
      '
      ' 
      If spreadsheetPath.ToUpper.StartsWith("PROVIDER=") = True Then
        ' Convert the connection string to just the filename.
        spreadsheetPath = mData.DatabaseNameFromConnStr(spreadsheetPath)
      End If

      ' An empty search text selects the raw-value mode of ReadSpreadsheet, which fills dataAry
      ' with the used range of the chosen sheet and returns the data row count excluding the
      ' header row.
      Dim totalRecs As Integer = ReadSpreadsheet(dataAry, spreadsheetPath, tblName, "", numRowsToReturn)
      ' 
      If totalRecs > 0 Then
        ' Conversion happens only when at least one data row was read; a sheet with just a header
        ' row leaves the result as Nothing.
        dtTable = mData.ConvertDataArrayToTable(dataAry, tblName, showMessage)
      End If

    Catch ex As Exception
      gLogs.WriteErrorLog("ReadSpreadsheetData:" & vbNewLine & ex.Message, ex.ToString, showMessage)
      dtTable = Nothing
    Finally
      dataAry = Nothing
      dataAry = Nothing
    End Try

    Return dtTable
  End Function
  ''' <summary>
  ''' Has two modes. With no search text, dataAry receives the used range of the named or first
  ''' sheet and the data row count is returned. With search text, every sheet is scanned and dataAry
  ''' becomes a one-cell array holding a text summary of matching values, and the return value is 1.
  ''' </summary>
  Friend Shared Function ReadSpreadsheet(ByRef dataAry(,) As Object, ByVal spreadsheetPath As String, Optional ByVal tableName As String = "", Optional ByVal textToFind As String = "", Optional ByVal numRowsToReturn As Integer = 0) As Integer ' Returns the number of rows which contained the search text.
    On Error Resume Next
    Dim maxRows As Integer = 0
    Dim resultRows As String = ""
    Dim foundIt As Boolean = False
    Dim tblList As New List(Of String)
    '
    Dim oApp As Object = Nothing
    ' Each call starts its own hidden Excel instance with alerts and screen updates off, and quits
    ' it at the end.
    oApp = CreateObject("excel.application")
    ' 
    If oApp Is Nothing Then
      Return 0
    End If
    oApp.DisplayAlerts = False
    oApp.ScreenUpdating = False
    oApp.Application.Visible = False


    Dim oWb As Object
    Dim oSheet As Object
    Dim x As Integer = 0

    ' Accepts the bracketed "[Name$]" form produced by ValidateTableName and reduces it to the
    ' plain tab name.
    If tableName.Length > 0 Then
      tableName = tableName.TrimStart("["c)
      tableName = tableName.TrimEnd("]"c)
      tableName = tableName.TrimEnd("$"c)
    End If
    '
    oWb = oApp.Workbooks.Open(spreadsheetPath)

    ' 
    If textToFind.Length > 0 Then
      ' Check each existing Excel tab name for something that contains the table name.
      ' 
      For x = 0 To oWb.Worksheets.Count
        tblList.Add(oWb.worksheets(x).Name)
      Next

    Else
      ' No text was provided to look for in the tab names list.
      ' 
      If tableName.Length = 0 Then ' Get the 1st Tab Name.
        ' Worksheet indexes are 1-based, so index 1 is the first tab.
        tableName = oWb.Worksheets(1).Name
      End If
      tblList.Add(tableName)

    End If

    For Each t As String In tblList
      oSheet = oWb.Worksheets(t)
      If oSheet IsNot Nothing Then
        ' Unmerging changes only the open copy, since the workbook is later closed without saving.
        oSheet.UsedRange.Cells.UnMerge()
        ' 
        dataAry = oSheet.UsedRange.Value(10)
        ' 
        System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
        GC.Collect()
        foundIt = True
      End If
      ' 
      If foundIt = True Then
        If textToFind.Length = 0 Then ' This is for returning the records as they are in the spreadsheet tab.
          If dataAry IsNot Nothing Then
            ' Subtracting one leaves out the header row: a used range of a header plus three data
            ' rows has an upper bound of 4 and returns 3.
            maxRows = dataAry.GetUpperBound(0) - 1
          End If
        Else ' This is for searching for a match to a String and returning just the number of records found.
          Dim newRowCounter As Integer = 0
          Dim newColCounter As Integer = 0
          Dim newRec As String = ""

          ' Each cell whose text contains the search text, compared in lower case, is appended to
          ' newRec followed by a "|" separator.
          For newRowCounter = 1 To dataAry.GetUpperBound(0)
            For newColCounter = 0 To dataAry.GetUpperBound(1)
              If dataAry(newRowCounter, newColCounter) IsNot Nothing Then
                If dataAry(newRowCounter, newColCounter).ToString.ToLower.Contains(textToFind.ToLower) Then
                  newRec = newRec & dataAry(newRowCounter, newColCounter).ToString & "|"
                End If
              End If
            Next
          Next
          ' Clear the spreadsheet data.
          dataAry = Nothing
          ' Convert the collected row values to readable string values.
          newRec = newRec.Replace("||", "|").Trim
          ' Double separators are collapsed, then each separator becomes ", " and the trailing
          ' comma is dropped. Matches "Red" and "Redwood" give "Red|Redwood|", then "Red, Redwood,
          ' ", then after the trims "Red, Redwood".
          newRec = newRec.Replace("||", "|").Trim
          newRec = newRec.Replace("|", ", ").Trim
          newRec = newRec.TrimEnd(","c)
          ' 
          If newRec.Length > 0 Then
            ' Each sheet with at least one match adds a line such as "Sheet1: Red, Redwood" to the
            ' summary.
            resultRows = resultRows & t & ": " & newRec & vbNewLine
          End If
        End If
      End If
      foundIt = False
    Next
    ' 
    If textToFind.Length > 0 Then
      ' In search mode the summary replaces the cell data and the count is reported as 1, even
      ' when the summary is empty.
      ReDim dataAry(0, 0)
      dataAry(0, 0) = resultRows
      maxRows = 1
    End If
    ' Close the worksheet and spreadsheet; close the spreadsheet application process since it is a large and slow application.
    oWb.Close(SaveChanges:=False)
    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.ScreenUpdating = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      oApp = Nothing
      GC.Collect()
    End If
    ' 
    Return maxRows
  End Function
#End Region
  ' 
#Region "Spreadsheet Read / Re-Write Data Lookup()s"


  ' 
  Friend Shared Function ReadWorksheetNames(ByVal spreadsheetPath As String) As ArrayList
    ' Returns a listing of each of the Worksheet names in a Workbook. 
    On Error Resume Next
    ' Returns the distinct tab names of a workbook in tab order. The list is empty when Excel is
    ' not available or the file cannot be opened.
    Dim resultList As New ArrayList
    ' Requires Excel.
    If InitializeExcelTalker(False) = False Then
      Return resultList
    End If

    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")

    oApp.DisplayAlerts = False


    Dim oWb As Object
    Dim oSheet As Object = Nothing
    Dim oSheets As Object
    Dim shtName As String = ""
    Dim x As Integer = 0
    ' Open the workbook.
    oWb = oApp.Workbooks.Open(spreadsheetPath)
    ' Get the Tab Names.
    oSheets = oWb.Worksheets
    '
    For x = 1 To oSheets.Count
      ' Worksheets are indexed from 1 to Count. A name is added only if it is not already in the
      ' list.
      oSheet = oSheets(x)
      shtName = oSheet.Name
      ' 
      If resultList.Contains(shtName) = False Then
        resultList.Add(shtName)
      End If
    Next
    oWb.Close(SaveChanges:=False)

    ' Only the reference to the last sheet visited is still held at this point, so it is the only
    ' sheet reference released here.
    If oSheet IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
      GC.Collect()
    End If
    If oSheets IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
      GC.Collect()
    End If
    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      oApp = Nothing
      GC.Collect()
    End If
    ' 
    Return resultList
  End Function
  ''' <summary>
  ''' Derives a field definition from a sheet's header row. The result has one row per used column
  ''' with six slots: sheet name, header text, field type, size, display format, and an empty
  ''' string. It returns Nothing when Excel is unavailable or when no header row is found.
  ''' </summary>
  Friend Shared Function ReadFieldNames(ByVal spreadsheetPath As String, Optional ByVal tableName As String = "") As Object(,)
    On Error Resume Next
    Dim defAry(,) As Object = Nothing
    ' Requires Excel.
    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If

    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")

    oApp.DisplayAlerts = False


    Dim oWb As Object
    Dim oSheet As Object = Nothing
    Dim oSheets As Object
    Dim sheetname As String = ""
    Dim testName As String = ""
    Dim cellVal As String = ""
    Dim fldsList As New ArrayList
    Dim bottomRow As Integer = 0
    Dim rightCol As Integer = 0
    Dim x As Integer = 0
    '
    If tableName.Length > 0 Then
      ' Drop extra characters from around the table name.  
      tableName = tableName.TrimStart("["c)
      tableName = tableName.TrimEnd("]"c)
      tableName = tableName.TrimEnd("$"c)
    End If
    ' Open the workbook.
    oWb = oApp.Workbooks.Open(spreadsheetPath)
    ' Get the Tabs.
    oSheets = oWb.Worksheets
    ' 
    For x = 1 To oSheets.Count
      oSheet = oSheets(x)
      testName = oSheet.Name
      ' 
      If tableName.ToUpper = testName.ToUpper Or tableName.Length = 0 Then
        ' We found the worksheet for the table that is being checked.
        oApp.Application.Visible = False
        ' Start checking the Field Characteristics.
        Dim topRow As Integer = 1
        Dim startFieldList As New ArrayList
        Dim foundFields As Integer = 0
        ' Find the row where the data row begins.
        Do
          ' Rows and columns here are counted from the top-left of the used range, not from cell
          ' A1 of the sheet.
          For rightCol = 1 To oSheet.UsedRange.Columns.Count
            cellVal = CStr("" & oSheet.UsedRange.Cells(topRow, rightCol).Value).Trim
            If cellVal.Length > 0 Then
              foundFields = foundFields + 1
              If startFieldList.Contains(cellVal) = False Then
                startFieldList.Add(cellVal)
              End If
            End If
          Next
          If foundFields = oSheet.UsedRange.Columns.Count And startFieldList.Count > 0 Then
            Exit Do
          Else
            startFieldList.Clear()
            topRow = topRow + 1
            foundFields = 0
          End If
        Loop Until topRow > oSheet.UsedRange.Rows.Count
        ' No fully filled row was found, so the loop stops and defAry stays Nothing.
        If topRow > oSheet.UsedRange.Rows.Count Then
          Exit For
        End If

        ' One definition row per used column, with slots 0 to 5.
        ReDim defAry(oSheet.UsedRange.Columns.Count - 1, 5)
        ' Read each of the field names, one by one.
        For rightCol = 1 To oSheet.UsedRange.Columns.Count
          defAry(rightCol - 1, 0) = testName
          cellVal = CStr("" & oSheet.UsedRange.Cells(topRow, rightCol).Value).Trim
          defAry(rightCol - 1, 1) = cellVal
          Dim rType As String = mData.FLDTYPE_VARCHAR
          Dim colFormat As String = ""
          Dim fldSize As Integer = 0
          ' Field types are chosen by name first. KeyID and Editor become text of size 50, the
          ' three flag names become text of size 10, and EditDate becomes numeric.
          Select Case cellVal
            Case "KeyID", "Editor"
              fldSize = 50
            Case "IsDeleted", "IsActive", "IsEdited"
              fldSize = 10
            Case "EditDate"
              rType = mData.FLDTYPE_NUMERIC
            Case Else
              ' 
              Dim cellFormat As String = oSheet.UsedRange.Cells(topRow, rightCol).NumberFormat
              ' A format of "0.00" is numeric and contains "." so it gives a numeric field with
              ' "n2". A format of "0" gives a big integer field with "n0". A non-numeric format
              ' such as "General" falls through to the date test.
              If IsNumeric(cellFormat) = True Then
                If cellFormat.Contains(".") = True Or cellFormat.Contains(",") = True Then
                  rType = mData.FLDTYPE_NUMERIC
                  fldSize = 0
                  colFormat = "n2"
                Else
                  rType = mData.FLDTYPE_BIGINT
                  fldSize = 0
                  colFormat = "n0"
                End If
              Else
                ' A header such as "Order_Date" or "date_shipped" is treated as a date with format
                ' "d". Any other header stays text with size 0.
                If cellVal.ToLower.Contains("_date") = True Or cellVal.ToLower.Contains("date_") = True Then
                  rType = mData.FLDTYPE_DATE
                  fldSize = 0
                  colFormat = "d"
                End If
              End If
          End Select
          ' 
          defAry(rightCol - 1, 2) = rType
          defAry(rightCol - 1, 3) = fldSize
          defAry(rightCol - 1, 4) = colFormat
          defAry(rightCol - 1, 5) = ""
        Next
        Exit For
      End If
    Next

    ' This releases only the last sheet reference held, which is the matched sheet when the loop
    ' exited early.
    If oSheet IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
      GC.Collect()
    End If
    ' Make sure the spreadsheet that we have opened is closed.  
    ' 
    oWb.Close(SaveChanges:=False)

    If oSheets IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
      GC.Collect()
    End If
    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If
    oApp = Nothing
    ' 
    Return defAry
  End Function
#End Region
#Region "Excel Spreadsheet Tab / column Count Lookup()s"

  ' 
  Friend Shared Function SpreadsheetColumnCount(ByVal spreadsheetPath As String, Optional ByVal tableName As String = "") As Integer
    On Error Resume Next
    ' Returns the width of the used range of the named tab, or the first tab when no name is
    ' given. It is 0 when Excel is unavailable or the sheet cannot be opened. A used range that
    ' starts at column C and ends at column E counts 3, not 5.
    Dim resultCount As Integer = 0
    ' 
    If InitializeExcelTalker(False) = False Then
      Return 0
    End If
    ' 
    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False

    Dim oWb As Object
    Dim oSheet As Object = Nothing

    ' Find out how many columns the spreadsheet has.
    If tableName.Length > 0 Then
      tableName = tableName.TrimStart("["c)
      tableName = tableName.TrimEnd("]"c)
      tableName = tableName.TrimEnd("$"c)
    End If
    '
    ' Open the workbook.
    oWb = oApp.Workbooks.Open(spreadsheetPath)

    ' Get the selected Tab Name or the 1st Tab Name.
    If tableName.Length > 0 Then
      ' A name that matches no tab raises an error that Resume Next skips, leaving oSheet as
      ' Nothing so the count stays 0.
      oSheet = oWb.Worksheets(tableName)
    Else
      oSheet = oWb.Worksheets(1)
    End If

    If oSheet IsNot Nothing Then
      resultCount = oSheet.UsedRange.Columns.Count
    End If

    If oSheet IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
      GC.Collect()
    End If

    oWb.Close(SaveChanges:=False)

    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If

    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If
    oApp = Nothing
    ' 
    Return resultCount
  End Function
#End Region
#Region "Excel Spreadsheet Get Specific value()"

  ' 
  Friend Shared Function ReadRangeValue(ByVal spreadsheetPath As String, ByVal rangeName As String) As String
    ' Searches the tabs in order and returns the text of the first one where the range resolves. A
    ' plain address such as "B2" resolves on the first tab, so its value comes from that tab; a
    ' name defined on a later tab is found when that tab is reached. It returns Nothing when Excel
    ' is unavailable and "" when nothing was read.
    Dim cellValue As String = ""
    On Error Resume Next
    ' 
    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If

    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False

    Dim oWb As Object = Nothing
    Dim oSheets As Object = Nothing
    Dim oSheet As Object = Nothing
    Dim resultRange As Object = Nothing
    Dim x As Integer = 0
    ' 
    oWb = oApp.Workbooks.Open(spreadsheetPath)
    oSheets = oWb.Worksheets
    For x = 1 To oSheets.Count
      oSheet = oSheets(x)
      resultRange = oSheet.range(rangeName)
      ' 
      If resultRange IsNot Nothing Then
        ' A range of several cells or an empty cell does not yield a single text value here; the
        ' error is skipped and the loop continues.
        cellValue = resultRange.Value.ToString
        Exit For
      End If
    Next

    oWb.Close(SaveChanges:=False)
    If oSheets IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
      GC.Collect()
    End If
    If oSheet IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If
    oApp = Nothing
    ' 
    Return cellValue
  End Function
#End Region
  ' 
#Region "Spreadsheet Create & Save / Export() Function"

  ' 
  Friend Shared Function ExportDataToSpreadsheet(ByRef dtTable As DataTable, Optional ByVal saveAsSpreadsheetPath As String = "", Optional ByVal tableName As String = "", Optional ByVal cleanupColumnNames As Boolean = False, Optional ByVal formatColumns As Boolean = False, Optional ByVal replaceSpreadsheetData As Boolean = False) As Integer
    ' Returns the number of rows exported to the spreadsheet if successful.
    On Error Resume Next
    ' Requires Excel.
    ' 
    Dim rowCount As Integer = 0
    ' Writes a DataTable to a worksheet: row 1 holds the headers and the data starts at A2 in a
    ' single bulk assignment. Optionally headers are tidied, values formatted, and an existing
    ' workbook's sheet reused. It saves to the given path, or shows the workbook to the user when
    ' no path is given, and returns the row count, -1 when the saved file is missing, or 0 when
    ' Excel cannot be created.
    Dim oApp As Object = Nothing

    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False
    If oApp Is Nothing Then
      Return 0
    End If

    Dim newWb As Boolean = True
    ' 
    Dim dtTblName As String = dtTable.TableName
    '
    Dim cleanColumnName As String = ""
    Dim numCols As Integer = 0
    Dim numRows As Integer = 0
    Dim rowNum As Integer = 0
    Dim colNum As Integer = 0
    Dim rngeAddress As String = ""
    Dim formatSpecToApply() As String = Nothing
    ' 
    If tableName.Length > 0 Then
      dtTblName = tableName
    End If
    ' The sheet name comes from the tableName argument, then from the DataTable's own name, then
    ' from "Table1".
    If dtTblName.Length = 0 Then
      dtTblName = "Table1"
    End If

    ' 
    Dim oWbs As Object = Nothing
    Dim oWb As Object = Nothing
    Dim oSheets As Object = Nothing
    Dim oSheet As Object = Nothing
    Dim oRng As Object = Nothing
    '
    If replaceSpreadsheetData = True Then
      ' Note: This clears the worksheet with the same table name in the existing spreadsheet.
      If System.IO.File.Exists(saveAsSpreadsheetPath) Then
        oWbs = oApp.Workbooks
        oWb = oWbs.Open(saveAsSpreadsheetPath)
        If oWb IsNot Nothing Then
          oSheets = oWb.Worksheets
          For numCols = 1 To oSheets.Count
            If oSheets(numCols).Name = dtTblName Then
              oSheet = oSheets(numCols)
              oSheet.UsedRange.ClearContents()
              newWb = False
              Exit For
            End If
          Next
        End If
        '
      End If
    End If
    '
    If newWb = True Then ' workbook is empty of data - add a table name.
      oWbs = oApp.Workbooks
      oWb = oWbs.Add
      oSheets = oWb.Worksheets
      oSheet = oSheets(1)
      oSheet.Name = dtTblName
    End If
    '
    gWait.ShowProgressBar("Please wait... formatting spreadsheet...")
    oApp.Application.Visible = False
    ' Headers go into row 1. With cleanup on, "order_date" becomes "order date" and then "Order
    ' Date".
    For numCols = 0 To dtTable.Columns.Count - 1
      cleanColumnName = dtTable.Columns(numCols).ColumnName
      If cleanupColumnNames = True Then
        cleanColumnName = cleanColumnName.Replace("_", " ")
        cleanColumnName = StrConv(cleanColumnName, VbStrConv.ProperCase)
      End If
      colNum = colNum + 1
      oSheet.cells(1, colNum) = cleanColumnName
      '
      If formatColumns = True Then
        oSheet.cells(1, colNum).Font.Bold = True
      End If
    Next

    ' One format code per column is chosen from the lower-cased type name: "system.datetime"
    ' contains "date" and gives "d", "system.decimal" or "system.double" gives "n2", and
    ' "system.int32" gives "n0". A COLFMT extended property replaces the type name but goes
    ' through the same substring tests, so it is not used as a format code directly.
    ReDim formatSpecToApply(dtTable.Columns.Count - 1)
    For numCols = 0 To dtTable.Columns.Count - 1
      formatSpecToApply(numCols) = ""
      If formatColumns = True Then
        Dim columnDataType As String = dtTable.Columns(numCols).DataType.ToString.ToLower
        If dtTable.Columns(numCols).ExtendedProperties.Contains("COLFMT") Then
          columnDataType = dtTable.Columns(numCols).ExtendedProperties("COLFMT").ToString
        End If

        If columnDataType.Contains("date") Then
          formatSpecToApply(numCols) = "d"
        Else
          If columnDataType.Contains("decimal") Or columnDataType.Contains("float") Or columnDataType.Contains("double") Then
            formatSpecToApply(numCols) = "n2"
          ElseIf columnDataType.Contains("money") Then
            formatSpecToApply(numCols) = "c2"
          Else
            If columnDataType.Contains("int") Then
              formatSpecToApply(numCols) = "n0"
            End If
          End If
        End If
      End If
    Next

    gWait.ShowProgressBar("Exporting " & dtTable.Rows.Count.ToString & " records...")
    ' Every value is staged in one array so the sheet is filled by a single Range assignment
    ' rather than one COM call per cell.
    Dim newVals(dtTable.Rows.Count - 1, dtTable.Columns.Count - 1) As Object
    For rowIdx As Integer = 0 To dtTable.Rows.Count - 1
      gWait.ShowProgressBar("Exporting Row " & rowIdx.ToString & "...")
      Dim srcRow As System.Data.DataRow = dtTable.Rows(rowIdx)
      For colIdx As Integer = 0 To dtTable.Columns.Count - 1
        Dim cellValue As Object = srcRow(colIdx)
        Select Case formatSpecToApply(colIdx)
          Case "d", "dt", "t"
            If IsDate(cellValue) = True Then
              If formatSpecToApply(colIdx) = "d" Then
                cellValue = CDate(cellValue).ToShortDateString
              ElseIf formatSpecToApply(colIdx) = "dt" Then
                cellValue = CDate(cellValue).ToShortDateString & " " & cellValue = CDate(cellValue).ToShortTimeString
              Else
                cellValue = CDate(cellValue).ToShortTimeString
              End If
            End If
          ' A format code is a letter plus a decimal count: "n2" gives FormatNumber(value, 2),
          ' "c0" gives FormatCurrency(value, 0), and "p1" gives FormatPercent(value, 1). The cell
          ' then receives formatted text rather than a number. Non-numeric values pass through
          ' unchanged.
          Case "p0", "p1", "p2", "p3", "p4", "c0", "c2", "n0", "n1", "n2", "n3", "n4", "n5", "n6"
            If IsNumeric(cellValue) = True Then
              Dim newSpec As String = formatSpecToApply(colIdx).Substring(0, 1)
              Dim newSize As String = formatSpecToApply(colIdx).Replace(newSpec, "").Trim
              Select Case newSpec
                Case "p"
                  cellValue = FormatPercent(cellValue, CInt(newSize))
                Case "n"
                  cellValue = FormatNumber(cellValue, CInt(newSize))
                Case "c"
                  cellValue = FormatCurrency(cellValue, CInt(newSize))
              End Select
            End If
          Case "nt"
            ' Convert numeric data to a whole number string.
            If IsNumeric(cellValue) = True Then
              ' CLng rounds to a whole number, so 3.6 is written as "4".
              cellValue = CLng(cellValue).ToString
            End If
          Case Else
            ' Line breaks are turned into spaces so each value stays on one line in its cell.
            If cellValue.ToString.Contains(vbCrLf) Then
              cellValue = cellValue.replace(vbCrLf, " ")
            End If
            If cellValue.ToString.Contains(Chr(13)) Then
              cellValue = cellValue.replace(Chr(13), " ")
            End If
            If cellValue.ToString.Contains(Chr(10)) Then
              cellValue = cellValue.replace(Chr(10), " ")
            End If
        End Select
        newVals(rowIdx, colIdx) = cellValue
      Next
    Next
    ' Update the spreadsheet with ALL of the Content:
    gWait.ShowProgressBar("Adding data to Worksheet...")
    ' The target block spans A2 to the last column on row count + 1. Three columns and five rows
    ' give "A2:C6", which matches the size of newVals.
    rowNum = dtTable.Rows.Count + 1
    colNum = dtTable.Columns.Count
    rngeAddress = ColumnLetter(colNum)
    oRng = oSheet.Range("A2:" & rngeAddress & rowNum.ToString)
    If oRng IsNot Nothing Then
      oRng.value = newVals
    End If
    '
    rowCount = dtTable.Rows.Count
    ' 
    oSheet.Cells.WrapText = False
    ' Wrapping is turned off before AutoFit so columns are sized to the full single-line text.
    oSheet.Columns.AutoFit()
    ' 
    If replaceSpreadsheetData = False Then
      If oSheets.Count > 1 Then
        For numCols = oSheets.Count To 2 Step -1
          oWb.Worksheets(numCols).Delete()
        Next
      End If
    End If
    '
    If saveAsSpreadsheetPath.Length > 0 Then
      gWait.ShowProgressBar("Saving Worksheet...")
      If System.IO.File.Exists(saveAsSpreadsheetPath) Then
        ' Item(1) is the first workbook open in this Excel instance. A path that already exists is
        ' saved in place; a new path is written with SaveAs.
        oWbs.Item(1).Save()
      Else
        oWbs.Item(1).SaveAs(saveAsSpreadsheetPath, 51)
      End If
      oWbs.Close()
      ' 
      If System.IO.File.Exists(saveAsSpreadsheetPath) = False Then
        rowCount = -1
      End If
      oSheet = Nothing
      oSheets = Nothing
      oWbs = Nothing
      oWb = Nothing
    Else
      ' With no save path, the workbook is left open and visible, and UserControl hands the
      ' instance to the user so it stays open after the references are released.
      oApp.Visible = True
      oApp.UserControl = True
    End If
    '
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
      oApp = Nothing
    End If
    gWait.ShowProgressBar("")
    Return rowCount
  End Function
  ''' <summary>
  ''' Converts a 1-based column number to letters. 1 gives "A" and 26 gives "Z". 27 gives
  ''' Int(26/26)=1, so "A", then 26 Mod 26=0, so "A", giving "AA". 52 gives "AZ". Only two letters
  ''' are produced, so results hold up to 702, which is "ZZ".
  ''' </summary>
  Private Shared Function ColumnLetter(ByVal ColumnNumber As Long) As String
    On Error Resume Next
    Dim _colLetter As String = ""
    If ColumnNumber > 26 Then
      _colLetter = Chr(Int((ColumnNumber - 1) / 26) + 64) & Chr(((ColumnNumber - 1) Mod 26) + 65)
    Else
      _colLetter = Chr(ColumnNumber + 64)
    End If
    Return _colLetter.ToUpper
  End Function
  ' 
  Friend Shared Function ExportMappedDataToSpreadsheet(ByRef dtTable As DataTable, ByVal spreadsheetToUpdate As String, ByVal worksheetList As ArrayList, ByVal fieldMapList As ArrayList, ByVal useRowOption As Boolean, ByVal rowNumbers As ArrayList) As Boolean
    ' Copies table values into chosen cells of an existing workbook and saves it in place. Each
    ' fieldMapList entry has the form "SourceColumn=CellAddress", for example "Amount=B5". It
    ' returns True when the save and close raise no error, and False when Excel is unavailable,
    ' since Nothing converts to False.
    On Error Resume Next
    ' Requires Excel.
    ' 
    Dim returnResult As Boolean = False

    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If
    '
    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False

    Dim fldsList As New ArrayList
    Dim destList As New ArrayList
    ' 
    Dim j As Integer = 0
    Dim x As Integer = 0
    Dim y As Integer = 0
    Dim i As Integer = 0
    '
    oApp.Application.Visible = False
    ' 
    Dim oWb As Object = oApp.Workbooks.Open(spreadsheetToUpdate)
    Dim oSheets As Object = oWb.Worksheets
    Dim oSheet As Object

    For x = 0 To fieldMapList.Count - 1
      Dim onePair As String = fieldMapList(x).ToString
      ' A pair is kept only when both sides are non-empty and the source column exists in the
      ' table, so fldsList and destList stay the same length and aligned by index.
      If onePair.Contains("=") Then
        Dim sourceSide As String = onePair.Substring(0, onePair.IndexOf("=")).Trim
        Dim destSide As String = onePair.Substring(onePair.IndexOf("=") + 1).Trim
        If sourceSide.Length > 0 And destSide.Length > 0 Then
          If dtTable.Columns.Contains(sourceSide) Then
            fldsList.Add(sourceSide)
            destList.Add(destSide)
          End If
        End If
      End If
    Next
    ' Names of tabs missing from the workbook are removed. The loop walks backwards so RemoveAt
    ' does not shift entries that have not been checked yet.
    For x = worksheetList.Count - 1 To 0 Step -1
      Dim chkSheet As Object = Nothing
      chkSheet = oSheets(worksheetList(x).ToString)
      If chkSheet Is Nothing Then
        worksheetList.RemoveAt(x)
      End If
    Next
    ' In row mode all table rows go to the first listed tab and each destination moves down after
    ' every row. Otherwise row x goes to the x-th listed tab at the same addresses.
    Dim dTbl As DataTable = dtTable
    ' 
    If useRowOption = True Then
      ' The dt table will replace empty existing spreadsheet rows which contain correct key values, otherwise
      ' a new row will be added for each such dt table datarow. 
      Dim topWks As String = worksheetList(0).ToString
      oSheet = oSheets(topWks)
      oSheet.Select()
      gWait.ShowProgressBar("Updating " & topWks & "...")
      For x = 0 To dTbl.Rows.Count - 1
        For y = 0 To fldsList.Count - 1
          ' Only cells that the sheet's protection allows to be edited are written; locked cells
          ' are silently skipped.
          If oSheet.Range(destList(y).ToString).AllowEdit Then
            oSheet.Range(destList(y).ToString) = dTbl.Rows(x)(fldsList(y).ToString).ToString
          End If
        Next
        ' Each address is split into letters and digits, so "B5" gives alphaPart "B" and numPart
        ' "5".
        For y = 0 To destList.Count - 1
          Dim alphaPart As String = ""
          Dim numPart As String = ""
          For Each ch As Char In destList(y)
            If IsNumeric(ch) Then
              numPart = numPart & ch
            Else
              alphaPart = alphaPart & ch
            End If
          Next
          j = CInt(numPart)
          ' rowNumbers entries look like "next-current". For "B5" with entries {"7-5","9-7"},
          ' entry 0 ends in "-5", so the part of entry 1 before "-" gives 9 and the address
          ' becomes "B9". Only a match in the first three entries can supply a next row; a match
          ' further down sets j to -1, which stops all writing.
          If rowNumbers.Count > 0 Then
            ' Use the next available row number that is for a blank row, not one that already has data. 
            For i = 0 To rowNumbers.Count - 1
              If rowNumbers(i).ToString.EndsWith("-" & numPart) Then
                Select Case i
                  Case 0
                    If rowNumbers.Count > 1 Then
                      Dim newNum As String = CStr(rowNumbers(i + 1))
                      If newNum.Contains("-") Then
                        newNum = newNum.Substring(0, newNum.IndexOf("-"))
                      End If
                      If IsNumeric(newNum) Then
                        j = CInt(newNum)
                        Exit For
                      End If
                    End If
                  Case 1
                    If rowNumbers.Count > 2 Then
                      Dim newNum As String = CStr(rowNumbers(i + 1))
                      If newNum.Contains("-") Then
                        newNum = newNum.Substring(0, newNum.IndexOf("-"))
                      End If
                      If IsNumeric(newNum) Then
                        j = CInt(newNum)
                        Exit For
                      End If
                    End If
                  Case 2
                    If rowNumbers.Count > 3 Then
                      Dim newNum As String = CStr(rowNumbers(i + 1))
                      If newNum.Contains("-") Then
                        newNum = newNum.Substring(0, newNum.IndexOf("-"))
                      End If
                      If IsNumeric(newNum) Then
                        j = CInt(newNum)
                        Exit For
                      End If
                    End If
                  Case Else
                    j = -1
                    Exit For
                End Select
              End If
            Next
            ' When no usable next row was found, the address simply moves down one row, so "B5"
            ' becomes "B6".
            If j = CInt(numPart) Then
              j = j + 1
            End If
          Else
            j = j + 1
          End If
          If j > -1 Then
            destList(y) = alphaPart & j.ToString
          Else
            Exit For
          End If
        Next
        ' A -1 from the row lookup ends the row loop, so later table rows are not written.
        If j = -1 Then
          Exit For
        End If
      Next

    Else
      ' Re-write the worksheet each time 
      For x = 0 To dTbl.Rows.Count - 1
        ' Table rows beyond the number of listed tabs are ignored: with three tabs and five rows,
        ' rows 0 to 2 are written.
        If x < worksheetList.Count Then
          Dim wksName As String = worksheetList(x).ToString
          oSheet = oSheets(wksName)
          oSheet.Select()
          gWait.ShowProgressBar("Updating " & wksName & "...")
          For y = 0 To fldsList.Count - 1
            If oSheet.Range(destList(y).ToString).AllowEdit Then
              oSheet.Range(destList(y).ToString) = dTbl.Rows(x)(fldsList(y).ToString).ToString
            End If
          Next
        End If
      Next

    End If
    dTbl = Nothing
    ' Errors are cleared first so the result reflects only the selection, save and close below.
    Err.Clear()

    ' The first listed tab is made active before saving, so the saved file opens on that tab.
    oSheet = oSheets(worksheetList(0).ToString)
    oSheet.Select()
    oWb.SaveAs(spreadsheetToUpdate, 51)
    oWb.Close()
    returnResult = (Err.Number = 0)
    ' 
    oSheet = Nothing
    oSheets = Nothing
    oWb = Nothing
    ' 
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If

    fldsList.Clear()
    destList.Clear()
    gWait.ShowProgressBar("")
    ' 
    Return returnResult
  End Function

  ''' <summary>
  ''' Opens a file Excel can read, optionally renames its first tab, switches off the auto-filter
  ''' and clears the style of the first table object, then saves it as a workbook. Success is judged
  ''' only by whether the target file exists afterwards. It returns False when Excel is unavailable.
  ''' </summary>
  Friend Shared Function ConvertExcelCompatFileToWorkbook(ByVal fileToConvert As String, ByVal fileToSaveAs As String, Optional ByVal sheet1Name As String = "") As Boolean
    On Error Resume Next

    Const SAVEAS_GEN_FMT As Integer = 51
    Dim fileWasCopied As Boolean = False

    ' Requires Excel.
    ' 
    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If
    '
    Dim oApp As Object = Nothing
    ' 
    oApp = CreateObject("excel.application")
    oApp.Application.Visible = False
    oApp.DisplayAlerts = False
    Dim oWbs As Object = oApp.Workbooks
    ' Files ending in ".xml" are loaded through OpenXML; anything else goes through the normal
    ' Open.
    If fileToConvert.ToLower.EndsWith(".xml") Then
      oWbs.OpenXML(Filename:=fileToConvert, LoadOption:=2)
    Else
      oWbs.Open(Filename:=fileToConvert)
    End If
    If sheet1Name.Length > 0 Then
      oApp.ActiveWorkbook.Worksheets(1).Name = sheet1Name
    End If
    oApp.ActiveWorkbook.Worksheets(1).Cells("A1").Select()
    ' If the first tab has no table object, these steps raise errors that Resume Next skips, and
    ' the save still runs.
    If oApp.ActiveWorkbook.Worksheets(1).ListObjects(1).ShowAutoFilter = True Then
      oApp.ActiveWorkbook.Worksheets(1).ListObjects(1).ShowAutoFilter = False
    End If
    oApp.ActiveWorkbook.Worksheets(1).ListObjects(1).TableStyle = ""
    oApp.ActiveWorkbook.SaveAs(Filename:=fileToSaveAs, FileFormat:=SAVEAS_GEN_FMT, CreateBackup:=False)

    oApp.ActiveWorkbook.Close()
    oWbs.Close()
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If

    fileWasCopied = System.IO.File.Exists(fileToSaveAs)

    Return fileWasCopied

  End Function

  ''' <summary>
  ''' Turns a delimited text file into a workbook. ".dbf" files are passed to
  ''' ConvertExcelCompatFileToWorkbook. ".xlsx" files are first saved as a temporary text file. A
  ''' custom delimiter is rewritten to tabs in another temporary file, with generated headers when
  ''' the source has none. The result is True only when the target file exists afterwards.
  ''' </summary>
  Friend Shared Function ConvertFileToSpreadsheet(ByVal fileToConvert As String, ByVal fileToSaveAs As String, Optional ByVal nonStdDelimiter As String = "", Optional ByVal limitToSampleRows As Boolean = False, Optional ByVal sheetName As String = "", Optional ByVal sourceHasColumnHeaders As Boolean = True) As Boolean
    ' NOTE 1: fileToConvert should be the path and name of the CSV, TAB, etc. to be imported into a spreadsheet.
    '   nonStdDelimiter is a single character string in case a file single-char delimiter other than a comma or tab 
    '   is to be used for splitting incoming columns in each line of the source file.
    ' NOTE 2: fileToSaveAs should be the fully qualified path and name of the Workbook (spreadsheet).  
    ' NOTE 3: Requires Excel.
    On Error Resume Next
    Const SAVEAS_GEN_FMT As Integer = 51
    Dim resultBool As Boolean = False


    Dim fileExtn As String = IO.Path.GetExtension(fileToConvert).ToLower
    Dim colCount As Integer = 0
    Dim x As Integer = 0
    Dim outIdx As Integer = 0
    If fileExtn = ".dbf" Then
      resultBool = ConvertExcelCompatFileToWorkbook(fileToConvert, fileToSaveAs, "")
    Else
      ' Requires Excel.
      '
      ' 
      If InitializeExcelTalker(False) = False Then
        Return Nothing
      End If


      Dim oApp As Object = Nothing
      '
      oApp = CreateObject("excel.application")
      oApp.DisplayAlerts = False
      oApp.Visible = False
      '
      Dim oWbs As Object = oApp.Workbooks
      '
      If fileExtn = ".xlsx" Then
        ' If the file needs to be converted from XLSX to a text file, save the file to the temporary directory.
        Dim newAsciiFilePath As String = gFiles.CreateTempDirTempFile(".txt", "", "")
        oWbs.Open(Filename:=fileToConvert)
        oApp.DisplayAlerts = False
        ' The temporary text copy replaces the source only if it was actually written, so a failed
        ' conversion leaves fileToConvert unchanged.
        oApp.ActiveWorkbook.SaveAs(Filename:=newAsciiFilePath, FileFormat:=20, CreateBackup:=False)  ' 20 = xlTextWindows
        oApp.ActiveWorkbook.Close()
        oApp.DisplayAlerts = True
        If System.IO.File.Exists(newAsciiFilePath) Then
          fileToConvert = newAsciiFilePath
        End If
      End If
      ' * If the file needs to be converted to a TAB file, do that now. 
      If nonStdDelimiter.Length > 0 Then
        ' The converted lines are written to a temporary file below, so the source file is not
        ' changed on disk. For .xlsx input the source read here is the temporary text copy.
        Dim linesList() As String = System.IO.File.ReadAllLines(fileToConvert)
        If linesList IsNot Nothing Then
          Dim newList() As String = Nothing
          Dim colArray() As String
          ' Without source headers, slot 0 is reserved for generated headers and source lines
          ' start at slot 1. The first line also seeds colCount.
          If sourceHasColumnHeaders = True Then
            ReDim newList(linesList.GetUpperBound(0))
          Else
            ReDim newList(linesList.GetUpperBound(0) + 1)
            linesList(0) = linesList(0).Replace(vbTab, "")
            colArray = linesList(0).Split(CChar(nonStdDelimiter))
            If colArray.Length > colCount Then
              colCount = colArray.Length
            End If
            newList(0) = ""
            colArray = Nothing
            outIdx = 1
          End If
          '
          For x = 0 To linesList.GetUpperBound(0)
            ' * This section splits each source line into fields separated by tabs.
            linesList(x) = linesList(x).Replace(vbTab, "")
            ' colCount tracks the widest line seen, which later decides how many header names are
            ' generated.
            Dim lineCols() As String = linesList(x).Split(CChar(nonStdDelimiter))
            If lineCols.Length > colCount Then
              colCount = lineCols.Length
            End If
            ' With "|" as delimiter, the line a|b|c becomes a, b and c separated by tabs. Tabs
            ' were already removed from the line so they cannot create extra columns. Quotes are
            ' then trimmed from the two ends of the line only, not from each field.
            Dim newLine As String = linesList(x).Replace(nonStdDelimiter, vbTab)
            newLine = newLine.TrimStart(""""c)
            newLine = newLine.TrimEnd(""""c)
            newList(outIdx) = newLine.Trim
            outIdx = outIdx + 1
            ' Sample mode keeps slots 0 to 10. With headers that is the first eleven source lines;
            ' without headers it is the header slot plus ten lines.
            If outIdx > 10 And limitToSampleRows = True Then
              ReDim Preserve newList(10)
              Exit For
            End If
          Next
          ' * Add generated column headers when the source has none.
          If sourceHasColumnHeaders = False Then
            ' Generated names are zero-padded, so a widest line of three fields gives COL001,
            ' COL002 and COL003.
            Dim newColHdrs() As String = Nothing
            ReDim newColHdrs(colCount - 1)
            For x = 0 To colCount
              newColHdrs(x) = "COL" & (x + 1).ToString.PadLeft(3, "0"c)
            Next
            newList(0) = String.Join(vbTab, newColHdrs)
            newColHdrs = Nothing
          End If
          ' The temporary file keeps the source's extension, so Excel opens it the same way it
          ' would open the original.
          Dim delimFilePath As String = gFiles.CreateTempDirTempFile(IO.Path.GetExtension(fileToConvert), "", "")
          System.IO.File.WriteAllLines(delimFilePath, newList)
          fileToConvert = delimFilePath
          newList = Nothing
        End If
        linesList = Nothing
      End If
        oWbs.Open(Filename:=fileToConvert)
        If sheetName.Length > 0 Then
          If sheetName.EndsWith("$") Then
            ' Replace removes every "$", not just the trailing one, so "Data$" gives "Data" and
            ' "A$B$" gives "AB".
            sheetName = sheetName.Replace("$", "")
          End If
          oApp.ActiveWorkbook.Worksheets(1).Name = sheetName
        End If
        oApp.ActiveWorkbook.SaveAs(Filename:=fileToSaveAs, FileFormat:=SAVEAS_GEN_FMT, CreateBackup:=False)
        oApp.ActiveWorkbook.Close()
        oWbs.Close()
        If oApp IsNot Nothing Then
          oApp.DisplayAlerts = True
          System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
          GC.Collect()
        End If

      resultBool = System.IO.File.Exists(fileToSaveAs)
      Return resultBool
    End If
    Return resultBool
  End Function
  ''' <summary>
  ''' Same conversion as the private ColumnLetter above, but it takes an Integer and logs errors
  ''' instead of skipping them: 27 gives "AA" and 702 gives "ZZ".
  ''' </summary>
  Friend Shared Function ColumnLetter(ByVal colNumber As Integer) As String
    Dim strColName As String = ""
    Try
      If colNumber > 26 Then
        strColName = Chr(Int((colNumber - 1) / 26) + 64) & Chr(((colNumber - 1) Mod 26) + 65)
      Else
        strColName = Chr(colNumber + 64)
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try
    Return UCase(strColName)
  End Function
  Friend Shared Function ColumnNumber(ByVal colLetter As String) As Integer
    ' Reads column letters as base 26: for "AB", A gives 1, then B gives 2 + 1*26 = 28. Lower case
    ' works through UCase. An empty string gives 0, and a Nothing argument fails on Length, is
    ' logged, and also gives 0.
    Dim iCol As Integer = 0
    Dim tot As Integer = 0
    Dim x As Integer = 0
    Try
      tot = colLetter.Length
      iCol = 0
      For x = 1 To tot
        iCol = Asc(UCase(Mid(colLetter, x, 1))) - 64 + iCol * 26
      Next
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try
    Return iCol
  End Function
  ' 
  Friend Shared Function PasteIntoNewWorkbook() As Boolean
    ' Any runtime error jumps to L1, which logs the error number and description and returns
    ' False.
    On Error GoTo L1
    ' Note: This method will remove the extra worksheets from the new workbook.  
    Dim returnResult As Boolean = False
    Dim x As Integer = 0
    ' Requires Excel.
    '
    If InitializeExcelTalker(False) = False Then
      Return returnResult
    End If
    '
    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False
    oApp.Visible = False

    Dim oWb As Object = Nothing
    Dim oSheets As Object = Nothing
    Dim sheetName As String = ""

    oWb = oApp.Workbooks.Add()
    ' 
    If oWb IsNot Nothing Then
      ' The target sheet is looked up by the name "Sheet1", the default name of the first sheet in
      ' a new workbook.
      oSheets = oWb.Sheets("Sheet1")
      If oSheets IsNot Nothing Then
        ' The clipboard contents are pasted into A1 of the new sheet. The workbook is left open
        ' and visible to the user and is not saved here.
        oSheets.Range("A1").PasteSpecial(Paste:=-4104, Operation:=-4142)
        oSheets.Cells.WrapText = False
        oSheets.Columns.AutoFit()
        ' 
        oApp.Visible = True

        If oWb.Sheets.Count > 1 Then
          ' Sheets other than the first are deleted from the last down so the remaining indexes
          ' stay valid.
          For x = oWb.Sheets.Count To 2 Step -1
            oWb.Sheets(x).Delete()
          Next
        End If
      Else
        ' 
        Windows.Forms.MessageBox.Show("Unable to create a new worksheet.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    Else
      ' 
      Windows.Forms.MessageBox.Show("Unable to create a new Excel workbook.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If
    '

    oApp.Visible = True
    oApp.DisplayAlerts = True
    returnResult = True
    ' 
L0: Return returnResult
L1:
    gLogs.WriteErrorLog("PasteIntoNewWorkbook:" & vbNewLine & Err.Description & " (" & Err.Number & ")", "", False)
    returnResult = False
    GoTo L0
  End Function
#End Region

#Region "Excel Post Spreadsheet Creation Routine()s"

  ' 
  Friend Shared Function RenameSheetTab(ByVal spreadsheetPath As String, ByVal oldSheetName As String, ByVal newSheetName As String) As Boolean
    ' Renames the first tab whose name matches oldSheetName without regard to case, and saves. It
    ' returns True only when a tab matched, and False when Excel is unavailable or nothing
    ' matched.
    On Error Resume Next
    Dim updateSaved As Boolean = False

    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If

    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")

    oApp.DisplayAlerts = False


    Dim oWb As Object
    Dim oSheet As Object = Nothing
    Dim oSheets As Object
    Dim testName As String = ""
    Dim x As Integer = 0

    oWb = oApp.Workbooks.Open(Filename:=spreadsheetPath, ReadOnly:=False)
    oSheets = oWb.Worksheets
    For x = 1 To oSheets.Count
      oSheet = oSheets(x)
      testName = oSheet.Name
      ' 
      If testName.ToUpper = oldSheetName.ToUpper Then
        oSheet.name = newSheetName
        oWb.Save()
        updateSaved = True
        Exit For
      End If
    Next
    ' The workbook is already saved when a tab matched; otherwise it is closed without saving.
    oWb.Close(SaveChanges:=updateSaved)

    If oSheet IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
      GC.Collect()
    End If
    If oSheets IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
      GC.Collect()
    End If
    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If
    oApp = Nothing
    ' 
    Return updateSaved
  End Function
  Friend Shared Function CleanupColumnHeaders(ByVal spreadsheetPath As String, Optional ByVal tableName As String = "") As Boolean
    On Error Resume Next
    ' Rewrites row 1 of the named tab, or of the first tab, through gText.CleanupTableName and
    ' makes the headers unique. The result reflects only whether the save and close raised errors,
    ' so it is True even when no tab name matched.
    Dim updateSaved As Boolean = False

    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If

    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False

    Dim oWb As Object
    Dim oSheets As Object
    Dim oSheet As Object = Nothing
    Dim testName As String = ""
    Dim finalHeaders As New List(Of String)
    Dim colNum As Integer = 0
    Dim rowNum As Integer = 0
    Dim counter As Integer = 0
    If tableName.Length > 0 Then
      tableName = tableName.TrimStart("["c)
      tableName = tableName.TrimEnd("]"c)
      tableName = tableName.TrimEnd("$"c)
    End If
    ' 
    oWb = oApp.Workbooks.Open(spreadsheetPath)

    oSheets = oWb.Worksheets
    For rowNum = 1 To oSheets.Count
      oSheet = oSheets(rowNum)
      testName = oSheet.Name
      If tableName.ToUpper = testName.ToUpper Or tableName.Length = 0 Then
        ' Make sure the table name for which the column headers are to be adjusted is open and active for this process.
        oApp.Application.Visible = False
        ' 
        For colNum = 1 To oSheet.UsedRange.Columns.Count
          ' Row 1 here is the top row of the used range, which may lie below row 1 of the sheet.
          Dim colVal As String = oSheet.UsedRange.Cells(1, colNum).Value.ToString.Trim
          colVal = gText.CleanupTableName(colVal, True)
          '
          Dim fullName As String = colVal
          counter = 0
          ' 
          Do While finalHeaders.Contains(fullName) = True
            counter = counter + 1
            fullName = colVal & "_" & counter.ToString
            If finalHeaders.Contains(fullName) = False Then
              finalHeaders.Add(fullName)
              Exit Do
            End If
          Loop
          ' 
          oSheet.UsedRange.Cells(1, colNum).Value = fullName
          ' Adds the first occurrence of a header; suffixed names were already added inside the
          ' loop.
          If finalHeaders.Contains(fullName) = False Then
            finalHeaders.Add(fullName)
          End If
        Next
        Exit For
      End If
    Next

    Err.Clear()
    oWb.Save()
    oWb.Close(SaveChanges:=False)
    updateSaved = (Err.Number = 0)

    If oSheet IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
      GC.Collect()
    End If
    If oSheets IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
      GC.Collect()
    End If
    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If
    oApp = Nothing
    ' 
    Return updateSaved
  End Function
  Friend Shared Function DeleteRowsAboveColumnHeaders(ByVal spreadsheetPath As String, ByVal firstColumnHeaderName As String, Optional ByVal tableName As String = "") As Boolean
    On Error Resume Next
    ' Removes the rows above the header row on the named tab or tabs, or on every tab when no name
    ' is given. The header row is found by matching firstColumnHeaderName against the first used
    ' column without regard to case. It returns True only when a header was found and the save
    ' raised no error.
    Dim updateSaved As Boolean = False

    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If

    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False

    Dim oWb As Object
    Dim oSheets As Object
    Dim oSheet As Object = Nothing
    Dim testName As String = ""
    Dim x As Integer = 0
    Dim y As Integer = 0
    Dim z As Integer = 0
    If tableName.Length > 0 Then
      tableName = tableName.TrimStart("["c)
      tableName = tableName.TrimEnd("]"c)
      tableName = tableName.TrimEnd("$"c)
    End If
    ' 
    oWb = oApp.Workbooks.Open(spreadsheetPath)

    oSheets = oWb.Worksheets
    For y = 1 To oSheets.Count
      oSheet = oSheets(y)
      testName = oSheet.Name
      If tableName.ToUpper = testName.ToUpper Or tableName.Length = 0 Then
        ' Make sure the table name for which the column headers are to be adjusted is open and active for this process.
        oApp.Application.Visible = False
        ' Find the row whose first column holds the first column header value.
        For x = 1 To oSheet.UsedRange.Rows.Count
          Dim columnHdrValue As String = oSheet.UsedRange.Cells(x, 1).Value.ToString.Trim
          If columnHdrValue.ToUpper = firstColumnHeaderName.ToUpper Then
            ' Found the first colum header value.  Let's delete anything ABOVE this row.
            Dim hdrRow As Integer = oSheet.UsedRange.Row + x - 1
            If hdrRow > 1 Then
              ' Rows are deleted from just above the header upwards, so each remaining target
              ' keeps its row number while the loop runs.
              For z = hdrRow - 1 To 1 Step -1
                oSheet.Rows(z).Delete()
              Next
            End If
            updateSaved = True
            ' Stops scanning this tab after the first header match, but the outer loop goes on to
            ' the next tab.
            Exit For
          End If
        Next

      End If
    Next

    Err.Clear()
    oWb.Save()
    oWb.Close(SaveChanges:=False)
    updateSaved = updateSaved And (Err.Number = 0)

    If oSheet IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheet)
      GC.Collect()
    End If
    If oSheets IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
      GC.Collect()
    End If
    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      oApp.Quit()
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If
    oApp = Nothing
    ' 
    Return updateSaved
  End Function
#End Region
#Region "Excel Execute Macro"

  ' 
  Friend Shared Function RunExcelMacros(ByVal spreadsheetPath As String, ByVal macroName As String) As Boolean
    ' Opens the workbook, runs the named macro, then saves and closes the workbook that is active
    ' afterwards. Any runtime error is logged and gives False; Excel being unavailable also gives
    ' False.
    On Error GoTo L1
    Dim macroRan As Boolean = False
    ' Requires Excel and the macro to be run needs to exist in the spreadsheet to be opened.  
    ' 
    If InitializeExcelTalker(False) = False Then
      Return Nothing
    End If
    '
    Dim oApp As Object = Nothing
    oApp = CreateObject("excel.application")
    oApp.DisplayAlerts = False
    oApp.Visible = False
    Dim oWb As Object = Nothing
    oWb = oApp.Workbooks.Open(spreadsheetPath)
    ' The macro must exist in the opened workbook or another workbook this instance has loaded;
    ' otherwise Run raises an error and control jumps to L1.
    oApp.Run(macroName)
    oApp.ActiveWorkbook.Save()
    oApp.ActiveWorkbook.Close()

    If oWb IsNot Nothing Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oWb)
      GC.Collect()
    End If
    If oApp IsNot Nothing Then
      oApp.DisplayAlerts = True
      System.Runtime.InteropServices.Marshal.ReleaseComObject(oApp)
      GC.Collect()
    End If
    oApp = Nothing
    macroRan = True

L0: Return macroRan
L1:
    gLogs.WriteErrorLog("RunExcelMacros:" & vbNewLine & Err.Description & " (" & Err.Number & ")", "", False)
    macroRan = False
    GoTo L0

  End Function
#End Region

End Class
