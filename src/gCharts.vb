' Shows a data table as a chart in a single free-standing window and routes the chart control's
' print, save-bitmap and error requests back to application routines. ShowChart fills a bracketed
' title placeholder from the first data row, then configures and loads a ctrlCharts through
' LoadChartControl. It hosts that control in a new sizable form, places the form and shows it.
' Form and control are WithEvents module fields, so assigning them attaches their handlers;
' closing the form saves its placement and disposes the control. ChartSaveChartBitmap moves the
' control's bitmap file to a user-chosen path, and ChartLogError decides per action whether a
' logged error is also shown.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
''' <summary>
''' The chart window and its control live in module fields, so each ShowChart call closes the
''' previous window before it shows a new one.
''' </summary>
Friend Module gCharts

#Region "Properties and fields"
    ''' <summary>
    ''' Used both as the chart form's Name and as the control's ChartTableName.
    ''' </summary>
    Private _chartTableName As String = "System_Charts"
    Friend ChartProjectSystemKey As String = "CHTS"
    ''' <summary>
    ''' Shared by ShowChart and LoadChartControl; each call overwrites it, so it holds the prompt of
    ''' the most recent chart.
    ''' </summary>
    Private _reportPromptText As String = ""
    ''' <summary>
    ''' Print limits in inches, handed to the control as ChartPrintMaxWidth and ChartPrintMaxHeight
    ''' in LoadChartControl.
    ''' </summary>
    Private _defPrintWidthInches As Integer = 7
    Private _defPrintHeightInches As Integer = 9
    Friend BARCHART_COLORS_DEFAULT As String = "<Random Colors>"
    ''' <summary>
    ''' Pipe-delimited colour choices whose first entry equals BARCHART_COLORS_DEFAULT.
    ''' </summary>
    Friend BARCHART_COLORS As String = "<Random Colors>|Blue|Green|Red|Gold|Brown|Orange|Gray|Purple|Turquoise"
#End Region


