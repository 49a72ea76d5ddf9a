' Turns grid data into bitmaps by copying what a DataGridView has painted on screen. The first
' ConvertDataTableToBitmap overload picks columns, from a check list or all of them, removes the
' rest from the table and builds parallel pipe-delimited lists of names, labels, types, formats,
' visibility, control kinds and widths, one entry per kept column in table order. The second
' overload feeds those lists and the rows to a view-only ctrlSheet, which produces the bitmap.
' CreateDGridViewBitmap and CreateBitmapFromGrid size a capture with MeasureActiveGridsize and
' copy it with BitBlt; the first saves it and puts it on the clipboard, the second returns it.
Imports System
Imports System.Runtime.InteropServices
Friend Module gPrintGrid

    ''' <summary>
    ''' BitBlt from gdi32 copies a rectangle of pixels between device contexts; both capture
    ''' routines use it to copy the grid's painted image into a Bitmap.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="BitBlt", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function BitBlt(ByVal pHdc As IntPtr, ByVal iX As Integer, ByVal iY As Integer, ByVal iWidth As Integer,
                            ByVal iHeight As Integer, ByVal pHdcSource As IntPtr, ByVal iXSource As Integer,
                            ByVal iYSource As Integer, ByVal dw As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Raster-operation code given to BitBlt so source pixels replace the destination unchanged.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020

    Private _fontName As String = "Arial"
    Private _fontSize As Integer = 9

#Region "Public methods"
    ''' <summary>
    ''' When thisTbl is Nothing, an 11-row sample table is built and returned through ByRef. The
    ''' fixed lists below describe these seven columns even when a table is passed in. Returns True
    ''' only when the bitmap was produced, and only then opens the file.
    ''' </summary>
    Friend Function CreateMyBitmapSample(ByRef thisTbl As DataTable) As Boolean
        Dim fldNames As String = "Customer_Name|City|State|Zip|Contact_Date|Contact_Count|Balance_Due"
        Dim fldLabels As String = "Customer Name|City|State|Zip|Contact Date|Count|Balance Due"
        Dim fldTypes As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|INT|NUMERIC"
        ' Each list holds one entry per column in fldNames order; the four text columns get empty
        ' formats.
        Dim fldFmts As String = "||||d|n0|c2"
        Dim fldVisible As String = "x|x|x|x|x|x|x"
        Dim fldControls As String = "txt|txt|txt|txt|txt|txt|txt"
        Dim bitmapTempFile As String = CreateTempDirTempFile(".bmp")
        ' Widths follow the same column order, e.g. 150 for Customer_Name and 120 for Balance_Due.
        Dim colWidthsList As String = "150|100|50|50|80|50|120"
        Dim fontName As String = "Arial"
        Dim fontSize As Integer = 9
        Dim showMessages As Boolean = True
        Dim returnValue As Boolean = False
        Dim j As Integer = 0
        Try
            If thisTbl Is Nothing Then
                ''   Create dummy table of sample records
                thisTbl = CreateEmptyTable(fldNames, fldTypes, "MyTable", False)
                ' j runs 0 to 10, giving 11 rows. For j = 0: "Customer #1", Zip "55000", a date
                ' two days before today, count 3 and balance 1 * 10350 = 10350; for j = 10 the Zip
                ' becomes "550010" and the balance 113850.
                For j = 0 To 10
                    Dim row As DataRow = thisTbl.NewRow
                    row("Customer_Name") = "Customer #" & (j + 1).ToString
                    row("City") = "City #" & (j + 1).ToString
                    row("State") = "MN"
                    row("Zip") = "5500" & j.ToString
                    row("Contact_Date") = DateAdd(DateInterval.Day, (j + 2) * -1, Today)
                    row("Contact_Count") = j + 3
                    row("Balance_Due") = (j + 1) * (23 * 450)
                    thisTbl.Rows.Add(row)
                Next j
            End If
            If ConvertDataTableToBitmap(thisTbl, fldNames, fldLabels, fldTypes, fldFmts, fldVisible, fldControls, bitmapTempFile, colWidthsList, fontName, fontSize, showMessages) Then
                returnValue = True
                LaunchFile(bitmapTempFile)
            End If
        Catch ex As Exception
            WriteToLog(ex)
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Copies the grid's painted area, sized by MeasureActiveGridsize, into a Bitmap, saves it as
    ''' .bmp when sFilePath is non-empty and always puts it on the clipboard. Returns True only if
    ''' every step finished.
    ''' </summary>
    Friend Function CreateDGridViewBitmap(ByRef thisGrid As DataGridView, sFilePath As String, Optional showMessages As Boolean = False) As Boolean
        Dim returnValue As Boolean = False
        Dim gridWidth As Integer = 0
        Dim gridHeight As Integer = 0
        ' Kept so the Finally can put back the row selection color after the capture.
        Dim myBColor As Color = thisGrid.RowsDefaultCellStyle.SelectionBackColor
        Dim pHdc As IntPtr '' Handle to clipped environment
        Dim pHdcSource As IntPtr '' Handle to source environment
        With thisGrid
            ' Header selection takes the header background and row selection turns white, and
            ' Refresh redraws with those colors before the copy.
            .ColumnHeadersDefaultCellStyle.SelectionBackColor = .ColumnHeadersDefaultCellStyle.BackColor
            .RowsDefaultCellStyle.SelectionBackColor = Color.White
            .Refresh()
            .Select()
        End With
        MeasureActiveGridsize(thisGrid, gridWidth, gridHeight)
        ' g draws on the grid's own window, so the copy reflects what is currently painted there.
        Dim g As Graphics = thisGrid.CreateGraphics() '' Gets the graphics object from the windows form.
        ' This constructor takes its resolution from g.
        Dim bm As New Bitmap(gridWidth, gridHeight, g)
        Dim gClip As Graphics = Graphics.FromImage(bm)
        pHdc = gClip.GetHdc()     '' Get the handle to clipped environment.
        pHdcSource = g.GetHdc()   '' Get the handle to source environment.
        Try
            ''   Calls the framework function 'BitBlt' to transfer environment bitcodes of the screen to cliped environment.
            BitBlt(pHdc, 0, 0, gridWidth, gridHeight, pHdcSource, 0, 0, SRCCOPY)
            ' A Graphics whose HDC is held can't be used and keeps the bitmap locked, so both
            ' handles are released before Save and Clipboard.SetImage.
            g.ReleaseHdc(pHdcSource) ''destroy the handle.
            gClip.ReleaseHdc(pHdc)
            If sFilePath.Length > 0 Then
                bm.Save(sFilePath, Imaging.ImageFormat.Bmp)
            End If
            Clipboard.SetImage(bm)
            returnValue = True
        Catch ex As Exception
            WriteToLog(ex, showMessages)
        Finally
            g = Nothing
            bm = Nothing
            gClip = Nothing
            pHdc = Nothing
            pHdcSource = Nothing
            ' Runs after success or failure; only the row selection color was saved, so the header
            ' selection color keeps the value set above.
            thisGrid.RowsDefaultCellStyle.SelectionBackColor = myBColor
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Both ByRef outputs start at 0 so earlier values never add in; only visible columns and rows
    ''' count, each adding its size plus divider plus 1, and height gets 2 more at the end. An
    ''' exception leaves whatever partial sums were reached.
    ''' </summary>
    Private Sub MeasureActiveGridsize(ByRef thisGrid As DataGridView, ByRef gridWidth As Integer, ByRef gridHeight As Integer)
        Dim i As Integer = 0
        Try
            gridWidth = 0
            gridHeight = 0
            With thisGrid
                ''   Get row headers width
                If .RowHeadersVisible Then gridWidth = .RowHeadersWidth

                ''   Get only columns/rows that are visible
                For i = 0 To .Columns.Count - 1
                    ' e.g. row headers hidden and two visible columns 100 and 50 wide with no
                    ' dividers give 101 + 51 = 152.
                    If .Columns(i).Visible Then
                        gridWidth += .Columns(i).Width + .Columns(i).DividerWidth + 1
                    End If
                Next i
                ''   Get column headers height
                gridHeight = .ColumnHeadersHeight

                ''   Get row height of only the visible rows
                For i = 0 To .Rows.Count - 1
                    ' e.g. a 23-high header and three visible rows of 22 with no dividers give 23
                    ' + 69, and the 2 added below makes 94.
                    If .Rows(i).Visible Then
                        gridHeight += .Rows(i).Height + .Rows(i).DividerHeight + 1
                    End If
                Next i
                gridHeight += 2
            End With
        Catch ex As Exception
            WriteToLog(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Prints a datatable to a bitmap.
    ''' </summary>
    Friend Function ConvertDataTableToBitmap(ByRef thisTbl As DataTable, Optional saveBitmapPath As String = "", Optional promptUserForFields As Boolean = True,
                                             Optional columnWidths As String = "", Optional showMessages As Boolean = True) As Boolean
        ' Columns not chosen are removed from the caller's DataTable object itself. Returns False
        ' when the table is Nothing, its schema can't be read, nothing is chosen, no columns
        ' remain or an error is logged; otherwise returns the list-based overload's result.
        Dim returnValue As Boolean = False
        Dim fldNames As String = ""
        Dim fldTypes As String = ""
        Dim fldLabels As String = ""
        Dim fldFmts As String = ""
        Dim fldVisible As String = ""
        Dim fldControls As String = ""
        Dim colArray() As String = Nothing
        Dim i As Integer = 0
        Try
            If thisTbl IsNot Nothing Then
                ' ReadSchemaFromTable fills fldNames and fldTypes ByRef; only fldNames is used,
                ' split on pipes into the choices.
                If ReadSchemaFromTable(thisTbl, fldNames, fldTypes) Then
                    Dim arr() As String = fldNames.Split("|"c)
                    Dim columnList As New ArrayList
                    For Each fld As String In arr
                        columnList.Add(fld)
                    Next
                    Dim selectedColumns As ArrayList
                    If promptUserForFields Then
                        selectedColumns = ShowCheckListBox(columnList, columnList, "Choose which fields to include", False, False)
                    Else
                        selectedColumns = New ArrayList
                        For i = 0 To thisTbl.Columns.Count - 1
                            Dim fieldName As String = thisTbl.Columns(i).ColumnName
                            selectedColumns.Add(fieldName)
                        Next i
                    End If

                    ' A Nothing or empty selection ends without drawing.
                    If selectedColumns IsNot Nothing Then
                        If selectedColumns.Count > 0 Then
                            ''   Adjust the columns in chart table by removing those not selected for print and get some formatting
                            ''     for those that are being printed
                            fldNames = ""
                            fldTypes = ""
                            ' Without given widths there is one Nothing slot per column, filled
                            ' with defaults below; given widths are matched to columns by
                            ' position, and too few entries make colArray(i) throw, so the Catch
                            ' returns False.
                            If columnWidths.Length = 0 Then
                                ReDim colArray(thisTbl.Columns.Count - 1)
                            Else
                                colArray = columnWidths.Split("|"c)
                            End If
                            ' The loop walks from the last column back, so removing a column never
                            ' shifts one not yet visited. Each entry is put in front of the lists,
                            ' so they keep table order, like the widths.
                            For i = thisTbl.Columns.Count - 1 To 0 Step -1
                                Dim cName As String = thisTbl.Columns(i).ColumnName
                                If Not selectedColumns.Contains(cName) Then
                                    ''   Delete the un-selected field (column)
                                    thisTbl.Columns.Remove(cName)
                                    colArray(i) = Nothing
                                Else
                                    fldNames = cName & "|" & fldNames
                                    ' The custom type name goes into fldTypes and also picks the
                                    ' default width.
                                    Dim fieldType As String = TranslateSystemTypeToCustom(thisTbl.Columns(i).DataType.ToString)
                                    fldTypes = fieldType & "|" & fldTypes
                                    If colArray(i) Is Nothing Then colArray(i) = ""
                                    If colArray(i).ToString.Length = 0 Then
                                        ' Defaults fill only empty slots: numeric types and dates
                                        ' get 80, VARCHAR 100 and any other type 200; e.g. one
                                        ' VARCHAR and one INT column with no widths yield
                                        ' "100|80".
                                        Select Case fieldType
                                            Case mData.FLDTYPE_INT,
                                                 mData.FLDTYPE_BIGINT,
                                                 mData.FLDTYPE_DECIMAL,
                                                 mData.FLDTYPE_NUMERIC
                                                colArray(i) = "80"
                                            Case mData.FLDTYPE_DATE
                                                colArray(i) = "80"
                                            Case mData.FLDTYPE_VARCHAR
                                                colArray(i) = "100"
                                            Case Else
                                                colArray(i) = "200"
                                        End Select
                                    End If
                                    ' The second call, with True, gives the entry for the formats
                                    ' list instead of the type list.
                                    fieldType = TranslateSystemTypeToCustom(thisTbl.Columns(i).DataType.ToString, True)
                                    fldFmts = fieldType & "|" & fldFmts
                                    ' Labels are column names with underscores shown as spaces,
                                    ' e.g. "Balance_Due" becomes "Balance Due".
                                    fldLabels = cName.Replace("_", " ") & "|" & fldLabels
                                    ' Appended rather than put in front because every entry here
                                    ' is the same.
                                    fldVisible &= "x|"
                                    fldControls &= "txt|"
                                End If
                            Next i
                            ''  Remove last pipes
                            fldNames = fldNames.Substring(0, fldNames.Length - 1)
                            fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)
                            fldLabels = fldLabels.Substring(0, fldLabels.Length - 1)
                            fldFmts = fldFmts.Substring(0, fldFmts.Length - 1)
                            fldVisible = fldVisible.Substring(0, fldVisible.Length - 1)
                            fldControls = fldControls.Substring(0, fldControls.Length - 1)
                            ' Slots still Nothing, the slots of removed columns, are left out of the
                            ' joined widths.
                            columnWidths = String.Join("|", colArray.Where(Function(w) w IsNot Nothing))
                            If promptUserForFields And columnWidths.Length = 0 Then
                                columnWidths = InputBox("Edit field column widths", "Set Column Widths", columnWidths)
                            End If
                            If thisTbl.Columns.Count > 0 Then
                                ' No font or showMessages is passed, so the overload's defaults
                                ' Arial, 9 and True apply.
                                returnValue = ConvertDataTableToBitmap(thisTbl, fldNames, fldLabels, fldTypes, fldFmts, fldVisible, fldControls, saveBitmapPath, columnWidths)
                            End If
                        End If
                    End If
                    arr = Nothing
                    columnList = Nothing
                    selectedColumns = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, showMessages)
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Prints a datatable to a bitmap, either to a clipboard or a bitmap file saved to disk.
    ''' </summary>
    Friend Function ConvertDataTableToBitmap(ByRef thisTbl As DataTable, fldNames As String, fldLabels As String, fldTypes As String, fldFmts As String, fldVisible As String, fldControls As String,
                                             Optional saveBitmapPath As String = "", Optional columnWidths As String = "", Optional fontName As String = "Arial",
                                             Optional fontSize As Integer = 9, Optional showMessages As Boolean = True) As Boolean
        ' Hosts a view-only ctrlSheet in a baseDlg, initializes it from the parallel pipe lists,
        ' loads all rows and lets the sheet write the bitmap. The result is what the sheet's
        ' CreateBitmapFromGrid returns, or False after a logged error.
        Dim returnValue As Boolean = False
        Dim dlg As New baseDlg
        Dim ctl As New ctrlSheet
        Dim i As Integer = 0
        Try
            dlg.Controls.Add(ctl)
            With ctl
                .Top = 1
                .Left = 1
                ' Sized from the dialog's starting size; anchoring on all sides then carries the
                ' control along when the dialog is resized below to the screen's working area less
                ' 20.
                .Width = dlg.Width - 16
                .Height = dlg.Height - 40
                .Font = New Font(fontName, fontSize, FontStyle.Regular)
                .Anchor = CType(-1, AnchorStyles)
                .IsViewOnlyWorksheet = True
                .Visible = True
            End With
            With dlg
                .Width = My.Computer.Screen.WorkingArea.Width - 20
                .Height = My.Computer.Screen.WorkingArea.Height - 20
                .Icon = dlgPrint.Icon
                .FormBorderStyle = FormBorderStyle.Sizable
                .ControlBox = True
            End With
            Dim myTable As String = thisTbl.TableName
            If ctl.InitializeControl("", "", myTable, mData.FLD_KEYID, "", fldNames, fldLabels,
                                     fldTypes, fldFmts, fldVisible, fldControls, "", "", 0, False) Then
                ' Same key as the UserPrefSave call below, so the display order cleared there is
                ' the one stored under this sheet's preference key.
                ctl._userPrefsKey = myTable & "-Worksheet"
                ''   Turn off field order on worksheet print
                UserPrefSave(myTable & "-Worksheet", "SheetDisplayOrder", "")
                ''   Show all rows
                ctl.ShowAllRows = True
                ctl.LoadDataTable(thisTbl, True)
                ' This is the sheet's own member taking a path and widths, not this module's
                ' CreateBitmapFromGrid, which takes a DataGridView.
                returnValue = ctl.CreateBitmapFromGrid(saveBitmapPath, columnWidths)
            End If
        Catch ex As Exception
            WriteToLog(ex, showMessages)
        End Try
        Return returnValue
    End Function

    Friend Function CreateBitmapFromGrid(ByRef thisGrid As DataGridView, Optional showMessages As Boolean = True) As Bitmap
        ' Same measuring and BitBlt copy as CreateDGridViewBitmap, but the Bitmap is returned to
        ' the caller, not saved, and selection colors are left as they are. Returns Nothing if the
        ' failure comes before the Bitmap is made; a later failure returns the Bitmap as far as it
        ' got.
        Dim gridWidth As Integer = 0
        Dim gridHeight As Integer = 0
        Dim bitmap As Bitmap = Nothing
        Try

            With thisGrid
                .Refresh()
                .Select()
            End With
            MeasureActiveGridsize(thisGrid, gridWidth, gridHeight)
            Dim g As Graphics = thisGrid.CreateGraphics()
            bitmap = New Bitmap(gridWidth, gridHeight, g)
            Dim gClip As Graphics = Graphics.FromImage(bitmap)
            Dim pHdc As IntPtr = gClip.GetHdc
            Dim pHdcSource As IntPtr = g.GetHdc
            ''   Calls the framework function 'BitBlt' to transfer environment bitcodes of the screen to cliped environment.
            BitBlt(pHdc, 0, 0, gridWidth, gridHeight, pHdcSource, 0, 0, SRCCOPY)
            ' Released before returning, since the bitmap stays locked while gClip holds its HDC.
            g.ReleaseHdc(pHdcSource) ''destroy the handle.
            gClip.ReleaseHdc(pHdc)
            g = Nothing
            gClip = Nothing
            pHdc = Nothing
            pHdcSource = Nothing
        Catch ex As Exception
            WriteToLog(ex, showMessages)
        End Try

        Return bitmap
    End Function

#End Region

End Module
