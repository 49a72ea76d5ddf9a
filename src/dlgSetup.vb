' Declares the state of a designer-generated dialog built on baseDlg: a checkbox, string lists,
' and three string arrays per named section for fields, labels and visibility; none is initialised
' here, so each stays Nothing until assigned.
Imports System.Data.SQLite
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dlgSetup
    Inherits baseDlg

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles chkPA attach to this checkbox's events.
    ''' </summary>
    Friend WithEvents chkPA As System.Windows.Forms.CheckBox

    Dim _listTables As List(Of String)
    Private _selectedList As ListBox
    Private _listItems As List(Of String)

    ''' <summary>
    ''' The three arrays are independent, and nothing here keeps their lengths or order in step.
    ''' </summary>
    Private _auditFields() As String
    Private _auditLabels() As String
    Private _auditVisible() As String

    Private _fieldworkFieldsProgram() As String
    Private _fieldworkLabelsProgram() As String
    Private _fieldworkVisibleProgram() As String

    ''' <summary>
    ''' The PA section splits into Process, Risk and Control triples.
    ''' </summary>
    Private _PAFieldsProcess() As String
    Private _PALabelsProcess() As String
    Private _PAVisibleProcess() As String
    Private _PAFieldsRisk() As String
    Private _PALabelsRisk() As String
    Private _PAVisibleRisk() As String
    Private _PAFieldsControl() As String
    Private _PALabelsControl() As String
    Private _PAVisibleControl() As String

    Private _findingFields() As String
    Private _findingLabels() As String
    Private _findingVisible() As String

    Private _actionPlanFields() As String
    Private _actionPlanLabels() As String
    Private _actionPlanVisible() As String

    Private _imagesFields As String()
    Private _imagesLabels As String()
    Private _imagesVisible As String()

End Class