#Region "Interfacing to chart control"
    Friend Sub ShowChart(ByRef dtTbl As DataTable, displayTextField As String, valueField As String, barColor As String, sortByGroupByFld As Boolean, chartTitle As String,
                         numDecimals As Integer, calculationType As String, excludeEmptyValues As Boolean, includeCountsOnLegend As Boolean, countsExcludeZeros As Boolean,
                         calculateByFullTotal As Boolean, sortByValueTotal As String, Optional displayFilterText As String = "", Optional currentChartType As String = "",
                         Optional includePercentsAndTotal As Boolean = True, Optional reportPrompt As String = "")
        ' Any error during set-up is logged and no new window appears; a table with no rows makes
        ' Rows(0) throw when the title holds a bracketed name, which ends here the same way.
        Try

            _reportPromptText = reportPrompt
            ' Must run before the new control is assigned: closing the old form raises
            ' FormClosing, whose handler disposes whatever _charts holds at that moment.
            CloseCharting()
            ' Assigning the WithEvents field attaches the three _Request handlers below to this
            ' new control.
            _charts = New ctrlCharts

            ''   If prompt is bolded then use the value of the filtered field as the optional chart title (e.g.)
            ''     <b>[SomeFieldName]</b>
            If chartTitle.Contains("[") And chartTitle.Contains("]") Then
                ' Only the first bracketed name is used, with its value from row 0. Example:
                ' "Sales for [Region]" with Region "North" in the first row becomes "Sales for
                ' North"; a missing column or empty value leaves the title, brackets included,
                ' unchanged.
                Dim fldVal As String = ""
                Dim fldName As String = chartTitle.Substring(chartTitle.IndexOf("[") + 1)
                fldName = fldName.Substring(0, fldName.IndexOf("]"))
                If dtTbl.Columns.Contains(fldName) Then
                    fldVal = dtTbl.Rows(0)(fldName).ToString
                End If
                If fldVal.Length > 0 Then
                    ' Date values are cut to the short date string so the title carries no time
                    ' part.
                    If IsDate(fldVal) Then
                        fldVal = CDate(fldVal).ToShortDateString
                    End If
                    chartTitle = chartTitle.Replace("[" & fldName & "]", fldVal)
                End If
            End If
            ' _charts goes ByRef, so LoadChartControl could replace it if it were Nothing; here it
            ' was just created.
            LoadChartControl(_charts, dtTbl, displayTextField, valueField, barColor, chartTitle, sortByGroupByFld, calculationType, numDecimals, _reportPromptText,
                             excludeEmptyValues, includeCountsOnLegend, countsExcludeZeros, calculateByFullTotal, sortByValueTotal, displayFilterText, currentChartType, includePercentsAndTotal)

            If _dlgChart IsNot Nothing Then _dlgChart = Nothing
            _dlgChart = New System.Windows.Forms.Form
            With _dlgChart
                .Name = _chartTableName
                .Width = 900
                .Height = 600
                .BackColor = Color.White
                .WindowState = FormWindowState.Normal
                .FormBorderStyle = FormBorderStyle.Sizable
                .Icon = baseMain.Icon
                .Text = chartTitle
                .Controls.Add(_charts)
            End With
            With _charts
                .ShowCloseButton = True
                .ShowFontDropDownList = True
                If currentChartType.Length > 0 Then .ChartType = currentChartType
                .Left = 0
                .Top = 0
                ' The control starts at 880 by 540 inside the 900 by 600 form.
                .Width = _dlgChart.Width - 20
                .Height = _dlgChart.Height - 60
                ' -1 sets every AnchorStyles flag, so the control is anchored on all four sides
                ' and resizes with the form.
                .Anchor = CType(-1, AnchorStyles)
                .Visible = True
            End With
            ''   Locate chart form by system settings - Chart table Key ID
            LocateMe(_dlgChart)
            ' Show is modeless, so ShowChart returns at once; the window stays until the user
            ' closes it or the next CloseCharting.
            _dlgChart.Show()

        Catch ex As Exception
            WriteToLog(ex)
        End Try
    End Sub

    Friend Sub LoadChartControl(ByRef myChart As ctrlCharts, ByRef dtTbl As DataTable, displayTextField As String, valueField As String, barColor As String, chartTitle As String,
                                sortByGroupFld As Boolean, calculationType As String, numDecimals As Integer, reportPromptText As String, excludeEmptyValues As Boolean,
                                includeCountsOnLegend As Boolean, countsExcludeZeros As Boolean, calculateByFullTotal As Boolean, sortByValueTotal As String,
                                Optional displayFilterText As String = "", Optional chartTypeRequested As String = "", Optional includePercentsAndTotal As Boolean = True)
        ' An empty chartTypeRequested falls back to "Bar Chart". A Nothing myChart is replaced by
        ' a new ctrlCharts that the caller then holds through ByRef, and the control's field
        ' names, temp folder and print size are set before LoadChart runs.
        Dim chartType As String = "Bar Chart"
        Try
            If chartTypeRequested.Length = 0 Then
                chartType = "Bar Chart"
            Else
                chartType = chartTypeRequested
            End If
            _reportPromptText = reportPromptText
            If myChart Is Nothing Then myChart = New ctrlCharts
            With myChart
                .ChartTableName = _chartTableName
                .ChartTitleField = "System_Settings_ID"
                .ChartSubTitleField = "SystemValue"
                .ChartImageField = "SystemImage"
                .TempDirectory = GetTempDirectory()
                .ChartPrintMaxWidth = _defPrintWidthInches
                .ChartPrintMaxHeight = _defPrintHeightInches
                .LoadChart(dtTbl, displayTextField, valueField, barColor, sortByGroupFld, numDecimals, chartTitle, calculationType, excludeEmptyValues, includeCountsOnLegend, countsExcludeZeros,
                           calculateByFullTotal, sortByValueTotal, chartType, displayFilterText, includePercentsAndTotal)
            End With
        Catch ex As Exception
            WriteToLog(ex)
        End Try
    End Sub

    Friend Sub CloseCharting()
        ' With Resume Next, a failing Close still lets the field be cleared.
        On Error Resume Next
        If _dlgChart IsNot Nothing Then
            ' Close raises FormClosing, which saves placement and disposes the control, before the
            ' field is set to Nothing.
            _dlgChart.Close()
            _dlgChart = Nothing
        End If
    End Sub


    ''' <summary>
    ''' As a WithEvents field, a new form assigned here gets the FormClosing handler and Nothing
    ''' detaches it.
    ''' </summary>
    Private WithEvents _dlgChart As System.Windows.Forms.Form = Nothing
    Private Sub _dlgChart_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles _dlgChart.FormClosing
        On Error Resume Next
        ' Stores the form's placement, the counterpart of the LocateMe call in ShowChart.
        LocateMeSave(_dlgChart)
        If _charts IsNot Nothing Then
            ' The print menu is cleared and the control taken off the form before Dispose, and the
            ' field is emptied so a later close or ShowChart finds no disposed control.
            _charts.ClearPrintMenu()
            _dlgChart.Controls.Remove(_charts)
            _charts.Dispose()
            _charts = Nothing
        End If
    End Sub
    Private WithEvents _charts As ctrlCharts = Nothing
    ''' <summary>
    ''' These handlers only forward to the Friend routines below, which can also be called directly.
    ''' </summary>
    Private Sub _chartsRequestPrintData(ByRef chartTable As DataTable, reportTitle As String, reportName As String) Handles _charts._RequestPrintData
        ChartPrintData(chartTable, reportTitle, reportName)
    End Sub
    Private Sub _chartsRequestSaveChartBitmap(ByVal filePath As String) Handles _charts._RequestSaveChartBitmap
        ChartSaveChartBitmap(filePath)
    End Sub
    Private Sub _chartsRequestLogError(ByVal sourceAction As String, ByVal errorMessage As String) Handles _charts._RequestLogError
        ChartLogError(sourceAction, errorMessage)
    End Sub
    Friend Sub ChartPrintData(ByRef chartTable As DataTable, reportTitle As String, reportName As String)
        Try
            ' A Nothing table is ignored rather than reported.
            If chartTable IsNot Nothing Then RunChartReport(chartTable, reportName, reportTitle)
        Catch ex As Exception
            WriteToLog(ex)
        End Try
    End Sub
    Friend Sub ChartSaveChartBitmap(filePath As String)
        Try
            ' filePath is a bitmap already written by the control; an empty path, a missing file
            ' or an empty dialog result does nothing.
            If filePath.Length > 0 Then
                If File.Exists(filePath) Then
                    Dim saveFilePath As String = ShowSaveDialog("Save Chart As...", ".bmp")
                    If saveFilePath.Length > 0 Then
                        ' File.Copy without overwrite throws when the target exists, so an
                        ' existing file at the chosen path is deleted first.
                        If File.Exists(saveFilePath) Then
                            File.Delete(saveFilePath)
                        End If
                        File.Copy(filePath, saveFilePath)
                        ' The source file is deleted only once the copy is seen on disk, and the
                        ' beep confirms the save.
                        If File.Exists(saveFilePath) Then
                            File.Delete(filePath)
                            Beep()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex)
        End Try
    End Sub
    Friend Sub ChartLogError(sourceAction As String, errorMessage As String)
        ' Every message reaches WriteErrorLog; sourceAction only decides whether it is also shown.
        ' Print Chart, Load Chart and the five image actions show it; Resize, Clear, Refresh Chart
        ' and any other text only log it.
        Dim showMsg As Boolean = False
        Try
            Select Case sourceAction
                Case "Print Chart"
                    showMsg = True
                ' VB Case blocks never fall through, so an empty Case such as this one leaves
                ' showMsg False instead of taking the next Case's body.
                Case "Resize Chart"
                Case "Clear Chart"
                Case "Refresh Chart"
                Case "Load Chart"
                    showMsg = True
                Case "Resize Image"
                    showMsg = True
                Case "Create Image"
                    showMsg = True
                Case "Create Image File"
                    showMsg = True
                Case "Save Image"
                    showMsg = True
                Case "Copy Image To Clipboard"
                    showMsg = True
                Case Else
            End Select
            WriteErrorLog(errorMessage, "", showMsg)
        Catch ex As Exception
            WriteToLog(ex)
        End Try
    End Sub
#End Region


End Module
