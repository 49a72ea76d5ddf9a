' Holds application-wide settings, table-name lists and license flags, plus a module-level
' registry that maps each table name to one shared table object created on demand.
' IsObjectInitialized creates the object for a name on first use. ReferenceToTableObject hands
' back whatever that slot currently holds. CloseAppObject closes the object and empties the slot,
' so the next IsObjectInitialized builds a fresh one. A cached copy of the active user rows backs
' the user lookups, cached category lists back the organizational-structure lookup, and alert
' preferences are read and written through the user preference store.
Option Explicit On
Imports CDR8
Module gApp
#Region "Application Variables"
    ''' <summary>
    ''' VerifyLicenseRequirements copies this flag into gLicense._licenseRequired, so changing it
    ''' here changes whether registration demands a license.
    ''' </summary>
    Friend AppRequiresLicense As Boolean = False
    Friend AppTitleCustom As String = My.Application.Info.AssemblyName               'for custom application title
    ''' <summary>
    ''' Built from the assembly name and the major and minor version numbers. An assembly named
    ''' MyApp at version 3.2 gives "MyApp v3-2". Build and revision numbers play no part, so they
    ''' can change without changing this key.
    ''' </summary>
    Friend AppLicenseKey As String = My.Application.Info.AssemblyName & " v" & My.Application.Info.Version.Major.ToString & "-" & My.Application.Info.Version.Minor.ToString
    Friend AppDefaultBackcolor As Color = Color.FromArgb(-5927749)
    Friend AppWebAddress As String = "https://www.product-home.example"
    Friend AppSupportAddress As String = "https://www.product-home.example"
    Friend AppEmailAddress As String = "support@product-home.example"
    Friend AppHasMainMenuReports As Boolean = False
    Friend IsMultiSourceApplication As Boolean = False
    Friend AppEnableListener As Boolean = False
#End Region
#Region "Application specific setting options"
    ''' <summary>
    ''' These three keys are what OrgStructureLabels looks up for the category captions and what
    ''' CustomSettingNames returns joined by pipes. Renaming one changes which stored setting is
    ''' read.
    ''' </summary>
    Friend Const SETTING_AUDIT_PRIMARY_CATEGORY As String = "Audit: Primary Category Name"
    Friend Const SETTING_AUDIT_SECONDARY_CATEGORY As String = "Audit: Secondary Category Name"
    Friend Const SETTING_AUDIT_ADDTIONAL_CATEGORY As String = "Audit: Additional Category Name"
#End Region
#Region "Table Names that have class defined below for form and other functions access"
    ''' <summary>
    ''' Copied from gBase when the module initializes, not read live afterwards.
    ''' </summary>
    Friend TABLES_SYSTEM As String = gBase.TABLES_SYSTEM
    ''' <summary>
    ''' Every name in this pipe-delimited list has a case in IsObjectInitialized,
    ''' ReferenceToTableObject and CloseAppObject. A table added here needs a case in all three, or
    ''' IsObjectInitialized shows its no-object message for it.
    ''' </summary>
    Friend TABLES_CUSTOM As String = "Audit_Activity|Audit_Fieldwork|Audit_Findings|Corrective_Actions|Audit_Images|Library_Process|Library_Risk|Library_Control|Library_Control_Frequency|Library_Standard|Library_Standard_Issue|Library_Users"
    ''' <summary>
    ''' Returned as-is by AppParentTables.
    ''' </summary>
    Friend TABLES_PARENT As String = "Audit_Activity"           'list of primary parent tables in the event a global search is performed from the main menu
    'the following variables define the table field from which a sticky note button will be added to the top right corner of the form
    'StickyNoteKeyFld = KeyID of parent table; StickyNoteTable = table linked to StickyNoteKeyFld
    Friend StickyNoteKeyFld As String = ""
    Friend StickyNoteTable As String = ""
    Friend _tblContacts As String = "Contacts"
    'Library functions
    Private _oAuditActivity As objAuditActivity = Nothing
    ''' <summary>
    ''' Each private _o field in this region holds the single shared object for the table named in
    ''' the _tbl field beside it. It stays Nothing until IsObjectInitialized is called with that
    ''' table name, and returns to Nothing after CloseAppObject.
    ''' </summary>
    Friend _tblAuditActivity As String = "Audit_Activity"
    Private _oAuditFieldwork As objFieldwork = Nothing
    Friend _tblAuditFieldwork As String = "Audit_Fieldwork"
    Private _oAuditFindings As objFindings = Nothing
    Friend _tblAuditFindings As String = "Audit_Findings"
    Private _oCorrectiveActions As objCorrectiveActions = Nothing
    Friend _tblCorrectiveActions As String = "Corrective_Actions"
    Private _oAuditImages As objImages = Nothing
    Friend _tblAuditImages As String = "Audit_Images"
    Private _oLibraryProcess As objLibProcess = Nothing
    Friend _tblLibProcess As String = "Library_Process"
    Private _oLibraryRisk As objLibRisk = Nothing
    Friend _tblLibRisk As String = "Library_Risk"
    Private _oLibraryControl As objLibControl = Nothing
    Friend _tblLibControl As String = "Library_Control"
    Private _oLibraryControlFreq As objLibControlFreq = Nothing
    Friend _tblLibControlFreq As String = "Library_Control_Frequency"
    Private _oStandardLibrary As objLibStandard = Nothing
    Friend _tblStandardLibrary As String = "Library_Standard"
    Private _oStandardLibIssue As objLibStandardIssue = Nothing
    Friend _tblStandardLibIssue As String = "Library_Standard_Issue"
    Private _oUserLibrary As objLibUsers = Nothing
    Friend _tblUserLibrary As String = "Library_Users"
    'parent activity tables
    Private _oRiskAssessment As objTbl = Nothing
    Friend _tblRiskAssessment As String = "Risk_Assessment"
    Private _oAnnualPlanning As objTbl = Nothing
    Friend _tblAnnualPlanning As String = "Annual_Planning"
