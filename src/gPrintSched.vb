' Shows a print setup dialog for a DataGridView report and then a print preview of the grid,
' keeping the chosen layout options in shared fields between calls. PrintDataGridViewAsDisplayed
' is the entry point: it loads saved margins into the page settings, optionally calls
' ShowPrintDialog, and hands the shared settings to a cPrintGrid for preview. ShowPrintDialog
' first calls ReadSettings to refresh the options from user preferences and copies them into the
' dialog. On acceptance it copies the edits back and calls SaveSettings. Fonts are stored as name,
' size, style text and color under their own subkeys, and ReadFontSettings rebuilds a Font from
' that text.
Imports System.Drawing.Printing

Friend NotInheritable Class gPrintSched

    ''' <summary>
    ''' Recreated for each grid printed by PrintDataGridViewAsDisplayed.
    ''' </summary>
    Friend Shared WithEvents dbViewGrid As cPrintGrid
    Private Shared _prtSettings As PrinterSettings            'selected printer settings
    ''' <summary>
    ''' Created on the first print and reused across calls, so margins and orientation carry over
    ''' from one report to the next until the dialog's page settings replace it.
    ''' </summary>
    Private Shared _pgSettings As PageSettings              'page level settings
    Private Shared _delimPipe As String = "|"
    Private Shared _myName As String = "gPrintDataGrid."

    'properties used when printing the report title/
    Private Shared _prefsKey As String = "-DataGridPrint"
    ''' <summary>
    ''' Kept between calls: a blank title passed in reuses the last one.
    ''' </summary>
    Private Shared _reportTitle As String = ""
    ''' <summary>
    ''' Default title font until ReadSettings loads a saved one; when no font was saved,
    ''' ReadFontSettings falls back to 9pt regular Arial, not this 12pt bold.
    ''' </summary>
    Private Shared _titleFont As New Font("Arial", 12, FontStyle.Bold)

    Private Shared _gridFont As New Font("Arial", 9, FontStyle.Regular)
    Private Shared _repeatTitle As Boolean = False
    Private Shared _footerText As String = ""
    Private Shared _newPageTag As String = "[[NEW PAGE]]"
    'properties to use for printing the grid
    Private Shared _printGridLines As Boolean = True
    Private Shared _compressToPage As Boolean = False
    Private Shared _repeatColumnHeadings As Boolean = True
    Private Shared _repeatRowHeadings As Boolean = True
    ''' <summary>
    ''' Only read in this class; when False the dialog hides its gridlines checkbox and gridline
    ''' printing is forced off.
    ''' </summary>
    Private Shared _showGridlinesOption As Boolean = True

    ''' <summary>
    ''' Text "1" means landscape and any other value portrait; ReadSettings turns empty or
    ''' non-numeric stored values into "0".
    ''' </summary>
    Private Shared _orientation As String = "0"                 'holds landscape vs. portrait flag

    '*** Note: not using a username key because that is generated based on the grid name and we do not necessarily need to
    '           persist the settings for each grid.
    Friend Shared Sub PrintDataGridViewAsDisplayed(ByRef dgView As DataGridView,
                                                  ByRef reportTitle As String,
                                            Optional showPrintSetup As Boolean = True)
        'print the contents of the data grid
        dbViewGrid = New cPrintGrid(dgView)

        'assign the page title
        If reportTitle.Length > 0 Then
            _reportTitle = reportTitle
        End If

        If _pgSettings Is Nothing Then
            _pgSettings = New PageSettings
        End If

        ' Landscape is the default when the dialog is skipped; when the dialog is shown,
        ' ReadSettings replaces this with the saved orientation, which is portrait "0" if none was
        ' saved.
        _orientation = CStr(1)         'default settings
        Dim myList As String = gPrefs.UserPrefRead(_prefsKey, "PrintMargins", False)
        If myList.Length = 0 Then
            myList = "50|50|50|50"
        End If
        ' Margins are stored in the order Top, Bottom, Left, Right, matching how SaveSettings
        ' joins them. A list without exactly four parts, e.g. "50|50", leaves the margins
        ' unchanged, and a non-numeric part makes CInt throw out of this method.
        Dim myArr() As String = myList.Split("|"c)
        If myArr.GetUpperBound(0) = 3 Then
            _pgSettings.Margins.Top = CInt(myArr(0))
            _pgSettings.Margins.Bottom = CInt(myArr(1))
            _pgSettings.Margins.Left = CInt(myArr(2))
            _pgSettings.Margins.Right = CInt(myArr(3))
            ' Set along with the margins; ShowPrintDialog later overrides it from the saved
            ' orientation.
            _pgSettings.Landscape = True
        End If
        myArr = Nothing

        If showPrintSetup Then
            ' The only call passes False, so the compact form of the dialog is used.
            Dim rtnValue As Boolean = ShowPrintDialog(False)
            ' A cancelled or failed dialog ends here with no preview, and reportTitle is not
            ' written back.
            If rtnValue = False Then
                Return
            End If
        End If
        Dim tmpPrint As cPrintGrid = dbViewGrid
        ' Title, title font, printer and page settings are handed over after the dialog, so the
        ' accepted edits reach the preview.
        tmpPrint.ReportTitle = _reportTitle
        If _titleFont IsNot Nothing Then
            tmpPrint.TitleFont = _titleFont
        End If


        tmpPrint.PrinterSettings = _prtSettings
        tmpPrint.DefaultPageSettings = _pgSettings
        ' When landscape, Landscape is forced again on whatever page settings the printer object
        ' now holds, and the four margins are copied across from _pgSettings.
        If CDbl(_orientation) = 1 Then
            tmpPrint.DefaultPageSettings.Landscape = True '1-7-23
            tmpPrint.DefaultPageSettings.Margins.Left = _pgSettings.Margins.Left
            tmpPrint.DefaultPageSettings.Margins.Right = _pgSettings.Margins.Right
            tmpPrint.DefaultPageSettings.Margins.Top = _pgSettings.Margins.Top
            tmpPrint.DefaultPageSettings.Margins.Bottom = _pgSettings.Margins.Bottom
        End If
        tmpPrint.PrintPreview()
        tmpPrint.Dispose()
        tmpPrint = Nothing

        ' The title may have been edited in the dialog; it goes back through the ByRef parameter
        ' so the caller can pass it in next time.
        reportTitle = _reportTitle       'pass the title back to the calling grid.
    End Sub

    ''' <summary>
    ''' Runs the setup dialog over the shared settings and returns True only when the user accepts
    ''' and the settings are stored. A cancel, or any exception (which is logged), gives False and
    ''' leaves the shared fields as ReadSettings left them.
    ''' </summary>
    Private Shared Function ShowPrintDialog(ByVal showAllOptions As Boolean) As Boolean
        ShowPrintDialog = False
        ' Saved preferences are reloaded before the dialog is filled, so each run starts from what
        ' was last saved. Title and page settings are the exception: they come from the shared
        ' fields the caller set.
        Dim dlg As New dlgPrintSched

        'update the dialog box settings
        ReadSettings()
        Try
            With dlg
                .Orientation = _orientation
                .ReportTitle = _reportTitle
                ' The full options panel is shown only on request; the compact form is 220 high,
                ' against 470 for the full one.
                If showAllOptions Then
                    .tblPnlFull.Visible = True
                    .Height = 470
                Else
                    .tblPnlFull.Visible = False
                    .Height = 220
                End If
                .RepeatTitle = _repeatTitle
                .TitleFont = _titleFont
                .FooterText = _footerText
                .CompressToPage = _compressToPage
                .GridFont = _gridFont
                .RepeatColumnHeadings = _repeatColumnHeadings
                .RepeatRowHeadings = _repeatRowHeadings
                .PrintGridLines = _printGridLines
                .chkGridlines.Visible = _showGridlinesOption
                ' Hiding the option also overrides any saved gridline preference.
                If _showGridlinesOption = False Then
                    .PrintGridLines = False
                End If

                .CurrentPageSettings = _pgSettings
                .CurrentPrinterSettings = _prtSettings
                Dim rtnvalue As Boolean = .ShowDatagridSetup

                If rtnvalue Then
                    _orientation = .Orientation
                    _reportTitle = .ReportTitle
                    _repeatTitle = .RepeatTitle
                    _titleFont = .TitleFont
                    _footerText = .FooterText
                    _printGridLines = .PrintGridLines
                    _compressToPage = .CompressToPage
                    _gridFont = .GridFont
                    _repeatColumnHeadings = .RepeatColumnHeadings
                    _repeatRowHeadings = .RepeatRowHeadings

                    _pgSettings = .CurrentPageSettings
                    _prtSettings = .CurrentPrinterSettings
                    ' Keeps the printer's default paper size in step with the page settings chosen
                    ' in the dialog.
                    _prtSettings.DefaultPageSettings.PaperSize = _pgSettings.PaperSize

                    ' The orientation text alone decides Landscape; any value but "1" gives
                    ' portrait.
                    _pgSettings.Landscape = (_orientation = "1")          '1-7-23

                    'save the settings in the user registry
                    SaveSettings()

                    'Value to send back to calling module
                    ShowPrintDialog = True
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ShowPrintDialog = False
        Finally
            ' The dialog is disposed on every path: accepted, cancelled or failed.
            dlg.Dispose()
            dlg = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads each option from user preferences under _prefsKey. Each flag is stored as "1" or "0",
    ''' and a missing value reads as "0", i.e. False, even where the field's own default is True, as
    ''' with gridlines and headings. An exception from any read is logged and stops the loading, so
    ''' later options keep their previous values.
    ''' </summary>
    Private Shared Sub ReadSettings()
        'read the settings from the user registry
        Dim rtnValue As String = ""
        Try
            rtnValue = gPrefs.UserPrefRead(_prefsKey,
                                    "Orientation", False)
            If rtnValue.Length = 0 Then rtnValue = "0"
            If Not IsNumeric(rtnValue) Then
                rtnValue = "0"
            End If

            _orientation = rtnValue            '1-7-23

            rtnValue = gPrefs.UserPrefRead(_prefsKey,
                                    "RepeatTitle", False)
            If rtnValue.Length = 0 Then rtnValue = "0"
            _repeatTitle = (rtnValue = "1")

            rtnValue = gPrefs.UserPrefRead(_prefsKey,
                                    "PrintGridlines", False)
            If rtnValue.Length = 0 Then rtnValue = "0"
            _printGridLines = (rtnValue = "1")

            rtnValue = gPrefs.UserPrefRead(_prefsKey,
                                    "CompressToPage", False)
            If rtnValue.Length = 0 Then rtnValue = "0"
            _compressToPage = (rtnValue = "1")

            rtnValue = gPrefs.UserPrefRead(_prefsKey,
                                    "RepeatColHdrs", False)
            If rtnValue.Length = 0 Then rtnValue = "0"
            _repeatColumnHeadings = (rtnValue = "1")

            rtnValue = gPrefs.UserPrefRead(_prefsKey,
                                    "RepeatRowHdrs", False)
            If rtnValue.Length = 0 Then rtnValue = "0"
            _repeatRowHeadings = (rtnValue = "1")

            'fonts used when printing
            Dim colorName As String = "Black"
            ' Fonts live under subkeys of the preference key, e.g. "-DataGridPrint\TitleFont". The
            ' color read into colorName is not stored in any field.
            Dim myFont As Font = ReadFontSettings(colorName, _prefsKey & "\TitleFont")
            If myFont IsNot Nothing Then
                _titleFont = myFont
            End If

            myFont = ReadFontSettings(colorName, _prefsKey & "\TextFont")
            If myFont IsNot Nothing Then
                _gridFont = myFont
            End If

            rtnValue = gPrefs.UserPrefRead(_prefsKey, "FooterText", False)
            If rtnValue.Length = 0 Then
                ' A pipe-delimited default footer is used when none was saved.
                rtnValue = "longdatetime|page#|"
            End If
            _footerText = rtnValue

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes each option back in the same "1"/"0" text that ReadSettings parses, plus both fonts
    ''' and the margins. Nothing here catches exceptions, so a failure propagates to
    ''' ShowPrintDialog, which logs it and returns False.
    ''' </summary>
    Private Shared Sub SaveSettings()
        'save the settings to the user registry
        Dim rtnValue As String = ""
        'orientation
        If _orientation.Length = 0 Then
            _orientation = "0"
        End If
        gPrefs.UserPrefSave(_prefsKey, "Orientation", _orientation, False)

        'Repeat title
        rtnValue = "0"
        If _repeatTitle Then
            rtnValue = "1"
        End If
        gPrefs.UserPrefSave(_prefsKey, "RepeatTitle", rtnValue, False)

        'print gridlines
        rtnValue = "0"
        If _printGridLines Then
            rtnValue = "1"
        End If
        gPrefs.UserPrefSave(_prefsKey, "PrintGridlines", rtnValue, False)

        'compress to page
        rtnValue = "0"
        If _compressToPage Then
            rtnValue = "1"
        End If
        gPrefs.UserPrefSave(_prefsKey, "CompressToPage", rtnValue, False)

        'repeat column headings
        rtnValue = "0"
        If _repeatColumnHeadings Then
            rtnValue = "1"
        End If
        gPrefs.UserPrefSave(_prefsKey, "RepeatColHdrs", rtnValue, False)

        'repeat row headings
        rtnValue = "0"
        If _repeatRowHeadings Then
            rtnValue = "1"
        End If
        gPrefs.UserPrefSave(_prefsKey, "RepeatRowHdrs", rtnValue, False)

        'font settings for title and grid text.
        SaveFontSettings(_prefsKey & "\TitleFont", _titleFont)
        SaveFontSettings(_prefsKey & "\TextFont", _gridFont)

        'footer text
        gPrefs.UserPrefSave(_prefsKey, "FooterText", _footerText, False)

        'save the page margins
        If _pgSettings IsNot Nothing Then
            ' Joined as Top|Bottom|Left|Right, the order PrintDataGridViewAsDisplayed splits on;
            ' margins are saved only through the dialog path.
            With _pgSettings.Margins
                rtnValue = .Top.ToString & "|" &
                            .Bottom.ToString & "|" &
                            .Left.ToString & "|" &
                            .Right.ToString
            End With
            gPrefs.UserPrefSave(_prefsKey, "PrintMargins", rtnValue, False)
        End If
    End Sub

    ''' <summary>
    ''' Stores a font as four text values under its own subkey. The style goes through FontStyle's
    ''' flags ToString, so Bold plus Underline is saved as "Bold, Underline", the exact text
    ''' ReadFontSettings matches after lowercasing. An empty color name is stored as "Black".
    ''' </summary>
    Private Shared Sub SaveFontSettings(ByVal subKey As String, ByVal theFont As Font, Optional fontColorName As String = "Black")
        If fontColorName.Length = 0 Then
            fontColorName = "Black"
        End If

        gPrefs.UserPrefSave(subKey,
                    "Default FontName",
                     theFont.FontFamily.Name, False)

        ' Size is written in the current culture's number format and read back with CSng under
        ' that culture.
        gPrefs.UserPrefSave(subKey,
                    "Default FontSize",
                     theFont.Size.ToString, False)

        gPrefs.UserPrefSave(subKey,
                    "Default FontStyle",
                     theFont.Style.ToString, False)

        gPrefs.UserPrefSave(subKey,
                    "Default FontColor",
                     fontColorName, False)
    End Sub

    ''' <summary>
    ''' Rebuilds a Font from the saved text, defaulting to Arial, size 9, Regular and color Black
    ''' for any missing value; the color name is returned through fntColorName. A non-numeric size
    ''' makes CSng throw.
    ''' </summary>
    Private Shared Function ReadFontSettings(ByRef fntColorName As String, ByVal subKey As String) As Font
        'read a specific entry from the user registry
        'default settings if nothing was saved before.
        Dim theFontName As String = gPrefs.UserPrefRead(subKey, "Default FontName", False)
        If theFontName.Length = 0 Then
            theFontName = "Arial"
        End If
        Dim theFontSize As String = gPrefs.UserPrefRead(subKey, "Default FontSize", False)
        If theFontSize.Length = 0 Then theFontSize = "9"

        Dim theFontStyle As String = gPrefs.UserPrefRead(subKey, "Default FontStyle", False)
        If theFontStyle.Length = 0 Then theFontStyle = "Regular"
        fntColorName = gPrefs.UserPrefRead(subKey, "Default FontColor", False)
        If fntColorName.Length = 0 Then
            fntColorName = "Black"
        End If
        'set up the font using the settings above
        theFontStyle = theFontStyle.ToLower()
        ' Each case spells out a FontStyle combination as the flags ToString writes it, with names
        ' in the order Bold, Italic, Underline, Strikeout. For example, Bold with Italic is saved
        ' as "Bold, Italic" and matches "bold, italic".
        Select Case theFontStyle
            Case "regular"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), FontStyle.Regular)
            Case "underline"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), FontStyle.Underline)
            Case "strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), FontStyle.Strikeout)
            Case "underline, strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Underline Or FontStyle.Strikeout, FontStyle))
            Case "italic"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), FontStyle.Italic)
            Case "italic, underline"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Italic Or FontStyle.Underline, FontStyle))
            Case "italic, strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Italic Or FontStyle.Strikeout, FontStyle))
            Case "italic, underline, strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout, FontStyle))
            Case "bold"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), FontStyle.Bold)
            Case "bold, underline"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Bold Or FontStyle.Underline, FontStyle))
            Case "bold, strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Bold Or FontStyle.Strikeout, FontStyle))
            Case "bold, underline, strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Bold Or FontStyle.Underline Or FontStyle.Strikeout, FontStyle))
            Case "bold, italic"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Bold Or FontStyle.Italic, FontStyle))
            Case "bold, italic, underline"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, FontStyle))
            Case "bold, italic, strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Strikeout, FontStyle))
            Case "bold, italic, underline, strikeout"
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), CType(FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout, FontStyle))
            ' Any other text, including the same names in a different order, gives Regular.
            Case Else
                ReadFontSettings = New Font(theFontName, CSng(theFontSize), FontStyle.Regular)
        End Select
    End Function

End Class
