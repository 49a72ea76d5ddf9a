' Holds the setup dialog's per-section change flags, its close and cancel state, and the table
' names and field-name lists it works with. The table names are read from gApp when the instance
' is created. The constructor builds the designer controls, and Dispose releases the designer
' components before the base dialog is disposed.
Partial Class dlgSetup
    Inherits baseDlg

    'Required by the Windows Form Designer

    Private _generalChanged As Boolean = False
    Private _auditChanged As Boolean = False
    Private _fieldworkChanged As Boolean = False
    Private _findingsChanged As Boolean = False
    Private _CorrectiveActionsChanged As Boolean = False
    Private _allowClose As Boolean = True
    Private _cancelChecked As Boolean = False
    ''' <summary>
    ''' Table names are read from gApp when the field initializers run, which happens before the
    ''' constructor body calls InitializeComponent.
    ''' </summary>
    Private _auditTblName As String = gApp._tblAuditActivity
    ''' <summary>
    ''' Field names are joined with a pipe character, one string per table or group.
    ''' </summary>
    Private _auditListFields As String = "Audit_Status|Audit_Type|Audit_Rating|Primary_Category|Secondary_Category|Additional_Category|Audit_Manager|Audit_InCharge"
    Private _fieldWorkTblName As String = gApp._tblAuditFieldwork
    Private _fieldWorkFldsWP As String = "Workpaper_Status|Workpaper_InReview_Editor|Workpaper_Approval_Level"
    ''' <summary>
    ''' Copies the workpaper list, which works only because _fieldWorkFldsWP is declared above it,
    ''' since initializers run in declaration order.
    ''' </summary>
    Private _fieldworkListFlds As String = _fieldWorkFldsWP
    Private _PATblName As String = "Process_Audit"

    Private _PAFldsProcess As String = "Process_Subject|Process_SubProcess"
    Private _PAFldsRisk As String = "Risk_Category|Risk_Group"
    Private _PAFldsControl As String = "Control_Category|Control_Group|Control_Type|Control_Name|Control_COSO_Reference|Control_Assertions|Control_Type|Control_Method|Control_Frequency|Control_Objective|Control_Operator|Control_In_Scope|Control_Specialized_Skills|Control_Key"

    Private _findingsTblName As String = gApp._tblAuditFindings
    Private _findingsListFields As String = "Finding_Group|Finding_Category|Finding_Type"
    Private _CorrectiveActionsTblName As String = gApp._tblCorrectiveActions
    Private _CorrectiveActionsListFields As String = "Action_Status|Person_Assigned"
    Private _imagesTblName As String = gApp._tblAuditImages

    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing if the designer added no components, so it is checked
            ' first, and it is released only when disposing is True.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base dialog is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
