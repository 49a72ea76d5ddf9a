' Holds the print dialog's state: the chosen option, key field and table, output flags, printer
' and page settings, label settings, field lists, report fonts and footer choices. Each field
' starts at the default set here. The constructor builds the designer controls, and Dispose
' releases the component container before the base form.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports DataReports

Partial Class dlgPrint
    Inherits baseDlg

    Private _selectedOption As Integer = 0
    Private _keyFld As String = FLD_KEYID
    Private _tableName As String = ""
    ''' <summary>
    ''' Pipes wrap both ends of the system field list, so every name, first and last included, sits
    ''' between two pipes.
    ''' </summary>
    Private _sysFlds As String = "|" & mData.SystemFields & "|"
    Private _hasSingleRow As Boolean = False
    Private _textRptOrientation As Integer = 0
    Private _showPreview As Boolean = False
    Private _addToMailbox As Boolean = False
    Private _printWebPgReport As Boolean = False
    Private _printWebPgView As Boolean = False
    ''' <summary>
    ''' A new PrinterSettings starts on the default printer, and a new PageSettings uses that
    ''' printer's defaults.
    ''' </summary>
    Private _prtSettings As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings()
    Private _pgSettings As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings()
    Private _saveSelections As Boolean = False

    'Labels
    Private _allLabelTypes As String = "Mailing|Price Tags|Return Address (80)|Return Address (60)|Shipping (10)|Shipping (6)"
    Private _defLabelTemplate As String = ""
    Private _selectedTxt As Integer = 0
    Private _isClearingText As Boolean = False
    Private _finalLabelTemplate As String = ""
    Private _labelNoCopies As Integer = 0
    Private _labelType As String = "Mailing"
    Private _firstLabelIndex As Integer = 1
    ''' <summary>
    ''' The colour is stored as an ARGB integer, not a Color, with black as the starting value.
    ''' </summary>
    Private _labelForeColor As Integer = System.Drawing.Color.Black.ToArgb
    Private _labelUnique As Boolean = False
    Private _labelCurRecord As Boolean = False

    'Lists
    Private _datFldList As ArrayList = New ArrayList()
    Private _numFldList As ArrayList = New ArrayList()
    Private _intFldList As ArrayList = New ArrayList()
    Private _cboCalFldList As ArrayList = New ArrayList()
    Private _chtSettingsKey As String = ""
    Private _chtOptions As String = ""

    'Custom report settings
    Private _userDefinedTag As String = "User-Defined"
    Private _calendarSettings As String = ""
    Private _titleFont As Font = New Font("Arial", 12, FontStyle.Bold)
    Private _gridFont As Font = New Font("Arial", 9, FontStyle.Regular)
    Private _footerText As String = ""
    ''' <summary>
    ''' VB runs field initializers in textual order, so _userDefinedTag is already set here. The
    ''' dates are read once, when the form is created, so the examples show that moment. The leading
    ''' pipe makes the first choice empty.
    ''' </summary>
    Private _footerChoices As String = "|Page Number|Short Date (" & DateTime.Today.ToShortDateString() & ")|Short Date/Time (" &
                                        DateTime.Today.ToShortDateString() & " " & DateTime.Now.ToShortTimeString() & ")|Long Date (" &
                                        DateTime.Today.ToLongDateString() & ")|Long Date/Time (" &
                                        DateTime.Today.ToLongDateString() & " " &
                                        DateTime.Now.ToShortTimeString() & ")|" & _userDefinedTag

    'View settings
    Private _viewSettingsKey As String = ""

    'Required by the code designer

    Public Sub New()
        InitializeComponent()
    End Sub

    'System.Windows.Forms usually overrides the method Dispose() to do some cleanup
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, not during finalization.
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base form dispose even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