#End Region
#Region "Table license names to be checked on startup"
    Friend LicenseExcludeTables As String = ""                  'to exclude certain tables from the license requirements in which no function will be allowed to access these tables
    ''' <summary>
    ''' When False, LicensedDatabaseTypes offers only the SQLite file type.
    ''' </summary>
    Friend LicenseIsEnterprise As Boolean = True                'determines if only the basic SQLite data can be used 
    Friend LicenseHasReplication As Boolean = True
    Friend LicenseEnableListener As Boolean = True
    Friend ProcessAuditEnabled As Boolean = False
    Friend IssueTrackingEnabled As Boolean = False
    Friend RiskAssessmentEnabled As Boolean = False
    Friend AppUseEmailer As Boolean = True
#End Region
#Region "Global functions"
    ''' <summary>
    ''' Returns a pipe-delimited list of allowed database file types. The SQLite type always comes
    ''' first, and the two SQL types are appended only when LicenseIsEnterprise is True. With the
    ''' flag False the result is a single entry with no pipe.
    ''' </summary>
    Friend Function LicensedDatabaseTypes() As String
        Dim outVal As String = ""
        Try
            outVal = mData.FileTypeSQLite
            If LicenseIsEnterprise Then outVal &= "|" & mData.FileTypeSQLEXP & "|" & mData.FileTypeSQL
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outVal
    End Function
    ''' <summary>
    ''' Calls without an argument get the full list including the system lists. On an exception the
    ''' error is logged and an empty string is returned.
    ''' </summary>
    Friend Function AppAllTables(Optional ByVal includeSystemTables As Boolean = True) As String
        Dim outVal As String = ""
        Try
            If includeSystemTables Then
                ' The result is pipe-delimited, with system tables, then system designs, then
                ' custom tables. When includeSystemTables is False, only the twelve custom names
                ' are returned.
                outVal = gBase.TABLES_SYSTEM & "|" & gBase.TABLES_SYSTEM_DESIGNS & "|" & TABLES_CUSTOM
            Else
                outVal = TABLES_CUSTOM
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outVal
    End Function
    Friend ReadOnly Property AppParentTables() As String
        Get
            Return TABLES_PARENT
        End Get
    End Property
    ''' <summary>
    ''' The local license flag is assigned to gLicense before RegisterLicense is called, so
    ''' registration runs with this module's requirement already in place.
    ''' </summary>
    Friend Sub VerifyLicenseRequirements()
        Try
            gLicense._licenseRequired = AppRequiresLicense
            gLicense.RegisterLicense()
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    'given table name, find the parent table
    Friend Function ParentTableByTableName(ByVal tableName As String) As String
        Dim outVal As String = ""
        Try
            Select Case tableName
                Case _tblAuditFieldwork, _tblAuditFindings, _tblAuditImages
                    outVal = _tblAuditActivity 'parent of project
                Case _tblCorrectiveActions
                    outVal = _tblAuditFindings
            End Select
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outVal
    End Function
    'given table name, see if the associated class has been initialized
    Friend Function IsObjectInitialized(ByRef WasInitialized As Boolean, ByVal tableName As String) As Boolean
        Dim outVal As Boolean = False
        Try
            WasInitialized = True 'assume the object was already initialted before this function is called
            '(ie. this function is shifted 'true' so in the calling if block, 'initialization call is not done again replicating references.
            Select Case tableName
                Case _tblUserLibrary
                    ' In a single-line If, the statement after the colon also belongs to the Then
                    ' clause, so WasInitialized is cleared only when the object is actually
                    ' created here.
                    If _oUserLibrary Is Nothing Then _oUserLibrary = New objLibUsers : WasInitialized = False 'object was initialized by this call
                    outVal = _oUserLibrary.IsInitialized
                Case _tblAuditActivity
                    If _oAuditActivity Is Nothing Then _oAuditActivity = New objAuditActivity : WasInitialized = False
                    outVal = _oAuditActivity.IsInitialized
                Case _tblAuditFieldwork
                    If _oAuditFieldwork Is Nothing Then _oAuditFieldwork = New objFieldwork : WasInitialized = False
                    outVal = _oAuditFieldwork.IsInitialized
                Case _tblAuditFindings
                    If _oAuditFindings Is Nothing Then _oAuditFindings = New objFindings : WasInitialized = False
                    outVal = _oAuditFindings.IsInitialized
                Case _tblCorrectiveActions
                    If _oCorrectiveActions Is Nothing Then _oCorrectiveActions = New objCorrectiveActions : WasInitialized = False
                    outVal = _oCorrectiveActions.IsInitialized
                Case _tblAuditImages
                    If _oAuditImages Is Nothing Then _oAuditImages = New objImages : WasInitialized = False
                    outVal = _oAuditImages.IsInitialized
                Case _tblLibProcess
                    If _oLibraryProcess Is Nothing Then _oLibraryProcess = New objLibProcess : WasInitialized = False
                    outVal = _oLibraryProcess.IsInitialized
                Case _tblLibRisk
                    If _oLibraryRisk Is Nothing Then _oLibraryRisk = New objLibRisk : WasInitialized = False
                    outVal = _oLibraryRisk.IsInitialized
                Case _tblLibControl
                    If _oLibraryControl Is Nothing Then _oLibraryControl = New objLibControl : WasInitialized = False
                    outVal = _oLibraryControl.IsInitialized
                Case _tblLibControlFreq
                    If _oLibraryControlFreq Is Nothing Then _oLibraryControlFreq = New objLibControlFreq : WasInitialized = False
                    outVal = _oLibraryControlFreq.IsInitialized
                Case _tblStandardLibrary
                    If _oStandardLibrary Is Nothing Then _oStandardLibrary = New objLibStandard : WasInitialized = False
                    outVal = _oStandardLibrary.IsInitialized
                Case _tblStandardLibIssue
                    If _oStandardLibIssue Is Nothing Then _oStandardLibIssue = New objLibStandardIssue : WasInitialized = False
                    outVal = _oStandardLibIssue.IsInitialized
                Case Else
                    ' Reached for every name outside the twelve cases, such as Risk_Assessment and
                    ' Annual_Planning, so those names always return False from this function.
                    MessageBox.Show("There is no design Object defined for the table '" & tableName & "; this class has not been coded.", "No Object Definition", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    outVal = False
            End Select
        Catch ex As Exception
            ' Any exception while constructing or querying an object also yields False, and the
            ' error is logged with the second argument True.
            outVal = False
            WriteToLog(ex, True, "")
        End Try
        Return outVal
    End Function
    'given table name, return a classless object so table object properties can be evaluated.
    'calling procedure must verify the object is not nothing and set the class reference to this object.
    Friend Function ReferenceToTableObject(ByVal tableName As String) As objTbl
        Dim outVal As objTbl = Nothing
        Try
            Select Case tableName
                Case _tblUserLibrary
                    outVal = _oUserLibrary 'assign the reference object to the return object
                Case _tblAuditActivity
                    outVal = _oAuditActivity
                Case _tblAuditFieldwork
                    outVal = _oAuditFieldwork
                Case _tblAuditFindings
                    outVal = _oAuditFindings
                Case _tblCorrectiveActions
                    outVal = _oCorrectiveActions
                Case _tblAuditImages
                    outVal = _oAuditImages
                Case _tblLibProcess
                    outVal = _oLibraryProcess
                Case _tblLibRisk
                    outVal = _oLibraryRisk
                Case _tblLibControl
                    outVal = _oLibraryControl
                Case _tblLibControlFreq
                    outVal = _oLibraryControlFreq
                Case _tblStandardLibrary
                    outVal = _oStandardLibrary
                Case _tblStandardLibIssue
                    outVal = _oStandardLibIssue
                Case Else
            End Select
        Catch ex As Exception
            WriteToLog(ex, False, "")
            outVal = Nothing
        End Try
        Return outVal
    End Function
    'given the table name, close and release the associated class object
    Friend Sub CloseAppObject(ByVal tableName As String)
        Try
            Select Case tableName
                Case _tblUserLibrary
                    If _oUserLibrary IsNot Nothing Then _oUserLibrary.CloseObject() : _oUserLibrary = Nothing
                Case _tblAuditActivity
                    If _oAuditActivity IsNot Nothing Then _oAuditActivity.CloseObject() : _oAuditActivity = Nothing
                Case _tblAuditFieldwork
                    If _oAuditFieldwork IsNot Nothing Then _oAuditFieldwork.CloseObject() : _oAuditFieldwork = Nothing
                Case _tblAuditFindings
                    If _oAuditFindings IsNot Nothing Then _oAuditFindings.CloseObject() : _oAuditFindings = Nothing
                Case _tblCorrectiveActions
                    If _oCorrectiveActions IsNot Nothing Then _oCorrectiveActions.CloseObject() : _oCorrectiveActions = Nothing
                Case _tblAuditImages
                    If _oAuditImages IsNot Nothing Then _oAuditImages.CloseObject() : _oAuditImages = Nothing
                Case _tblLibProcess
                    If _oLibraryProcess IsNot Nothing Then _oLibraryProcess.CloseObject() : _oLibraryProcess = Nothing
                Case _tblLibRisk
                    If _oLibraryRisk IsNot Nothing Then _oLibraryRisk.CloseObject() : _oLibraryRisk = Nothing
                Case _tblLibControl
                    If _oLibraryControl IsNot Nothing Then _oLibraryControl.CloseObject() : _oLibraryControl = Nothing
                Case _tblLibControlFreq
                    If _oLibraryControlFreq IsNot Nothing Then _oLibraryControlFreq.CloseObject() : _oLibraryControlFreq = Nothing
                Case _tblStandardLibrary
                    If _oStandardLibrary IsNot Nothing Then _oStandardLibrary.CloseObject() : _oStandardLibrary = Nothing
                Case _tblStandardLibIssue
                    If _oStandardLibIssue IsNot Nothing Then _oStandardLibIssue.CloseObject() : _oStandardLibIssue = Nothing
                Case Else
            End Select
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    Friend Sub ChangeFieldLabels(ByRef fieldLabels As String, ByVal tableName As String)
        Dim fldFrom As String = ""
        Dim fldTo As String = ""

        Try
            Select Case tableName
                Case ""
                    fldFrom = ""
                    fldTo = ""
                Case Else
            End Select
            If fldFrom.Length > 0 Then fieldLabels = fieldLabels.Replace(fldTo, fldFrom)
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub
    Friend Sub ApplicationOpened()
        On Error Resume Next
    End Sub
    Friend Sub ApplicationClose()
        On Error Resume Next
    End Sub
    Friend Sub ShowClientRepDialog()
        OpenReplicationDialog()
    End Sub
    Friend Sub UpdateEmailedCustomers(ByRef customerKeyIDs() As String, ByRef keyCodes() As String, ByVal emailSubject() As String, ByVal sourceTable As String)
        Dim updateOK As Boolean = False

        Try
            Select Case sourceTable
                Case Else
            End Select
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    Friend Function LookupContactInfo(ByRef companyKeyID As String, ByRef companyName As String, ByRef companyAddress As String, ByRef phones As String, ByRef webSiteEmailAdd As String, ByRef companyIDNo As String, Optional ByVal otherCompanyKey As String = "", Optional ByVal otherCompanyID As String = "") As Boolean
        Dim outVal As Boolean = False

        Try

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return outVal
    End Function
#Region "User Supplemental functions and validiation"
    ''' <summary>
    ''' _userTbl caches the active user library rows. _userTblLoaded records whether the last load
    ''' returned a table, and each lookup below uses it to load on first use.
    ''' </summary>
    Private _userTbl As DataTable = Nothing
    Private _userTblLoaded As Boolean = False
    'user validation; refresh the user table
    Friend Sub RefreshUserTable()
        Try
            If _userTbl IsNot Nothing Then _userTbl = Nothing
            _userTbl = gBase.ReadTableData(_tblUserLibrary, False, 0, mData.FILTER_ACTIVE, "", False, False)
            _userTblLoaded = _userTbl IsNot Nothing
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub
    'return array of user names
    Friend Function UserNames() As ArrayList
        Dim outArr As New ArrayList
        Dim i As Integer = 0

        Try
            If Not _userTblLoaded Then RefreshUserTable()
            If _userTblLoaded Then
                For i = 0 To _userTbl.Rows.Count - 1
                    outArr.Add(_userTbl.Rows(i).Item("User_Name").ToString)
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outArr
    End Function
    'return user keyID based on user name
    Friend Function UserKeyID(ByVal userName As String) As String
        Dim outVal As String = ""
        Dim i As Integer = 0

        Try
            If userName.Length > 0 Then
                If Not _userTblLoaded Then RefreshUserTable()
                If _userTblLoaded Then
                    For i = 0 To _userTbl.Rows.Count - 1
                        If _userTbl.Rows(i).Item("User_Name").ToString = userName Then
                            outVal = _userTbl.Rows(i).Item("KeyID").ToString
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outVal
    End Function
    'return user email based on user name
    Friend Function UserEmailAddress(ByVal userName As String) As String
        Dim outVal As String = ""
        Dim i As Integer = 0

        Try
            If userName.Length > 0 Then
                If Not _userTblLoaded Then RefreshUserTable()
                If _userTblLoaded Then
                    For i = 0 To _userTbl.Rows.Count - 1
                        If _userTbl.Rows(i).Item("User_Name").ToString = userName Then
                            outVal = _userTbl.Rows(i).Item("User_Email_Address").ToString
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outVal
    End Function
    'return user phone based on user name
    Friend Function UserPhone(ByVal userName As String) As String
        Dim outVal As String = ""
        Dim i As Integer = 0

        Try
            If userName.Length > 0 Then
                If Not _userTblLoaded Then RefreshUserTable()
                If _userTblLoaded Then
                    For i = 0 To _userTbl.Rows.Count - 1
                        If _userTbl.Rows(i).Item("User_Name").ToString = userName Then
                            outVal = _userTbl.Rows(i).Item("User_Phone_Main").ToString
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outVal
    End Function
    ''' <summary>
    ''' Fills the four ByRef outputs from one matching row in a single pass. When no row matches or
    ''' the name is empty, the arguments keep whatever the caller passed in, so callers should set
    ''' them before the call.
    ''' </summary>
    Friend Sub UserInfoByName(ByRef userEmail As String, ByRef userPhone1 As String, ByRef userPhone2 As String, ByRef userInitials As String, ByVal userName As String)
        Dim i As Integer = 0

        Try
            If userName.Length > 0 Then
                If Not _userTblLoaded Then RefreshUserTable()
                If _userTblLoaded Then
                    For i = 0 To _userTbl.Rows.Count - 1
                        If _userTbl.Rows(i).Item("User_Name").ToString = userName Then
                            userEmail = _userTbl.Rows(i).Item("User_Email_Address").ToString
                            userPhone1 = _userTbl.Rows(i).Item("User_Phone_Main").ToString
                            userPhone2 = _userTbl.Rows(i).Item("User_Phone_Cell").ToString
                            userInitials = _userTbl.Rows(i).Item("User_Initials").ToString
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub
    'given the active user name, get the domain login and check against the current user login 
    Friend Function IsCurrentUser(ByVal userName As String) As Boolean
        Dim domainLogin As String = CurrentUserDomainLoginName.ToLower
        Dim outVal As Boolean = False
        Dim i As Integer = 0

        Try
            If userName.Length > 0 Then
                If Not _userTblLoaded Then RefreshUserTable()
                If _userTblLoaded Then
                    For i = 0 To _userTbl.Rows.Count - 1
                        If _userTbl.Rows(i).Item("User_Name").ToString = userName Then
                            If _userTbl.Rows(i).Item("User_Domain_Login").ToString.ToLower = domainLogin Then outVal = True
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return outVal
    End Function
#End Region
    'used with app delete actions to change parent/child name relationships
    Friend Sub UpdateParentNames(ByVal parentTableName As String)
        Try
            Select Case parentTableName
                Case gBase._tblSysSecurity
                Case Else
            End Select
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    'display function
    Friend Sub EditControlFrequencyDates(ByRef cFlds As ctrlFlds, ByVal fieldName As String, ByVal buttonText As String)
        Try
            Dim currVal As String = cFlds.SelectedListItem(fieldName)
            If currVal.Length > 0 Then
                If Not IsDate(currVal) Then currVal = "" 'clear out the current value
            End If
            Select Case buttonText
                Case "Add"
                    ' Add opens the calendar on today when nothing usable is selected, and stores
                    ' the pick in short date form so added entries share one format.
                    If currVal.Length = 0 Then currVal = Date.Today.ToShortDateString
                    Dim testVal As String = ShowCalendar(currVal, "")
                    If testVal.Length > 0 Then
                        testVal = CDate(testVal).ToShortDateString
                        cFlds.AddValueToList(testVal, fieldName, True)
                    End If
                Case "Edit"
                    If currVal.Length > 0 Then
                        Dim testVal As String = ShowCalendar(currVal, "")
                        If testVal.Length > 0 Then
                            ' Edit swaps entries only when the pick differs from the current
                            ' value, removing the old value before adding the new one. The picked
                            ' value is stored as ShowCalendar returned it, without the short-date
                            ' conversion Add applies.
                            If testVal <> currVal Then
                                cFlds.RemoveListValue(currVal, fieldName)
                                cFlds.AddValueToList(testVal, fieldName, True)
                            End If
                        End If
                    End If
                Case "Delete"
                    If currVal.Length > 0 Then cFlds.RemoveListValue(currVal, fieldName)
                Case "Clear All"
                    ' Clear All empties the whole field in one call instead of removing items one
                    ' by one.
                    cFlds.SetFieldValue("", fieldName, "")
                Case "Add List"
                    Dim dates As New ArrayList
                    ' Add List starts from the selected item or today and takes the
                    ' Control_Frequency field value. The dialog fills dates, and each generated
                    ' date is added with False as the last argument, where Add passes True.
                    Dim sdate As String = cFlds.SelectedListItem(fieldName)
                    If sdate.Length = 0 Then sdate = Date.Today.ToShortDateString
                    Dim frequency As String = cFlds.GetFieldValue("Control_Frequency")
                    If frequency.Length > 0 Then
                        Dim newDates As New dlgAddDates
                        If newDates.GenerateDateList(dates, frequency, sdate) Then
                            If dates IsNot Nothing Then
                                If dates.Count > 0 Then
                                    For Each iDate As String In dates
                                        cFlds.AddValueToList(iDate, fieldName, False)
                                    Next
                                End If
                            End If
                        End If
                        newDates = Nothing
                    Else
                        ' Without a frequency no dates can be generated, so the user is asked to
                        ' choose one and the list is left unchanged.
                        MessageBox.Show("Please choose the Frequency.", "No Date Period Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    dates = Nothing
            End Select
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
#Region "Module Specific Functions"
    ''' <summary>
    ''' Gets the findings object through gBase's two-argument ReferenceToTableObject, not the
    ''' one-argument function in this module, and forwards the workpaper and audit details
    ''' unchanged. If no object comes back, nothing happens and the initialized value is not used.
    ''' </summary>
    Friend Sub AddFindingFromWorkpaper(ByVal wpKeyID As String, ByVal wpName As String, ByVal wpType As String, ByVal auditKeyID As String, ByVal auditName As String)
        Dim initialized As Boolean = False
        Dim oFindings As objFindings = Nothing

        Try
            oFindings = gBase.ReferenceToTableObject(initialized, _tblAuditFindings)
            If oFindings IsNot Nothing Then oFindings.AddFindingFromWorkpaper(wpKeyID, wpName, wpType, auditKeyID, auditName)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as AddFindingFromWorkpaper, using the images table object.
    ''' </summary>
    Friend Sub AddImageFromWorkpaper(ByVal wpKeyID As String, ByVal wpName As String, ByVal wpType As String, ByVal auditKeyID As String, ByVal auditName As String)
        Dim initialized As Boolean = False
        Dim oImages As objImages = Nothing

        Try
            oImages = gBase.ReferenceToTableObject(initialized, _tblAuditImages)
            If oImages IsNot Nothing Then oImages.AddImageFromWorkpaper(wpKeyID, wpName, wpType, auditKeyID, auditName)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stored flags are the strings "1" and "0"; anything other than "1", including a missing
    ''' entry, reads as False. alertDays is reset to 0 and read only when alerts are enabled, so
    ''' with alerts off the caller's value is left as passed. For example, EnableAlerts "1" with
    ''' AlertDays "7.6" gives 8 after CInt rounding, while "abc" leaves 0.
    ''' </summary>
    Friend Sub FindingAlertsReadSettings(ByRef enableAlerts As Boolean, ByRef alertDays As Integer, ByRef enableEmails As Boolean)
        ' On Error Resume Next makes a failed preference read fall through to the next statement,
        ' so one bad entry does not stop the others from loading.
        On Error Resume Next
        Dim checkVal As String = UserPrefRead("AlertSettings", "EnableAlerts", False)
        enableAlerts = checkVal = "1"
        If checkVal = "1" Then
            alertDays = 0
            Dim checkDay As String = UserPrefRead("AlertSettings", "AlertDays", False)
            If checkDay.Length > 0 Then
                If IsNumeric(checkDay) Then alertDays = CInt(checkDay)
            End If
        End If
        checkVal = UserPrefRead("AlertSettings", "EnableEmails", False)
        enableEmails = checkVal = "1"
    End Sub
    ''' <summary>
    ''' Writes the flags as "1" or "0". AlertDays is written only when alerts are enabled, so saving
    ''' with alerts off keeps the previously stored day count. FindingAlertsReadSettings ignores
    ''' that count until alerts are switched on again. The ByRef arguments are read but never
    ''' changed.
    ''' </summary>
    Friend Sub FindingAlertsSaveSettings(ByRef enableAlerts As Boolean, ByRef alertDays As Integer, ByRef enableEmails As Boolean)
        On Error Resume Next

        Dim checkVal As String = "0"
        If enableAlerts Then checkVal = "1"
        UserPrefSave("AlertSettings", "EnableAlerts", checkVal, False)
        If checkVal = "1" Then
            If alertDays.ToString.Length > 0 Then
                If IsNumeric(alertDays) Then UserPrefSave("AlertSettings", "AlertDays", alertDays.ToString, False)
            End If
        End If
        checkVal = "0"
        If enableEmails Then checkVal = "1"
        UserPrefSave("AlertSettings", "EnableEmails", checkVal, False)
    End Sub

#End Region
#Region "Organizational Structure Functions"
    'Determine if the structure uses a three field category or four field to create the parent list
    Friend OrgStructureHierarchyEnabled As Boolean = False
    ''' <summary>
    ''' OrgStructureHierarchyEnabled above is set only by IsOrgStructureHierarchy. The three caption
    ''' fields here are filled once by OrgStructureLabels and then reused.
    ''' </summary>
    Friend OrgPrimaryCategory As String = "" 'the field names used in shared forms
    Friend OrgSecondaryCategory As String = ""
    Friend OrgAdditionalCategory As String = ""
    ''' <summary>
    ''' These lists hold colon-separated category paths loaded by ReloadCategoryLists and read by
    ''' ReadOrgStructureList.
    ''' </summary>
    Private _primCatList As ArrayList = Nothing
    Private _secCatList As ArrayList = Nothing
    Private _addCatList As ArrayList = Nothing
    ''' <summary>
    ''' Loads all three captions together on the first call, detected by an empty primary caption,
    ''' and returns the cached ones afterward. A changed custom setting is therefore not seen until
    ''' OrgPrimaryCategory is cleared. Each missing setting falls back to a generic default, for
    ''' example an empty secondary setting gives "Secondary Category".
    ''' </summary>
    Friend Sub OrgStructureLabels(ByRef category1 As String, ByRef category2 As String, ByRef category3 As String)
        Try
            If OrgPrimaryCategory.Length = 0 Then 'get the custom setting names
                OrgPrimaryCategory = SysLookupsCustomSetting(SETTING_AUDIT_PRIMARY_CATEGORY)
                If OrgPrimaryCategory.Length = 0 Then OrgPrimaryCategory = "Primary Category"
                OrgSecondaryCategory = SysLookupsCustomSetting(SETTING_AUDIT_SECONDARY_CATEGORY)
                If OrgSecondaryCategory.Length = 0 Then OrgSecondaryCategory = "Secondary Category"
                OrgAdditionalCategory = SysLookupsCustomSetting(SETTING_AUDIT_ADDTIONAL_CATEGORY)
                If OrgAdditionalCategory.Length = 0 Then OrgAdditionalCategory = "Additional Category"
            End If
            category1 = OrgPrimaryCategory
            category2 = OrgSecondaryCategory
            category3 = OrgAdditionalCategory
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Re-reads the setting and reloads the category lists only while a user is logged in.
    ''' Otherwise it returns the last stored value, which is False until a logged-in call has run.
    ''' The setting counts as enabled only when it reads exactly "1".
    ''' </summary>
    Friend Function IsOrgStructureHierarchy() As Boolean
        On Error Resume Next
        If UserIsLoggedIn() Then
            Dim checkVal As String = ReadSystemSetting("OrgStructureHierarchy", False, False)
            OrgStructureHierarchyEnabled = checkVal = "1"
            ReloadCategoryLists()
        End If
        Return OrgStructureHierarchyEnabled
    End Function
    'reload the primary, secondary and additional category lists
    Private Sub ReloadCategoryLists()
        On Error Resume Next
        ' Each list comes from the Audit_Activity lookup for its own field. Under On Error Resume
        ' Next, a failed load skips the assignment and leaves that list at its previous value,
        ' possibly Nothing.
        _primCatList = SysLookupsCustomSetting(LKUP_FILLIST, _tblAuditActivity, "Primary_Category")
        _secCatList = SysLookupsCustomSetting(LKUP_FILLIST, _tblAuditActivity, "Secondary_Category")
        _addCatList = SysLookupsCustomSetting(LKUP_FILLIST, _tblAuditActivity, "Additional_Category")
    End Sub
    'given the primary/secondary selected value, get the corresponding list items
    Friend Function ReadOrgStructureList(ByVal primaryValue As String, ByVal secondaryValue As String) As ArrayList
        ' With only primaryValue, returns the distinct second parts of secondary entries shaped
        ' "primary:secondary". With secondaryValue too, returns the distinct third parts of
        ' additional entries shaped "primary:secondary:additional". For example, secondary entries
        ' "East:Sales", "East:Ops" and "West:Sales" with primary "East" give Sales and Ops; "East
        ' : Sales : North" with East and Sales gives North, since parts are trimmed.
        Dim outList As New ArrayList
        Dim i As Integer = 0
        Dim inCount As Integer = 0

        Try
            ' The lists load here only on first use; later changes to the lookups need
            ' IsOrgStructureHierarchy to run again.
            If _primCatList Is Nothing Then ReloadCategoryLists()
            ' An empty primary value, an empty primary list or a missing secondary list all fall
            ' through to an empty result.
            If primaryValue.Length > 0 Then
                If _primCatList IsNot Nothing Then
                    If _primCatList.Count > 0 Then
                        If _secCatList IsNot Nothing Then
                            If secondaryValue.Length > 0 Then
                                ' The upper bound becomes -1 when the additional list is Nothing,
                                ' so the loop body never runs and Item is never called on a
                                ' missing list.
                                For inCount = 0 To If(_addCatList IsNot Nothing, _addCatList.Count, 0) - 1
                                    Dim listitem As String = _addCatList.Item(inCount).ToString
                                    If listitem.Contains(":") Then
                                        Dim values() As String = listitem.Split(":"c)
                                        ' Entries with any other number of colon-separated parts
                                        ' are skipped, so a two-part entry in the additional list
                                        ' contributes nothing.
                                        If values.Length = 3 Then
                                            Dim cat1 As String = values(0).Trim
                                            Dim cat2 As String = values(1).Trim
                                            Dim cat3 As String = values(2).Trim
                                            ' Both parts must match the selected values after
                                            ' trimming, and the duplicate check keeps each third
                                            ' part only once in its first-seen order.
                                            If cat1 = primaryValue And cat2 = secondaryValue Then
                                                If Not outList.Contains(cat3) Then outList.Add(cat3)
                                            End If
                                        End If
                                        values = Nothing
                                    End If
                                Next
                            Else
                                For i = 0 To _secCatList.Count - 1
                                    Dim listitem As String = _secCatList.Item(i).ToString
                                    If listitem.Contains(":") Then
                                        Dim values() As String = listitem.Split(":"c)
                                        If values.Length = 2 Then
                                            Dim cat1 As String = values(0).Trim
                                            Dim cat2 As String = values(1).Trim
                                            If cat1 = primaryValue Then
                                                If Not outList.Contains(cat2) Then outList.Add(cat2)
                                            End If
                                        End If
                                        values = Nothing
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
            ' On an exception the caller gets Nothing rather than an empty list, so callers must
            ' check for it before using the result.
            outList = Nothing
        End Try
        Return outList
    End Function
#End Region
#Region "Scheduler settings"
    ''' <summary>
    ''' Copied from gPlanner's values when the module initializes.
    ''' </summary>
    Friend SchedulerStatusList As String = gPlanner.PLANNER_STATUS_LIST
    Friend SchedulerStatusColors As String = gPlanner.PLANNER_STATUS_COLOR
    Friend SchedulerStatusField As String = gPlanner.PLANNER_STATUS_FIELD
#End Region
    ''' <summary>
    ''' Returns the three category setting keys joined with pipes, in primary, secondary, additional
    ''' order.
    ''' </summary>
    Friend Function CustomSettingNames() As String
        Dim outVal As String = ""

        outVal = SETTING_AUDIT_PRIMARY_CATEGORY & "|" & SETTING_AUDIT_SECONDARY_CATEGORY & "|" & SETTING_AUDIT_ADDTIONAL_CATEGORY

        Return outVal
    End Function
#End Region


End Module
