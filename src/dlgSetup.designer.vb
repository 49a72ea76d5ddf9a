Partial Class dlgSetup
    Inherits baseCode8.baseDlg

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSetup))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepHelp = New System.Windows.Forms.ToolStripSeparator()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.General = New System.Windows.Forms.TabPage()
        Me.btnGeneralSave = New System.Windows.Forms.Button()
        Me.pnlPreferences = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPrefs = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.pnlSQLServer = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.btnSQLServer = New System.Windows.Forms.Button()
        Me.pnlReports = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.btnReportSettings = New System.Windows.Forms.Button()
        Me.pnlSupport = New System.Windows.Forms.TableLayoutPanel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblSupport = New System.Windows.Forms.Label()
        Me.lblWebAddress = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkIT = New System.Windows.Forms.CheckBox()
        Me.chkPA = New System.Windows.Forms.CheckBox()
        Me.chkRA = New System.Windows.Forms.CheckBox()
        Me.pnlSecurity = New System.Windows.Forms.TableLayoutPanel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.btnSecurity = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.chkSecurityEnable = New System.Windows.Forms.CheckBox()
        Me.chkSecurityWinLogin = New System.Windows.Forms.CheckBox()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.OrgStructure = New System.Windows.Forms.TabPage()
        Me.pnlOrgStructure = New System.Windows.Forms.TableLayoutPanel()
        Me.lblChg1 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CtrlCustomOpts1 = New baseCode8.ctrlCustomOpts()
        Me.cboFormName = New System.Windows.Forms.ComboBox()
        Me.lblChg2 = New System.Windows.Forms.Label()
        Me.lblChg3 = New System.Windows.Forms.Label()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.lblFormHelp = New System.Windows.Forms.Label()
        Me.lblFormTitle = New System.Windows.Forms.Label()
        Me.btnClearSettings = New System.Windows.Forms.Button()
        Me.Audit_Activity = New System.Windows.Forms.TabPage()
        Me.pnlAudit = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAuditColor = New System.Windows.Forms.Button()
        Me.btnAuditSave = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblPrimary_Category = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblSecondary_Category = New System.Windows.Forms.Label()
        Me.btnPrimary_Category = New System.Windows.Forms.Button()
        Me.btnSecondary_Category = New System.Windows.Forms.Button()
        Me.Primary_Category = New System.Windows.Forms.ListBox()
        Me.Secondary_Category = New System.Windows.Forms.ListBox()
        Me.lblAudit_Status = New System.Windows.Forms.Label()
        Me.lblAudit_Type = New System.Windows.Forms.Label()
        Me.lblAudit_Rating = New System.Windows.Forms.Label()
        Me.lblAudit_Manager = New System.Windows.Forms.Label()
        Me.btnAudit_Status = New System.Windows.Forms.Button()
        Me.btnAudit_Type = New System.Windows.Forms.Button()
        Me.btnAudit_Rating = New System.Windows.Forms.Button()
        Me.btnAudit_Manager = New System.Windows.Forms.Button()
        Me.Audit_Status = New System.Windows.Forms.ListBox()
        Me.Audit_Type = New System.Windows.Forms.ListBox()
        Me.Audit_Rating = New System.Windows.Forms.ListBox()
        Me.Audit_InCharge = New System.Windows.Forms.ListBox()
        Me.lblAudit_InCharge = New System.Windows.Forms.Label()
        Me.btnAudit_InCharge = New System.Windows.Forms.Button()
        Me.lblAdditional_Category = New System.Windows.Forms.Label()
        Me.btnAdditional_Category = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Additional_Category = New System.Windows.Forms.ListBox()
        Me.Audit_Manager = New System.Windows.Forms.ListBox()
        Me.chkHierarchy = New System.Windows.Forms.CheckBox()
        Me.Audit_Fieldwork = New System.Windows.Forms.TabPage()
        Me.LabelHelp2 = New System.Windows.Forms.Label()
        Me.pnlFieldwork = New System.Windows.Forms.TableLayoutPanel()
        Me.Workpaper_Approval_Level = New System.Windows.Forms.ListBox()
        Me.Workpaper_InReview_Editor = New System.Windows.Forms.ListBox()
        Me.lblWorkpaper_InReview_Editor = New System.Windows.Forms.Label()
        Me.lblWorkpaper_Approval_Level = New System.Windows.Forms.Label()
        Me.btnWorkpaper_InReview_Editor = New System.Windows.Forms.Button()
        Me.btnWorkpaper_Approval_Level = New System.Windows.Forms.Button()
        Me.btnFieldworkSave = New System.Windows.Forms.Button()
        Me.lblWorkpaper_Status = New System.Windows.Forms.Label()
        Me.btnWorkpaper_Status = New System.Windows.Forms.Button()
        Me.Workpaper_Status = New System.Windows.Forms.ListBox()
        Me.btnFieldworkColor = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Audit_Findings = New System.Windows.Forms.TabPage()
        Me.pnlFindings = New System.Windows.Forms.TableLayoutPanel()
        Me.pnl1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnFindingsSave = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Finding_Category = New System.Windows.Forms.ListBox()
        Me.btnFinding_Category = New System.Windows.Forms.Button()
        Me.lblFinding_Status = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFinding_Group = New System.Windows.Forms.Label()
        Me.btnFinding_Group = New System.Windows.Forms.Button()
        Me.Finding_Group = New System.Windows.Forms.ListBox()
        Me.lblFinding_Type = New System.Windows.Forms.Label()
        Me.btnFinding_Type = New System.Windows.Forms.Button()
        Me.Finding_Type = New System.Windows.Forms.ListBox()
        Me.btnFindingsColor = New System.Windows.Forms.Button()
        Me.Corrective_Actions = New System.Windows.Forms.TabPage()
        Me.pnlCorrectiveActions = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCorrectiveActionsSave = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Person_Assigned = New System.Windows.Forms.ListBox()
        Me.btnPerson_Assigned = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblAction_Status = New System.Windows.Forms.Label()
        Me.btnAction_Status = New System.Windows.Forms.Button()
        Me.Action_Status = New System.Windows.Forms.ListBox()
        Me.btnActionPlan = New System.Windows.Forms.Button()
        Me.lblPerson_Assigned = New System.Windows.Forms.Label()
        Me.Process_Audits = New System.Windows.Forms.TabPage()
        Me.pnlProcessAudit = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRisk_Group = New System.Windows.Forms.Label()
        Me.lblRisk_Category = New System.Windows.Forms.Label()
        Me.btnRisk_Group = New System.Windows.Forms.Button()
        Me.btnRisk_Category = New System.Windows.Forms.Button()
        Me.Risk_Category = New System.Windows.Forms.ListBox()
        Me.Risk_Group = New System.Windows.Forms.ListBox()
        Me.lblProcess_Subject = New System.Windows.Forms.Label()
        Me.lblProcess_SubProcess = New System.Windows.Forms.Label()
        Me.btnProcess_Subject = New System.Windows.Forms.Button()
        Me.btnProcess_SubProcess = New System.Windows.Forms.Button()
        Me.Process_Subject = New System.Windows.Forms.ListBox()
        Me.Process_SubProcess = New System.Windows.Forms.ListBox()
        Me.btnRiskColor = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnRASave = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Audit_Controls = New System.Windows.Forms.TabPage()
        Me.pnlControls = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnControl_Category = New System.Windows.Forms.Button()
        Me.lblControl_Category = New System.Windows.Forms.Label()
        Me.Control_Category = New System.Windows.Forms.ListBox()
        Me.btnControl_Group = New System.Windows.Forms.Button()
        Me.lblControl_Group = New System.Windows.Forms.Label()
        Me.Control_Group = New System.Windows.Forms.ListBox()
        Me.lblControl_In_Scope = New System.Windows.Forms.Label()
        Me.lblControl_Objective = New System.Windows.Forms.Label()
        Me.btnControl_In_Scope = New System.Windows.Forms.Button()
        Me.btnControl_Objective = New System.Windows.Forms.Button()
        Me.Control_In_Scope = New System.Windows.Forms.ListBox()
        Me.Control_Objective = New System.Windows.Forms.ListBox()
        Me.lblControl_Assertions = New System.Windows.Forms.Label()
        Me.btnControl_Assertions = New System.Windows.Forms.Button()
        Me.Control_Assertions = New System.Windows.Forms.ListBox()
        Me.lblControl_COSO_Reference = New System.Windows.Forms.Label()
        Me.btnControl_COSO_Reference = New System.Windows.Forms.Button()
        Me.Control_COSO_Reference = New System.Windows.Forms.ListBox()
        Me.lblControl_Name = New System.Windows.Forms.Label()
        Me.btnControl_Name = New System.Windows.Forms.Button()
        Me.Control_Name = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblControl_Type = New System.Windows.Forms.Label()
        Me.btnControl_Type = New System.Windows.Forms.Button()
        Me.Control_Type = New System.Windows.Forms.ListBox()
        Me.lblControl_Operator = New System.Windows.Forms.Label()
        Me.btnControl_Operator = New System.Windows.Forms.Button()
        Me.Control_Operator = New System.Windows.Forms.ListBox()
        Me.Control_Method = New System.Windows.Forms.ListBox()
        Me.btnControl_Method = New System.Windows.Forms.Button()
        Me.lblControl_Method = New System.Windows.Forms.Label()
        Me.lblControl_Specialized_Skills = New System.Windows.Forms.Label()
        Me.btnControl_Specialized_Skills = New System.Windows.Forms.Button()
        Me.Control_Specialized_Skills = New System.Windows.Forms.ListBox()
        Me.lblControl_Key = New System.Windows.Forms.Label()
        Me.btnControl_Key = New System.Windows.Forms.Button()
        Me.Control_Key = New System.Windows.Forms.ListBox()
        Me.Control_Frequency = New System.Windows.Forms.ListBox()
        Me.btnControl_Frequency = New System.Windows.Forms.Button()
        Me.lblControl_Frequency = New System.Windows.Forms.Label()
        Me.btnControlsSave = New System.Windows.Forms.Button()
        Me.mnuLists = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miListCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepList1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miListPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.General.SuspendLayout()
        Me.pnlPreferences.SuspendLayout()
        Me.pnlSQLServer.SuspendLayout()
        Me.pnlReports.SuspendLayout()
        Me.pnlSupport.SuspendLayout()
        Me.pnlSecurity.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OrgStructure.SuspendLayout()
        Me.pnlOrgStructure.SuspendLayout()
        Me.Audit_Activity.SuspendLayout()
        Me.pnlAudit.SuspendLayout()
        Me.Audit_Fieldwork.SuspendLayout()
        Me.pnlFieldwork.SuspendLayout()
        Me.Audit_Findings.SuspendLayout()
        Me.pnlFindings.SuspendLayout()
        Me.Corrective_Actions.SuspendLayout()
        Me.pnlCorrectiveActions.SuspendLayout()
        Me.Process_Audits.SuspendLayout()
        Me.pnlProcessAudit.SuspendLayout()
        Me.Audit_Controls.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.mnuLists.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1098, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(101, 22)
        Me.btnOK.Text = "Save && Close"
        '
        'sepCancel
        '
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 25)
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'sepHelp
        '
        Me.sepHelp.Name = "sepHelp"
        Me.sepHelp.Size = New System.Drawing.Size(6, 25)
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.General)
        Me.TabControl1.Controls.Add(Me.OrgStructure)
        Me.TabControl1.Controls.Add(Me.Audit_Activity)
        Me.TabControl1.Controls.Add(Me.Audit_Fieldwork)
        Me.TabControl1.Controls.Add(Me.Audit_Findings)
        Me.TabControl1.Controls.Add(Me.Corrective_Actions)
        Me.TabControl1.Controls.Add(Me.Process_Audits)
        Me.TabControl1.Controls.Add(Me.Audit_Controls)
        Me.TabControl1.Location = New System.Drawing.Point(12, 37)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1074, 613)
        Me.TabControl1.TabIndex = 1
        '
        'General
        '
        Me.General.Controls.Add(Me.btnGeneralSave)
        Me.General.Controls.Add(Me.pnlPreferences)
        Me.General.Controls.Add(Me.pnlSQLServer)
        Me.General.Controls.Add(Me.pnlReports)
        Me.General.Controls.Add(Me.pnlSupport)
        Me.General.Controls.Add(Me.pnlSecurity)
        Me.General.Controls.Add(Me.picLogo)
        Me.General.Location = New System.Drawing.Point(4, 24)
        Me.General.Name = "General"
        Me.General.Padding = New System.Windows.Forms.Padding(3)
        Me.General.Size = New System.Drawing.Size(1066, 585)
        Me.General.TabIndex = 0
        Me.General.Text = "General Options"
        Me.General.UseVisualStyleBackColor = True
        '
        'btnGeneralSave
        '
        Me.btnGeneralSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnGeneralSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnGeneralSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGeneralSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGeneralSave.Location = New System.Drawing.Point(47, 108)
        Me.btnGeneralSave.Name = "btnGeneralSave"
        Me.btnGeneralSave.Size = New System.Drawing.Size(169, 24)
        Me.btnGeneralSave.TabIndex = 2
        Me.btnGeneralSave.Text = "Save General Settings"
        Me.btnGeneralSave.UseVisualStyleBackColor = False
        '
        'pnlPreferences
        '
        Me.pnlPreferences.ColumnCount = 2
        Me.pnlPreferences.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlPreferences.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlPreferences.Controls.Add(Me.btnPrefs, 1, 1)
        Me.pnlPreferences.Controls.Add(Me.Label35, 0, 0)
        Me.pnlPreferences.Controls.Add(Me.Label43, 1, 0)
        Me.pnlPreferences.Location = New System.Drawing.Point(550, 369)
        Me.pnlPreferences.Name = "pnlPreferences"
        Me.pnlPreferences.RowCount = 3
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlPreferences.Size = New System.Drawing.Size(449, 75)
        Me.pnlPreferences.TabIndex = 9
        '
        'btnPrefs
        '
        Me.btnPrefs.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnPrefs.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPrefs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrefs.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrefs.ForeColor = System.Drawing.Color.Navy
        Me.btnPrefs.Location = New System.Drawing.Point(116, 32)
        Me.btnPrefs.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPrefs.Name = "btnPrefs"
        Me.btnPrefs.Size = New System.Drawing.Size(226, 26)
        Me.btnPrefs.TabIndex = 0
        Me.btnPrefs.Tag = ""
        Me.btnPrefs.Text = "Backup Options / User Preferences"
        Me.btnPrefs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPrefs.UseMnemonic = False
        Me.btnPrefs.UseVisualStyleBackColor = False
        '
        'Label35
        '
        Me.Label35.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(3, 5)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(108, 15)
        Me.Label35.TabIndex = 32
        Me.Label35.Text = "User Preferences"
        '
        'Label43
        '
        Me.Label43.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(125, 5)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(313, 15)
        Me.Label43.TabIndex = 41
        Me.Label43.Text = "Setup Backup & Restore Options / Personal Preferences"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label43.UseMnemonic = False
        '
        'pnlSQLServer
        '
        Me.pnlSQLServer.ColumnCount = 1
        Me.pnlSQLServer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSQLServer.Controls.Add(Me.Label3, 0, 0)
        Me.pnlSQLServer.Controls.Add(Me.Label42, 0, 1)
        Me.pnlSQLServer.Controls.Add(Me.btnSQLServer, 0, 2)
        Me.pnlSQLServer.Location = New System.Drawing.Point(550, 450)
        Me.pnlSQLServer.Name = "pnlSQLServer"
        Me.pnlSQLServer.RowCount = 4
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSQLServer.Size = New System.Drawing.Size(449, 100)
        Me.pnlSQLServer.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 15)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "SQL Server Setup"
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(18, 30)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(413, 15)
        Me.Label42.TabIndex = 41
        Me.Label42.Text = "Click the button below to change the SQL Server Login Name & Password."
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label42.UseMnemonic = False
        '
        'btnSQLServer
        '
        Me.btnSQLServer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSQLServer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSQLServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQLServer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSQLServer.ForeColor = System.Drawing.Color.Navy
        Me.btnSQLServer.Location = New System.Drawing.Point(111, 57)
        Me.btnSQLServer.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSQLServer.Name = "btnSQLServer"
        Me.btnSQLServer.Size = New System.Drawing.Size(226, 26)
        Me.btnSQLServer.TabIndex = 0
        Me.btnSQLServer.Tag = ""
        Me.btnSQLServer.Text = "Update SQL Server Settings"
        Me.btnSQLServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSQLServer.UseVisualStyleBackColor = False
        '
        'pnlReports
        '
        Me.pnlReports.ColumnCount = 1
        Me.pnlReports.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlReports.Controls.Add(Me.Label4, 0, 0)
        Me.pnlReports.Controls.Add(Me.Label34, 0, 1)
        Me.pnlReports.Controls.Add(Me.btnReportSettings, 0, 2)
        Me.pnlReports.Location = New System.Drawing.Point(550, 20)
        Me.pnlReports.Name = "pnlReports"
        Me.pnlReports.RowCount = 4
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlReports.Size = New System.Drawing.Size(449, 99)
        Me.pnlReports.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 15)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Report Custom Settings"
        '
        'Label34
        '
        Me.Label34.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 30)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(420, 15)
        Me.Label34.TabIndex = 41
        Me.Label34.Text = "Click the button below to setup Company Information & Report preferences."
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label34.UseMnemonic = False
        '
        'btnReportSettings
        '
        Me.btnReportSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReportSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReportSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReportSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportSettings.ForeColor = System.Drawing.Color.Navy
        Me.btnReportSettings.Location = New System.Drawing.Point(111, 57)
        Me.btnReportSettings.Margin = New System.Windows.Forms.Padding(2)
        Me.btnReportSettings.Name = "btnReportSettings"
        Me.btnReportSettings.Size = New System.Drawing.Size(226, 26)
        Me.btnReportSettings.TabIndex = 0
        Me.btnReportSettings.Tag = ""
        Me.btnReportSettings.Text = "Report Custom Settings"
        Me.btnReportSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnReportSettings.UseVisualStyleBackColor = False
        '
        'pnlSupport
        '
        Me.pnlSupport.ColumnCount = 2
        Me.pnlSupport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.pnlSupport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSupport.Controls.Add(Me.Label36, 0, 1)
        Me.pnlSupport.Controls.Add(Me.lblSupport, 1, 2)
        Me.pnlSupport.Controls.Add(Me.lblWebAddress, 1, 1)
        Me.pnlSupport.Controls.Add(Me.Label40, 0, 0)
        Me.pnlSupport.Controls.Add(Me.Label8, 1, 5)
        Me.pnlSupport.Controls.Add(Me.chkIT, 1, 7)
        Me.pnlSupport.Controls.Add(Me.chkPA, 1, 6)
        Me.pnlSupport.Controls.Add(Me.chkRA, 1, 8)
        Me.pnlSupport.Location = New System.Drawing.Point(37, 149)
        Me.pnlSupport.Name = "pnlSupport"
        Me.pnlSupport.RowCount = 11
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSupport.Size = New System.Drawing.Size(455, 368)
        Me.pnlSupport.TabIndex = 6
        '
        'Label36
        '
        Me.Label36.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(3, 30)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(99, 15)
        Me.Label36.TabIndex = 7
        Me.Label36.Text = "Visit us online at:"
        '
        'lblSupport
        '
        Me.lblSupport.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSupport.AutoSize = True
        Me.lblSupport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSupport.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupport.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblSupport.Location = New System.Drawing.Point(123, 55)
        Me.lblSupport.Name = "lblSupport"
        Me.lblSupport.Size = New System.Drawing.Size(156, 15)
        Me.lblSupport.TabIndex = 1
        Me.lblSupport.Text = "Click here to email Support"
        '
        'lblWebAddress
        '
        Me.lblWebAddress.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblWebAddress.AutoSize = True
        Me.lblWebAddress.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblWebAddress.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebAddress.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblWebAddress.Location = New System.Drawing.Point(123, 30)
        Me.lblWebAddress.Name = "lblWebAddress"
        Me.lblWebAddress.Size = New System.Drawing.Size(146, 15)
        Me.lblWebAddress.TabIndex = 0
        Me.lblWebAddress.Text = "https://www.vendor.example"
        '
        'Label40
        '
        Me.Label40.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label40.AutoSize = True
        Me.pnlSupport.SetColumnSpan(Me.Label40, 2)
        Me.Label40.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(3, 5)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(158, 15)
        Me.Label40.TabIndex = 6
        Me.Label40.Text = "Contact & Support Options"
        Me.Label40.UseMnemonic = False
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(123, 125)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(281, 82)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "For Testing ONLY!  If nothing checked the application runs as a Basic Package." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You must clo" & _
    "se the Setup Wizard and reopen it to see the changes on this form."
        '
        'chkIT
        '
        Me.chkIT.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkIT.AutoSize = True
        Me.chkIT.Location = New System.Drawing.Point(123, 242)
        Me.chkIT.Name = "chkIT"
        Me.chkIT.Size = New System.Drawing.Size(149, 19)
        Me.chkIT.TabIndex = 34
        Me.chkIT.Text = "Enable Issue Tracking"
        Me.chkIT.UseMnemonic = False
        Me.chkIT.UseVisualStyleBackColor = True
        '
        'chkPA
        '
        Me.chkPA.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkPA.AutoSize = True
        Me.chkPA.Location = New System.Drawing.Point(123, 212)
        Me.chkPA.Name = "chkPA"
        Me.chkPA.Size = New System.Drawing.Size(160, 19)
        Me.chkPA.TabIndex = 36
        Me.chkPA.Text = "Enable Process Auditing"
        Me.chkPA.UseMnemonic = False
        Me.chkPA.UseVisualStyleBackColor = True
        '
        'chkRA
        '
        Me.chkRA.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkRA.AutoSize = True
        Me.chkRA.Location = New System.Drawing.Point(123, 272)
        Me.chkRA.Name = "chkRA"
        Me.chkRA.Size = New System.Drawing.Size(165, 19)
        Me.chkRA.TabIndex = 8
        Me.chkRA.Text = "Enable Risk Assessment"
        Me.chkRA.UseMnemonic = False
        Me.chkRA.UseVisualStyleBackColor = True
        '
        'pnlSecurity
        '
        Me.pnlSecurity.ColumnCount = 2
        Me.pnlSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSecurity.Controls.Add(Me.Label41, 1, 0)
        Me.pnlSecurity.Controls.Add(Me.btnSecurity, 0, 3)
        Me.pnlSecurity.Controls.Add(Me.Label37, 0, 0)
        Me.pnlSecurity.Controls.Add(Me.Label38, 0, 1)
        Me.pnlSecurity.Controls.Add(Me.Label39, 0, 4)
        Me.pnlSecurity.Controls.Add(Me.chkSecurityEnable, 1, 2)
        Me.pnlSecurity.Controls.Add(Me.chkSecurityWinLogin, 1, 5)
        Me.pnlSecurity.Location = New System.Drawing.Point(550, 138)
        Me.pnlSecurity.Name = "pnlSecurity"
        Me.pnlSecurity.RowCount = 7
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.Size = New System.Drawing.Size(449, 218)
        Me.pnlSecurity.TabIndex = 8
        '
        'Label41
        '
        Me.Label41.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Navy
        Me.Label41.Location = New System.Drawing.Point(116, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(323, 37)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "See the section called ""Security Setup"" in the essentialAudit Installation & Setup " & _
    "Guide for more information."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label41.UseMnemonic = False
        '
        'btnSecurity
        '
        Me.btnSecurity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSecurity.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSecurity.SetColumnSpan(Me.btnSecurity, 2)
        Me.btnSecurity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSecurity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecurity.ForeColor = System.Drawing.Color.Navy
        Me.btnSecurity.Location = New System.Drawing.Point(111, 94)
        Me.btnSecurity.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSecurity.Name = "btnSecurity"
        Me.btnSecurity.Size = New System.Drawing.Size(226, 26)
        Me.btnSecurity.TabIndex = 1
        Me.btnSecurity.Tag = ""
        Me.btnSecurity.Text = "Setup Users & Passwords"
        Me.btnSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSecurity.UseMnemonic = False
        Me.btnSecurity.UseVisualStyleBackColor = False
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(3, 11)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(101, 15)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "Security Options"
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label38.AutoSize = True
        Me.pnlSecurity.SetColumnSpan(Me.Label38, 2)
        Me.Label38.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(3, 42)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(367, 15)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "Check if users will be required to enter Login Name and Password"
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.pnlSecurity.SetColumnSpan(Me.Label39, 2)
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(3, 127)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(430, 53)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = resources.GetString("Label39.Text")
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkSecurityEnable
        '
        Me.chkSecurityEnable.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkSecurityEnable.AutoSize = True
        Me.chkSecurityEnable.Location = New System.Drawing.Point(110, 65)
        Me.chkSecurityEnable.Name = "chkSecurityEnable"
        Me.chkSecurityEnable.Size = New System.Drawing.Size(152, 19)
        Me.chkSecurityEnable.TabIndex = 0
        Me.chkSecurityEnable.Text = "Enable Security Logins"
        Me.chkSecurityEnable.UseMnemonic = False
        Me.chkSecurityEnable.UseVisualStyleBackColor = True
        '
        'chkSecurityWinLogin
        '
        Me.chkSecurityWinLogin.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkSecurityWinLogin.AutoSize = True
        Me.chkSecurityWinLogin.Location = New System.Drawing.Point(110, 183)
        Me.chkSecurityWinLogin.Name = "chkSecurityWinLogin"
        Me.chkSecurityWinLogin.Size = New System.Drawing.Size(180, 19)
        Me.chkSecurityWinLogin.TabIndex = 2
        Me.chkSecurityWinLogin.Text = "Enable Windows Auto-Login"
        Me.chkSecurityWinLogin.UseMnemonic = False
        Me.chkSecurityWinLogin.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        Me.picLogo.BackgroundImage = CType(resources.GetObject("picLogo.BackgroundImage"), System.Drawing.Image)
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picLogo.Location = New System.Drawing.Point(18, 20)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(282, 73)
        Me.picLogo.TabIndex = 1
        Me.picLogo.TabStop = False
        '
        'OrgStructure
        '
        Me.OrgStructure.Controls.Add(Me.pnlOrgStructure)
        Me.OrgStructure.Location = New System.Drawing.Point(4, 24)
        Me.OrgStructure.Name = "OrgStructure"
        Me.OrgStructure.Size = New System.Drawing.Size(1066, 585)
        Me.OrgStructure.TabIndex = 4
        Me.OrgStructure.Text = "Custom Form Designer"
        Me.OrgStructure.UseVisualStyleBackColor = True
        '
        'pnlOrgStructure
        '
        Me.pnlOrgStructure.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOrgStructure.ColumnCount = 8
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrgStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrgStructure.Controls.Add(Me.lblChg1, 1, 1)
        Me.pnlOrgStructure.Controls.Add(Me.Label26, 0, 0)
        Me.pnlOrgStructure.Controls.Add(Me.CtrlCustomOpts1, 1, 2)
        Me.pnlOrgStructure.Controls.Add(Me.cboFormName, 2, 0)
        Me.pnlOrgStructure.Controls.Add(Me.lblChg2, 2, 1)
        Me.pnlOrgStructure.Controls.Add(Me.lblChg3, 3, 1)
        Me.pnlOrgStructure.Controls.Add(Me.btnPreview, 4, 1)
        Me.pnlOrgStructure.Controls.Add(Me.lblFormHelp, 6, 2)
        Me.pnlOrgStructure.Controls.Add(Me.lblFormTitle, 6, 1)
        Me.pnlOrgStructure.Controls.Add(Me.btnClearSettings, 6, 3)
        Me.pnlOrgStructure.Location = New System.Drawing.Point(20, 22)
        Me.pnlOrgStructure.Name = "pnlOrgStructure"
        Me.pnlOrgStructure.RowCount = 5
        Me.pnlOrgStructure.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlOrgStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrgStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrgStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrgStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrgStructure.Size = New System.Drawing.Size(1012, 563)
        Me.pnlOrgStructure.TabIndex = 1
        '
        'lblChg1
        '
        Me.lblChg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblChg1.AutoSize = True
        Me.lblChg1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChg1.ForeColor = System.Drawing.Color.Green
        Me.lblChg1.Location = New System.Drawing.Point(50, 39)
        Me.lblChg1.Name = "lblChg1"
        Me.lblChg1.Size = New System.Drawing.Size(70, 15)
        Me.lblChg1.TabIndex = 20
        Me.lblChg1.Text = "Click 'Save'"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label26.AutoSize = True
        Me.pnlOrgStructure.SetColumnSpan(Me.Label26, 2)
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(3, 7)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(134, 15)
        Me.Label26.TabIndex = 19
        Me.Label26.Text = "Select the Form >>>>>"
        '
        'CtrlCustomOpts1
        '
        Me.CtrlCustomOpts1.AutoScroll = True
        Me.CtrlCustomOpts1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CtrlCustomOpts1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlOrgStructure.SetColumnSpan(Me.CtrlCustomOpts1, 4)
        Me.CtrlCustomOpts1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrlCustomOpts1.Location = New System.Drawing.Point(33, 66)
        Me.CtrlCustomOpts1.Name = "CtrlCustomOpts1"
        Me.pnlOrgStructure.SetRowSpan(Me.CtrlCustomOpts1, 2)
        Me.CtrlCustomOpts1.Size = New System.Drawing.Size(818, 476)
        Me.CtrlCustomOpts1.TabIndex = 21
        '
        'cboFormName
        '
        Me.cboFormName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboFormName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFormName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFormName.BackColor = System.Drawing.Color.White
        Me.pnlOrgStructure.SetColumnSpan(Me.cboFormName, 2)
        Me.cboFormName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormName.ForeColor = System.Drawing.Color.Black
        Me.cboFormName.FormattingEnabled = True
        Me.cboFormName.Location = New System.Drawing.Point(143, 4)
        Me.cboFormName.Name = "cboFormName"
        Me.cboFormName.Size = New System.Drawing.Size(236, 23)
        Me.cboFormName.TabIndex = 0
        '
        'lblChg2
        '
        Me.lblChg2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChg2.AutoSize = True
        Me.lblChg2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChg2.ForeColor = System.Drawing.Color.Red
        Me.lblChg2.Location = New System.Drawing.Point(143, 39)
        Me.lblChg2.Name = "lblChg2"
        Me.lblChg2.Size = New System.Drawing.Size(71, 15)
        Me.lblChg2.TabIndex = 23
        Me.lblChg2.Text = "OR 'Cancel'"
        '
        'lblChg3
        '
        Me.lblChg3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblChg3.AutoSize = True
        Me.lblChg3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChg3.ForeColor = System.Drawing.Color.Black
        Me.lblChg3.Location = New System.Drawing.Point(258, 39)
        Me.lblChg3.Name = "lblChg3"
        Me.lblChg3.Size = New System.Drawing.Size(82, 15)
        Me.lblChg3.TabIndex = 24
        Me.lblChg3.Text = "...to Continue."
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnPreview.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreview.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreview.Location = New System.Drawing.Point(718, 33)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(133, 27)
        Me.btnPreview.TabIndex = 17
        Me.btnPreview.Text = "Preview Form"
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'lblFormHelp
        '
        Me.lblFormHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblFormHelp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormHelp.Location = New System.Drawing.Point(867, 63)
        Me.lblFormHelp.Name = "lblFormHelp"
        Me.lblFormHelp.Size = New System.Drawing.Size(148, 388)
        Me.lblFormHelp.TabIndex = 20
        Me.lblFormHelp.Text = "Form Description"
        Me.lblFormHelp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblFormTitle
        '
        Me.lblFormTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblFormTitle.AutoSize = True
        Me.lblFormTitle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormTitle.Location = New System.Drawing.Point(887, 39)
        Me.lblFormTitle.Name = "lblFormTitle"
        Me.lblFormTitle.Size = New System.Drawing.Size(107, 15)
        Me.lblFormTitle.TabIndex = 22
        Me.lblFormTitle.Text = "No Form Selected"
        '
        'btnClearSettings
        '
        Me.btnClearSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnClearSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnClearSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearSettings.Location = New System.Drawing.Point(889, 470)
        Me.btnClearSettings.Name = "btnClearSettings"
        Me.btnClearSettings.Size = New System.Drawing.Size(104, 56)
        Me.btnClearSettings.TabIndex = 26
        Me.btnClearSettings.Text = "Clear Form Settings"
        Me.btnClearSettings.UseVisualStyleBackColor = False
        '
        'Audit_Activity
        '
        Me.Audit_Activity.Controls.Add(Me.pnlAudit)
        Me.Audit_Activity.Location = New System.Drawing.Point(4, 24)
        Me.Audit_Activity.Name = "Audit_Activity"
        Me.Audit_Activity.Padding = New System.Windows.Forms.Padding(3)
        Me.Audit_Activity.Size = New System.Drawing.Size(1066, 585)
        Me.Audit_Activity.TabIndex = 1
        Me.Audit_Activity.Text = "Audit Activity"
        Me.Audit_Activity.UseVisualStyleBackColor = True
        '
        'pnlAudit
        '
        Me.pnlAudit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAudit.ColumnCount = 7
        Me.pnlAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlAudit.Controls.Add(Me.btnAuditColor, 5, 9)
        Me.pnlAudit.Controls.Add(Me.btnAuditSave, 5, 0)
        Me.pnlAudit.Controls.Add(Me.Label30, 0, 1)
        Me.pnlAudit.Controls.Add(Me.lblPrimary_Category, 0, 2)
        Me.pnlAudit.Controls.Add(Me.Label23, 0, 0)
        Me.pnlAudit.Controls.Add(Me.lblSecondary_Category, 1, 2)
        Me.pnlAudit.Controls.Add(Me.btnPrimary_Category, 0, 3)
        Me.pnlAudit.Controls.Add(Me.btnSecondary_Category, 1, 3)
        Me.pnlAudit.Controls.Add(Me.Primary_Category, 0, 4)
        Me.pnlAudit.Controls.Add(Me.Secondary_Category, 1, 4)
        Me.pnlAudit.Controls.Add(Me.lblAudit_Status, 0, 6)
        Me.pnlAudit.Controls.Add(Me.lblAudit_Type, 1, 6)
        Me.pnlAudit.Controls.Add(Me.lblAudit_Rating, 2, 6)
        Me.pnlAudit.Controls.Add(Me.lblAudit_Manager, 4, 6)
        Me.pnlAudit.Controls.Add(Me.btnAudit_Status, 0, 7)
        Me.pnlAudit.Controls.Add(Me.btnAudit_Type, 1, 7)
        Me.pnlAudit.Controls.Add(Me.btnAudit_Rating, 2, 7)
        Me.pnlAudit.Controls.Add(Me.btnAudit_Manager, 4, 7)
        Me.pnlAudit.Controls.Add(Me.Audit_Status, 0, 8)
        Me.pnlAudit.Controls.Add(Me.Audit_Type, 1, 8)
        Me.pnlAudit.Controls.Add(Me.Audit_Rating, 2, 8)
        Me.pnlAudit.Controls.Add(Me.Audit_InCharge, 5, 8)
        Me.pnlAudit.Controls.Add(Me.lblAudit_InCharge, 5, 6)
        Me.pnlAudit.Controls.Add(Me.btnAudit_InCharge, 5, 7)
        Me.pnlAudit.Controls.Add(Me.lblAdditional_Category, 3, 2)
        Me.pnlAudit.Controls.Add(Me.btnAdditional_Category, 3, 3)
        Me.pnlAudit.Controls.Add(Me.Label15, 1, 9)
        Me.pnlAudit.Controls.Add(Me.Additional_Category, 3, 4)
        Me.pnlAudit.Controls.Add(Me.Audit_Manager, 3, 8)
        Me.pnlAudit.Controls.Add(Me.chkHierarchy, 4, 1)
        Me.pnlAudit.Location = New System.Drawing.Point(21, 18)
        Me.pnlAudit.Name = "pnlAudit"
        Me.pnlAudit.RowCount = 10
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlAudit.Size = New System.Drawing.Size(1019, 558)
        Me.pnlAudit.TabIndex = 0
        '
        'btnAuditColor
        '
        Me.btnAuditColor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAuditColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAuditColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAuditColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuditColor.ForeColor = System.Drawing.Color.Black
        Me.btnAuditColor.Location = New System.Drawing.Point(876, 524)
        Me.btnAuditColor.Name = "btnAuditColor"
        Me.btnAuditColor.Size = New System.Drawing.Size(66, 25)
        Me.btnAuditColor.TabIndex = 40
        Me.btnAuditColor.Text = "audit"
        Me.btnAuditColor.UseVisualStyleBackColor = False
        Me.btnAuditColor.Visible = False
        '
        'btnAuditSave
        '
        Me.btnAuditSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAuditSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAuditSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAuditSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuditSave.Location = New System.Drawing.Point(853, 3)
        Me.btnAuditSave.Name = "btnAuditSave"
        Me.btnAuditSave.Size = New System.Drawing.Size(111, 24)
        Me.btnAuditSave.TabIndex = 17
        Me.btnAuditSave.Text = "Save Changes"
        Me.btnAuditSave.UseVisualStyleBackColor = False
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.pnlAudit.SetColumnSpan(Me.Label30, 4)
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(3, 37)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(605, 15)
        Me.Label30.TabIndex = 42
        Me.Label30.Text = "NOTE:  The Primary Category, Secondary Category and Addtional Category fields defi" & _
    "ne your Org Structure"
        '
        'lblPrimary_Category
        '
        Me.lblPrimary_Category.AutoSize = True
        Me.lblPrimary_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblPrimary_Category.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrimary_Category.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPrimary_Category.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrimary_Category.ForeColor = System.Drawing.Color.Black
        Me.lblPrimary_Category.Location = New System.Drawing.Point(3, 60)
        Me.lblPrimary_Category.Name = "lblPrimary_Category"
        Me.lblPrimary_Category.Size = New System.Drawing.Size(196, 25)
        Me.lblPrimary_Category.TabIndex = 8
        Me.lblPrimary_Category.Text = "Business Unit"
        Me.lblPrimary_Category.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(3, 5)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(149, 19)
        Me.Label23.TabIndex = 43
        Me.Label23.Text = "Audit Activity Lists"
        '
        'lblSecondary_Category
        '
        Me.lblSecondary_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSecondary_Category.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAudit.SetColumnSpan(Me.lblSecondary_Category, 2)
        Me.lblSecondary_Category.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecondary_Category.ForeColor = System.Drawing.Color.Black
        Me.lblSecondary_Category.Location = New System.Drawing.Point(205, 60)
        Me.lblSecondary_Category.Name = "lblSecondary_Category"
        Me.lblSecondary_Category.Size = New System.Drawing.Size(398, 25)
        Me.lblSecondary_Category.TabIndex = 9
        Me.lblSecondary_Category.Text = "Department"
        Me.lblSecondary_Category.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPrimary_Category
        '
        Me.btnPrimary_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPrimary_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPrimary_Category.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrimary_Category.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrimary_Category.Location = New System.Drawing.Point(69, 88)
        Me.btnPrimary_Category.Name = "btnPrimary_Category"
        Me.btnPrimary_Category.Size = New System.Drawing.Size(64, 24)
        Me.btnPrimary_Category.TabIndex = 1
        Me.btnPrimary_Category.Text = "Add"
        Me.btnPrimary_Category.UseVisualStyleBackColor = False
        '
        'btnSecondary_Category
        '
        Me.btnSecondary_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSecondary_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAudit.SetColumnSpan(Me.btnSecondary_Category, 2)
        Me.btnSecondary_Category.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSecondary_Category.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecondary_Category.Location = New System.Drawing.Point(372, 88)
        Me.btnSecondary_Category.Name = "btnSecondary_Category"
        Me.btnSecondary_Category.Size = New System.Drawing.Size(64, 24)
        Me.btnSecondary_Category.TabIndex = 2
        Me.btnSecondary_Category.Text = "Add"
        Me.btnSecondary_Category.UseVisualStyleBackColor = False
        '
        'Primary_Category
        '
        Me.Primary_Category.BackColor = System.Drawing.Color.White
        Me.Primary_Category.ForeColor = System.Drawing.Color.Black
        Me.Primary_Category.FormattingEnabled = True
        Me.Primary_Category.ItemHeight = 15
        Me.Primary_Category.Location = New System.Drawing.Point(3, 118)
        Me.Primary_Category.Name = "Primary_Category"
        Me.Primary_Category.Size = New System.Drawing.Size(196, 154)
        Me.Primary_Category.TabIndex = 4
        '
        'Secondary_Category
        '
        Me.Secondary_Category.BackColor = System.Drawing.Color.White
        Me.pnlAudit.SetColumnSpan(Me.Secondary_Category, 2)
        Me.Secondary_Category.ForeColor = System.Drawing.Color.Black
        Me.Secondary_Category.FormattingEnabled = True
        Me.Secondary_Category.ItemHeight = 15
        Me.Secondary_Category.Location = New System.Drawing.Point(205, 118)
        Me.Secondary_Category.Name = "Secondary_Category"
        Me.Secondary_Category.Size = New System.Drawing.Size(398, 154)
        Me.Secondary_Category.TabIndex = 5
        '
        'lblAudit_Status
        '
        Me.lblAudit_Status.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAudit_Status.AutoSize = True
        Me.lblAudit_Status.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudit_Status.ForeColor = System.Drawing.Color.Black
        Me.lblAudit_Status.Location = New System.Drawing.Point(63, 302)
        Me.lblAudit_Status.Name = "lblAudit_Status"
        Me.lblAudit_Status.Size = New System.Drawing.Size(76, 15)
        Me.lblAudit_Status.TabIndex = 3
        Me.lblAudit_Status.Text = "Audit Status"
        '
        'lblAudit_Type
        '
        Me.lblAudit_Type.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAudit_Type.AutoSize = True
        Me.lblAudit_Type.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudit_Type.ForeColor = System.Drawing.Color.Black
        Me.lblAudit_Type.Location = New System.Drawing.Point(270, 302)
        Me.lblAudit_Type.Name = "lblAudit_Type"
        Me.lblAudit_Type.Size = New System.Drawing.Size(65, 15)
        Me.lblAudit_Type.TabIndex = 42
        Me.lblAudit_Type.Text = "Audit Type"
        '
        'lblAudit_Rating
        '
        Me.lblAudit_Rating.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAudit_Rating.AutoSize = True
        Me.pnlAudit.SetColumnSpan(Me.lblAudit_Rating, 2)
        Me.lblAudit_Rating.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudit_Rating.ForeColor = System.Drawing.Color.Black
        Me.lblAudit_Rating.Location = New System.Drawing.Point(482, 302)
        Me.lblAudit_Rating.Name = "lblAudit_Rating"
        Me.lblAudit_Rating.Size = New System.Drawing.Size(75, 15)
        Me.lblAudit_Rating.TabIndex = 4
        Me.lblAudit_Rating.Text = "Audit Rating"
        '
        'lblAudit_Manager
        '
        Me.lblAudit_Manager.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAudit_Manager.AutoSize = True
        Me.lblAudit_Manager.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudit_Manager.ForeColor = System.Drawing.Color.Black
        Me.lblAudit_Manager.Location = New System.Drawing.Point(677, 302)
        Me.lblAudit_Manager.Name = "lblAudit_Manager"
        Me.lblAudit_Manager.Size = New System.Drawing.Size(89, 15)
        Me.lblAudit_Manager.TabIndex = 8
        Me.lblAudit_Manager.Text = "Audit Manager"
        '
        'btnAudit_Status
        '
        Me.btnAudit_Status.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAudit_Status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAudit_Status.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAudit_Status.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAudit_Status.Location = New System.Drawing.Point(69, 328)
        Me.btnAudit_Status.Name = "btnAudit_Status"
        Me.btnAudit_Status.Size = New System.Drawing.Size(64, 24)
        Me.btnAudit_Status.TabIndex = 7
        Me.btnAudit_Status.Text = "Add"
        Me.btnAudit_Status.UseVisualStyleBackColor = False
        '
        'btnAudit_Type
        '
        Me.btnAudit_Type.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAudit_Type.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAudit_Type.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAudit_Type.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAudit_Type.Location = New System.Drawing.Point(271, 328)
        Me.btnAudit_Type.Name = "btnAudit_Type"
        Me.btnAudit_Type.Size = New System.Drawing.Size(64, 24)
        Me.btnAudit_Type.TabIndex = 8
        Me.btnAudit_Type.Text = "Add"
        Me.btnAudit_Type.UseVisualStyleBackColor = False
        '
        'btnAudit_Rating
        '
        Me.btnAudit_Rating.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAudit_Rating.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAudit.SetColumnSpan(Me.btnAudit_Rating, 2)
        Me.btnAudit_Rating.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAudit_Rating.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAudit_Rating.Location = New System.Drawing.Point(488, 328)
        Me.btnAudit_Rating.Name = "btnAudit_Rating"
        Me.btnAudit_Rating.Size = New System.Drawing.Size(64, 24)
        Me.btnAudit_Rating.TabIndex = 9
        Me.btnAudit_Rating.Text = "Add"
        Me.btnAudit_Rating.UseVisualStyleBackColor = False
        '
        'btnAudit_Manager
        '
        Me.btnAudit_Manager.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAudit_Manager.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAudit_Manager.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAudit_Manager.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAudit_Manager.Location = New System.Drawing.Point(690, 328)
        Me.btnAudit_Manager.Name = "btnAudit_Manager"
        Me.btnAudit_Manager.Size = New System.Drawing.Size(64, 24)
        Me.btnAudit_Manager.TabIndex = 10
        Me.btnAudit_Manager.Text = "Add"
        Me.btnAudit_Manager.UseVisualStyleBackColor = False
        '
        'Audit_Status
        '
        Me.Audit_Status.BackColor = System.Drawing.Color.White
        Me.Audit_Status.ForeColor = System.Drawing.Color.Black
        Me.Audit_Status.FormattingEnabled = True
        Me.Audit_Status.ItemHeight = 15
        Me.Audit_Status.Location = New System.Drawing.Point(3, 358)
        Me.Audit_Status.Name = "Audit_Status"
        Me.Audit_Status.Size = New System.Drawing.Size(196, 154)
        Me.Audit_Status.TabIndex = 12
        '
        'Audit_Type
        '
        Me.Audit_Type.BackColor = System.Drawing.Color.White
        Me.Audit_Type.ForeColor = System.Drawing.Color.Black
        Me.Audit_Type.FormattingEnabled = True
        Me.Audit_Type.ItemHeight = 15
        Me.Audit_Type.Location = New System.Drawing.Point(205, 358)
        Me.Audit_Type.Name = "Audit_Type"
        Me.Audit_Type.Size = New System.Drawing.Size(196, 154)
        Me.Audit_Type.TabIndex = 13
        '
        'Audit_Rating
        '
        Me.Audit_Rating.BackColor = System.Drawing.Color.White
        Me.Audit_Rating.ForeColor = System.Drawing.Color.Black
        Me.Audit_Rating.FormattingEnabled = True
        Me.Audit_Rating.ItemHeight = 15
        Me.Audit_Rating.Location = New System.Drawing.Point(407, 358)
        Me.Audit_Rating.Name = "Audit_Rating"
        Me.Audit_Rating.Size = New System.Drawing.Size(196, 154)
        Me.Audit_Rating.TabIndex = 14
        '
        'Audit_InCharge
        '
        Me.Audit_InCharge.BackColor = System.Drawing.Color.White
        Me.Audit_InCharge.ForeColor = System.Drawing.Color.Black
        Me.Audit_InCharge.FormattingEnabled = True
        Me.Audit_InCharge.ItemHeight = 15
        Me.Audit_InCharge.Location = New System.Drawing.Point(811, 358)
        Me.Audit_InCharge.Name = "Audit_InCharge"
        Me.Audit_InCharge.Size = New System.Drawing.Size(196, 154)
        Me.Audit_InCharge.TabIndex = 16
        '
        'lblAudit_InCharge
        '
        Me.lblAudit_InCharge.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAudit_InCharge.AutoSize = True
        Me.lblAudit_InCharge.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudit_InCharge.ForeColor = System.Drawing.Color.Black
        Me.lblAudit_InCharge.Location = New System.Drawing.Point(864, 302)
        Me.lblAudit_InCharge.Name = "lblAudit_InCharge"
        Me.lblAudit_InCharge.Size = New System.Drawing.Size(90, 15)
        Me.lblAudit_InCharge.TabIndex = 9
        Me.lblAudit_InCharge.Text = "Audit InCharge"
        '
        'btnAudit_InCharge
        '
        Me.btnAudit_InCharge.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAudit_InCharge.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAudit_InCharge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAudit_InCharge.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAudit_InCharge.Location = New System.Drawing.Point(877, 328)
        Me.btnAudit_InCharge.Name = "btnAudit_InCharge"
        Me.btnAudit_InCharge.Size = New System.Drawing.Size(64, 24)
        Me.btnAudit_InCharge.TabIndex = 11
        Me.btnAudit_InCharge.Text = "Add"
        Me.btnAudit_InCharge.UseVisualStyleBackColor = False
        '
        'lblAdditional_Category
        '
        Me.lblAdditional_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblAdditional_Category.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAudit.SetColumnSpan(Me.lblAdditional_Category, 4)
        Me.lblAdditional_Category.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdditional_Category.ForeColor = System.Drawing.Color.Black
        Me.lblAdditional_Category.Location = New System.Drawing.Point(609, 60)
        Me.lblAdditional_Category.Name = "lblAdditional_Category"
        Me.lblAdditional_Category.Size = New System.Drawing.Size(398, 25)
        Me.lblAdditional_Category.TabIndex = 10
        Me.lblAdditional_Category.Text = "Location"
        Me.lblAdditional_Category.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnAdditional_Category
        '
        Me.btnAdditional_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAdditional_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAudit.SetColumnSpan(Me.btnAdditional_Category, 3)
        Me.btnAdditional_Category.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdditional_Category.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdditional_Category.Location = New System.Drawing.Point(776, 88)
        Me.btnAdditional_Category.Name = "btnAdditional_Category"
        Me.btnAdditional_Category.Size = New System.Drawing.Size(64, 24)
        Me.btnAdditional_Category.TabIndex = 3
        Me.btnAdditional_Category.Text = "Add"
        Me.btnAdditional_Category.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label15.AutoSize = True
        Me.pnlAudit.SetColumnSpan(Me.Label15, 4)
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(282, 529)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(446, 15)
        Me.Label15.TabIndex = 46
        Me.Label15.Text = "Double-click on a list item to delete it.  Right-click on a list to Copy & Paste " & _
    "items."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.UseMnemonic = False
        '
        'Additional_Category
        '
        Me.Additional_Category.BackColor = System.Drawing.Color.White
        Me.pnlAudit.SetColumnSpan(Me.Additional_Category, 3)
        Me.Additional_Category.ForeColor = System.Drawing.Color.Black
        Me.Additional_Category.FormattingEnabled = True
        Me.Additional_Category.ItemHeight = 15
        Me.Additional_Category.Location = New System.Drawing.Point(609, 118)
        Me.Additional_Category.Name = "Additional_Category"
        Me.Additional_Category.Size = New System.Drawing.Size(398, 154)
        Me.Additional_Category.TabIndex = 6
        '
        'Audit_Manager
        '
        Me.Audit_Manager.BackColor = System.Drawing.Color.White
        Me.pnlAudit.SetColumnSpan(Me.Audit_Manager, 2)
        Me.Audit_Manager.ForeColor = System.Drawing.Color.Black
        Me.Audit_Manager.FormattingEnabled = True
        Me.Audit_Manager.ItemHeight = 15
        Me.Audit_Manager.Location = New System.Drawing.Point(609, 358)
        Me.Audit_Manager.Name = "Audit_Manager"
        Me.Audit_Manager.Size = New System.Drawing.Size(196, 154)
        Me.Audit_Manager.TabIndex = 15
        '
        'chkHierarchy
        '
        Me.chkHierarchy.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chkHierarchy.AutoSize = True
        Me.pnlAudit.SetColumnSpan(Me.chkHierarchy, 2)
        Me.chkHierarchy.Location = New System.Drawing.Point(744, 35)
        Me.chkHierarchy.Name = "chkHierarchy"
        Me.chkHierarchy.Size = New System.Drawing.Size(263, 19)
        Me.chkHierarchy.TabIndex = 18
        Me.chkHierarchy.Text = "Check This Option to Enforce List Hierarchy"
        Me.chkHierarchy.UseMnemonic = False
        Me.chkHierarchy.UseVisualStyleBackColor = True
        '
        'Audit_Fieldwork
        '
        Me.Audit_Fieldwork.Controls.Add(Me.LabelHelp2)
        Me.Audit_Fieldwork.Controls.Add(Me.pnlFieldwork)
        Me.Audit_Fieldwork.Location = New System.Drawing.Point(4, 24)
        Me.Audit_Fieldwork.Name = "Audit_Fieldwork"
        Me.Audit_Fieldwork.Size = New System.Drawing.Size(1066, 585)
        Me.Audit_Fieldwork.TabIndex = 2
        Me.Audit_Fieldwork.Text = "Fieldwork"
        Me.Audit_Fieldwork.UseVisualStyleBackColor = True
        '
        'LabelHelp2
        '
        Me.LabelHelp2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabelHelp2.AutoSize = True
        Me.LabelHelp2.ForeColor = System.Drawing.Color.Black
        Me.LabelHelp2.Location = New System.Drawing.Point(301, 558)
        Me.LabelHelp2.Name = "LabelHelp2"
        Me.LabelHelp2.Size = New System.Drawing.Size(446, 15)
        Me.LabelHelp2.TabIndex = 14
        Me.LabelHelp2.Text = "Double-click on a list item to delete it.  Right-click on a list to Copy & Paste " & _
    "items."
        Me.LabelHelp2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelHelp2.UseMnemonic = False
        '
        'pnlFieldwork
        '
        Me.pnlFieldwork.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFieldwork.ColumnCount = 6
        Me.pnlFieldwork.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFieldwork.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlFieldwork.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFieldwork.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlFieldwork.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFieldwork.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFieldwork.Controls.Add(Me.Workpaper_Approval_Level, 4, 3)
        Me.pnlFieldwork.Controls.Add(Me.Workpaper_InReview_Editor, 2, 3)
        Me.pnlFieldwork.Controls.Add(Me.lblWorkpaper_InReview_Editor, 2, 1)
        Me.pnlFieldwork.Controls.Add(Me.lblWorkpaper_Approval_Level, 4, 1)
        Me.pnlFieldwork.Controls.Add(Me.btnWorkpaper_InReview_Editor, 2, 2)
        Me.pnlFieldwork.Controls.Add(Me.btnWorkpaper_Approval_Level, 4, 2)
        Me.pnlFieldwork.Controls.Add(Me.btnFieldworkSave, 4, 0)
        Me.pnlFieldwork.Controls.Add(Me.lblWorkpaper_Status, 0, 1)
        Me.pnlFieldwork.Controls.Add(Me.btnWorkpaper_Status, 0, 2)
        Me.pnlFieldwork.Controls.Add(Me.Workpaper_Status, 0, 3)
        Me.pnlFieldwork.Controls.Add(Me.btnFieldworkColor, 2, 0)
        Me.pnlFieldwork.Controls.Add(Me.Label11, 0, 0)
        Me.pnlFieldwork.Location = New System.Drawing.Point(18, 16)
        Me.pnlFieldwork.Name = "pnlFieldwork"
        Me.pnlFieldwork.RowCount = 5
        Me.pnlFieldwork.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFieldwork.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlFieldwork.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFieldwork.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFieldwork.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFieldwork.Size = New System.Drawing.Size(1025, 528)
        Me.pnlFieldwork.TabIndex = 0
        '
        'Workpaper_Approval_Level
        '
        Me.Workpaper_Approval_Level.BackColor = System.Drawing.Color.White
        Me.Workpaper_Approval_Level.ForeColor = System.Drawing.Color.Black
        Me.Workpaper_Approval_Level.FormattingEnabled = True
        Me.Workpaper_Approval_Level.ItemHeight = 15
        Me.Workpaper_Approval_Level.Location = New System.Drawing.Point(645, 88)
        Me.Workpaper_Approval_Level.Name = "Workpaper_Approval_Level"
        Me.Workpaper_Approval_Level.Size = New System.Drawing.Size(295, 409)
        Me.Workpaper_Approval_Level.TabIndex = 5
        '
        'Workpaper_InReview_Editor
        '
        Me.Workpaper_InReview_Editor.BackColor = System.Drawing.Color.White
        Me.Workpaper_InReview_Editor.ForeColor = System.Drawing.Color.Black
        Me.Workpaper_InReview_Editor.FormattingEnabled = True
        Me.Workpaper_InReview_Editor.ItemHeight = 15
        Me.Workpaper_InReview_Editor.Location = New System.Drawing.Point(324, 88)
        Me.Workpaper_InReview_Editor.Name = "Workpaper_InReview_Editor"
        Me.Workpaper_InReview_Editor.Size = New System.Drawing.Size(295, 409)
        Me.Workpaper_InReview_Editor.TabIndex = 4
        '
        'lblWorkpaper_InReview_Editor
        '
        Me.lblWorkpaper_InReview_Editor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblWorkpaper_InReview_Editor.AutoSize = True
        Me.lblWorkpaper_InReview_Editor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkpaper_InReview_Editor.ForeColor = System.Drawing.Color.Black
        Me.lblWorkpaper_InReview_Editor.Location = New System.Drawing.Point(411, 35)
        Me.lblWorkpaper_InReview_Editor.Name = "lblWorkpaper_InReview_Editor"
        Me.lblWorkpaper_InReview_Editor.Size = New System.Drawing.Size(120, 15)
        Me.lblWorkpaper_InReview_Editor.TabIndex = 7
        Me.lblWorkpaper_InReview_Editor.Text = "WP In Review Editor"
        '
        'lblWorkpaper_Approval_Level
        '
        Me.lblWorkpaper_Approval_Level.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblWorkpaper_Approval_Level.AutoSize = True
        Me.lblWorkpaper_Approval_Level.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkpaper_Approval_Level.ForeColor = System.Drawing.Color.Black
        Me.lblWorkpaper_Approval_Level.Location = New System.Drawing.Point(736, 35)
        Me.lblWorkpaper_Approval_Level.Name = "lblWorkpaper_Approval_Level"
        Me.lblWorkpaper_Approval_Level.Size = New System.Drawing.Size(113, 15)
        Me.lblWorkpaper_Approval_Level.TabIndex = 5
        Me.lblWorkpaper_Approval_Level.Text = "WP Approval Level"
        '
        'btnWorkpaper_InReview_Editor
        '
        Me.btnWorkpaper_InReview_Editor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnWorkpaper_InReview_Editor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWorkpaper_InReview_Editor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWorkpaper_InReview_Editor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorkpaper_InReview_Editor.Location = New System.Drawing.Point(439, 58)
        Me.btnWorkpaper_InReview_Editor.Name = "btnWorkpaper_InReview_Editor"
        Me.btnWorkpaper_InReview_Editor.Size = New System.Drawing.Size(64, 24)
        Me.btnWorkpaper_InReview_Editor.TabIndex = 10
        Me.btnWorkpaper_InReview_Editor.Text = "Add"
        Me.btnWorkpaper_InReview_Editor.UseVisualStyleBackColor = False
        '
        'btnWorkpaper_Approval_Level
        '
        Me.btnWorkpaper_Approval_Level.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnWorkpaper_Approval_Level.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWorkpaper_Approval_Level.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWorkpaper_Approval_Level.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorkpaper_Approval_Level.Location = New System.Drawing.Point(760, 58)
        Me.btnWorkpaper_Approval_Level.Name = "btnWorkpaper_Approval_Level"
        Me.btnWorkpaper_Approval_Level.Size = New System.Drawing.Size(64, 24)
        Me.btnWorkpaper_Approval_Level.TabIndex = 11
        Me.btnWorkpaper_Approval_Level.Text = "Add"
        Me.btnWorkpaper_Approval_Level.UseVisualStyleBackColor = False
        '
        'btnFieldworkSave
        '
        Me.btnFieldworkSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFieldworkSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFieldworkSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFieldworkSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFieldworkSave.Location = New System.Drawing.Point(726, 3)
        Me.btnFieldworkSave.Name = "btnFieldworkSave"
        Me.btnFieldworkSave.Size = New System.Drawing.Size(133, 24)
        Me.btnFieldworkSave.TabIndex = 20
        Me.btnFieldworkSave.Text = "Save Changes"
        Me.btnFieldworkSave.UseVisualStyleBackColor = False
        '
        'lblWorkpaper_Status
        '
        Me.lblWorkpaper_Status.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblWorkpaper_Status.AutoSize = True
        Me.lblWorkpaper_Status.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkpaper_Status.ForeColor = System.Drawing.Color.Black
        Me.lblWorkpaper_Status.Location = New System.Drawing.Point(95, 35)
        Me.lblWorkpaper_Status.Name = "lblWorkpaper_Status"
        Me.lblWorkpaper_Status.Size = New System.Drawing.Size(111, 15)
        Me.lblWorkpaper_Status.TabIndex = 3
        Me.lblWorkpaper_Status.Text = "Workpaper Status"
        '
        'btnWorkpaper_Status
        '
        Me.btnWorkpaper_Status.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnWorkpaper_Status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWorkpaper_Status.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWorkpaper_Status.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorkpaper_Status.Location = New System.Drawing.Point(118, 58)
        Me.btnWorkpaper_Status.Name = "btnWorkpaper_Status"
        Me.btnWorkpaper_Status.Size = New System.Drawing.Size(64, 24)
        Me.btnWorkpaper_Status.TabIndex = 8
        Me.btnWorkpaper_Status.Text = "Add"
        Me.btnWorkpaper_Status.UseVisualStyleBackColor = False
        '
        'Workpaper_Status
        '
        Me.Workpaper_Status.BackColor = System.Drawing.Color.White
        Me.Workpaper_Status.ForeColor = System.Drawing.Color.Black
        Me.Workpaper_Status.FormattingEnabled = True
        Me.Workpaper_Status.ItemHeight = 15
        Me.Workpaper_Status.Location = New System.Drawing.Point(3, 88)
        Me.Workpaper_Status.Name = "Workpaper_Status"
        Me.Workpaper_Status.Size = New System.Drawing.Size(295, 409)
        Me.Workpaper_Status.TabIndex = 2
        '
        'btnFieldworkColor
        '
        Me.btnFieldworkColor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFieldworkColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFieldworkColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFieldworkColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFieldworkColor.ForeColor = System.Drawing.Color.Black
        Me.btnFieldworkColor.Location = New System.Drawing.Point(432, 3)
        Me.btnFieldworkColor.Name = "btnFieldworkColor"
        Me.btnFieldworkColor.Size = New System.Drawing.Size(79, 24)
        Me.btnFieldworkColor.TabIndex = 38
        Me.btnFieldworkColor.Text = "Fieldwork"
        Me.btnFieldworkColor.UseVisualStyleBackColor = False
        Me.btnFieldworkColor.Visible = False
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.pnlFieldwork.SetColumnSpan(Me.Label11, 2)
        Me.Label11.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(3, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(259, 20)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Programs, Checklists & Workpaper Lists"
        Me.Label11.UseMnemonic = False
        '
        'Audit_Findings
        '
        Me.Audit_Findings.Controls.Add(Me.pnlFindings)
        Me.Audit_Findings.Location = New System.Drawing.Point(4, 24)
        Me.Audit_Findings.Name = "Audit_Findings"
        Me.Audit_Findings.Size = New System.Drawing.Size(1066, 585)
        Me.Audit_Findings.TabIndex = 3
        Me.Audit_Findings.Text = "Findings"
        Me.Audit_Findings.UseVisualStyleBackColor = True
        '
        'pnlFindings
        '
        Me.pnlFindings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFindings.ColumnCount = 6
        Me.pnlFindings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFindings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlFindings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFindings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlFindings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFindings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFindings.Controls.Add(Me.pnl1, 0, 3)
        Me.pnlFindings.Controls.Add(Me.TableLayoutPanel1, 2, 3)
        Me.pnlFindings.Controls.Add(Me.TableLayoutPanel2, 4, 3)
        Me.pnlFindings.Controls.Add(Me.btnFindingsSave, 4, 0)
        Me.pnlFindings.Controls.Add(Me.Label14, 0, 0)
        Me.pnlFindings.Controls.Add(Me.Finding_Category, 2, 4)
        Me.pnlFindings.Controls.Add(Me.btnFinding_Category, 2, 2)
        Me.pnlFindings.Controls.Add(Me.lblFinding_Status, 2, 1)
        Me.pnlFindings.Controls.Add(Me.Label1, 0, 5)
        Me.pnlFindings.Controls.Add(Me.lblFinding_Group, 0, 1)
        Me.pnlFindings.Controls.Add(Me.btnFinding_Group, 0, 2)
        Me.pnlFindings.Controls.Add(Me.Finding_Group, 0, 4)
        Me.pnlFindings.Controls.Add(Me.lblFinding_Type, 4, 1)
        Me.pnlFindings.Controls.Add(Me.btnFinding_Type, 4, 2)
        Me.pnlFindings.Controls.Add(Me.Finding_Type, 4, 4)
        Me.pnlFindings.Controls.Add(Me.btnFindingsColor, 2, 0)
        Me.pnlFindings.Location = New System.Drawing.Point(18, 16)
        Me.pnlFindings.Name = "pnlFindings"
        Me.pnlFindings.RowCount = 6
        Me.pnlFindings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFindings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.pnlFindings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFindings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFindings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFindings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFindings.Size = New System.Drawing.Size(1018, 549)
        Me.pnlFindings.TabIndex = 0
        '
        'pnl1
        '
        Me.pnl1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnl1.AutoSize = True
        Me.pnl1.ColumnCount = 2
        Me.pnl1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnl1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnl1.Location = New System.Drawing.Point(150, 99)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.RowCount = 1
        Me.pnl1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnl1.Size = New System.Drawing.Size(0, 0)
        Me.pnl1.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(471, 99)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(645, 99)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel2.TabIndex = 3
        '
        'btnFindingsSave
        '
        Me.btnFindingsSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFindingsSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFindingsSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindingsSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindingsSave.Location = New System.Drawing.Point(726, 3)
        Me.btnFindingsSave.Name = "btnFindingsSave"
        Me.btnFindingsSave.Size = New System.Drawing.Size(133, 24)
        Me.btnFindingsSave.TabIndex = 6
        Me.btnFindingsSave.Text = "Save Changes"
        Me.btnFindingsSave.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(3, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(117, 19)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Findings Lists"
        '
        'Finding_Category
        '
        Me.Finding_Category.BackColor = System.Drawing.Color.White
        Me.Finding_Category.ForeColor = System.Drawing.Color.Black
        Me.Finding_Category.FormattingEnabled = True
        Me.Finding_Category.ItemHeight = 15
        Me.Finding_Category.Location = New System.Drawing.Point(324, 105)
        Me.Finding_Category.Name = "Finding_Category"
        Me.Finding_Category.Size = New System.Drawing.Size(295, 409)
        Me.Finding_Category.TabIndex = 3
        '
        'btnFinding_Category
        '
        Me.btnFinding_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinding_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFinding_Category.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFinding_Category.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinding_Category.Location = New System.Drawing.Point(439, 69)
        Me.btnFinding_Category.Name = "btnFinding_Category"
        Me.btnFinding_Category.Size = New System.Drawing.Size(64, 24)
        Me.btnFinding_Category.TabIndex = 2
        Me.btnFinding_Category.Text = "Add"
        Me.btnFinding_Category.UseVisualStyleBackColor = False
        '
        'lblFinding_Status
        '
        Me.lblFinding_Status.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblFinding_Status.AutoSize = True
        Me.lblFinding_Status.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinding_Status.ForeColor = System.Drawing.Color.Black
        Me.lblFinding_Status.Location = New System.Drawing.Point(421, 41)
        Me.lblFinding_Status.Name = "lblFinding_Category"
        Me.lblFinding_Status.Size = New System.Drawing.Size(101, 15)
        Me.lblFinding_Status.TabIndex = 14
        Me.lblFinding_Status.Text = "Finding Category"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.pnlFindings.SetColumnSpan(Me.Label1, 5)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(248, 525)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(446, 15)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Double-click on a list item to delete it.  Right-click on a list to Copy & Paste " & _
    "items."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.UseMnemonic = False
        '
        'lblFinding_Group
        '
        Me.lblFinding_Group.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblFinding_Group.AutoSize = True
        Me.lblFinding_Group.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinding_Group.ForeColor = System.Drawing.Color.Black
        Me.lblFinding_Group.Location = New System.Drawing.Point(108, 41)
        Me.lblFinding_Group.Name = "lblFinding_Group"
        Me.lblFinding_Group.Size = New System.Drawing.Size(84, 15)
        Me.lblFinding_Group.TabIndex = 47
        Me.lblFinding_Group.Text = "Finding Group"
        '
        'btnFinding_Group
        '
        Me.btnFinding_Group.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinding_Group.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFinding_Group.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFinding_Group.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinding_Group.Location = New System.Drawing.Point(118, 69)
        Me.btnFinding_Group.Name = "btnFinding_Group"
        Me.btnFinding_Group.Size = New System.Drawing.Size(64, 24)
        Me.btnFinding_Group.TabIndex = 0
        Me.btnFinding_Group.Text = "Add"
        Me.btnFinding_Group.UseVisualStyleBackColor = False
        '
        'Finding_Group
        '
        Me.Finding_Group.BackColor = System.Drawing.Color.White
        Me.Finding_Group.ForeColor = System.Drawing.Color.Black
        Me.Finding_Group.FormattingEnabled = True
        Me.Finding_Group.ItemHeight = 15
        Me.Finding_Group.Location = New System.Drawing.Point(3, 105)
        Me.Finding_Group.Name = "Finding_Group"
        Me.Finding_Group.Size = New System.Drawing.Size(295, 409)
        Me.Finding_Group.TabIndex = 1
        '
        'lblFinding_Type
        '
        Me.lblFinding_Type.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblFinding_Type.AutoSize = True
        Me.lblFinding_Type.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinding_Type.ForeColor = System.Drawing.Color.Black
        Me.lblFinding_Type.Location = New System.Drawing.Point(754, 41)
        Me.lblFinding_Type.Name = "lblFinding_Type"
        Me.lblFinding_Type.Size = New System.Drawing.Size(76, 15)
        Me.lblFinding_Type.TabIndex = 17
        Me.lblFinding_Type.Text = "Finding Type"
        '
        'btnFinding_Type
        '
        Me.btnFinding_Type.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinding_Type.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFinding_Type.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFinding_Type.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinding_Type.Location = New System.Drawing.Point(760, 69)
        Me.btnFinding_Type.Name = "btnFinding_Type"
        Me.btnFinding_Type.Size = New System.Drawing.Size(64, 24)
        Me.btnFinding_Type.TabIndex = 4
        Me.btnFinding_Type.Text = "Add"
        Me.btnFinding_Type.UseVisualStyleBackColor = False
        '
        'Finding_Type
        '
        Me.Finding_Type.BackColor = System.Drawing.Color.White
        Me.Finding_Type.ForeColor = System.Drawing.Color.Black
        Me.Finding_Type.FormattingEnabled = True
        Me.Finding_Type.ItemHeight = 15
        Me.Finding_Type.Location = New System.Drawing.Point(645, 105)
        Me.Finding_Type.Name = "Finding_Type"
        Me.Finding_Type.Size = New System.Drawing.Size(295, 409)
        Me.Finding_Type.TabIndex = 5
        '
        'btnFindingsColor
        '
        Me.btnFindingsColor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFindingsColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFindingsColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindingsColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindingsColor.ForeColor = System.Drawing.Color.Black
        Me.btnFindingsColor.Location = New System.Drawing.Point(438, 3)
        Me.btnFindingsColor.Name = "btnFindingsColor"
        Me.btnFindingsColor.Size = New System.Drawing.Size(66, 25)
        Me.btnFindingsColor.TabIndex = 48
        Me.btnFindingsColor.Text = "findings"
        Me.btnFindingsColor.UseVisualStyleBackColor = False
        Me.btnFindingsColor.Visible = False
        '
        'Corrective_Actions
        '
        Me.Corrective_Actions.Controls.Add(Me.pnlCorrectiveActions)
        Me.Corrective_Actions.Location = New System.Drawing.Point(4, 24)
        Me.Corrective_Actions.Name = "Corrective_Actions"
        Me.Corrective_Actions.Size = New System.Drawing.Size(1066, 585)
        Me.Corrective_Actions.TabIndex = 9
        Me.Corrective_Actions.Text = "Corrective Actions"
        Me.Corrective_Actions.UseVisualStyleBackColor = True
        '
        'pnlCorrectiveActions
        '
        Me.pnlCorrectiveActions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCorrectiveActions.ColumnCount = 6
        Me.pnlCorrectiveActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlCorrectiveActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlCorrectiveActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlCorrectiveActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlCorrectiveActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlCorrectiveActions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlCorrectiveActions.Controls.Add(Me.TableLayoutPanel4, 0, 3)
        Me.pnlCorrectiveActions.Controls.Add(Me.TableLayoutPanel5, 2, 3)
        Me.pnlCorrectiveActions.Controls.Add(Me.TableLayoutPanel6, 4, 3)
        Me.pnlCorrectiveActions.Controls.Add(Me.btnCorrectiveActionsSave, 4, 0)
        Me.pnlCorrectiveActions.Controls.Add(Me.Label9, 0, 0)
        Me.pnlCorrectiveActions.Controls.Add(Me.Person_Assigned, 2, 4)
        Me.pnlCorrectiveActions.Controls.Add(Me.btnPerson_Assigned, 2, 2)
        Me.pnlCorrectiveActions.Controls.Add(Me.Label13, 0, 5)
        Me.pnlCorrectiveActions.Controls.Add(Me.lblAction_Status, 0, 1)
        Me.pnlCorrectiveActions.Controls.Add(Me.btnAction_Status, 0, 2)
        Me.pnlCorrectiveActions.Controls.Add(Me.Action_Status, 0, 4)
        Me.pnlCorrectiveActions.Controls.Add(Me.btnActionPlan, 2, 0)
        Me.pnlCorrectiveActions.Controls.Add(Me.lblPerson_Assigned, 2, 1)
        Me.pnlCorrectiveActions.Location = New System.Drawing.Point(24, 18)
        Me.pnlCorrectiveActions.Name = "pnlCorrectiveActions"
        Me.pnlCorrectiveActions.RowCount = 6
        Me.pnlCorrectiveActions.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlCorrectiveActions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.pnlCorrectiveActions.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlCorrectiveActions.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlCorrectiveActions.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlCorrectiveActions.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlCorrectiveActions.Size = New System.Drawing.Size(1018, 549)
        Me.pnlCorrectiveActions.TabIndex = 1
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(150, 99)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(471, 99)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel5.TabIndex = 2
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutPanel6.AutoSize = True
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(645, 99)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel6.TabIndex = 3
        '
        'btnCorrectiveActionsSave
        '
        Me.btnCorrectiveActionsSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCorrectiveActionsSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCorrectiveActionsSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCorrectiveActionsSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCorrectiveActionsSave.Location = New System.Drawing.Point(645, 3)
        Me.btnCorrectiveActionsSave.Name = "btnCorrectiveActionsSave"
        Me.btnCorrectiveActionsSave.Size = New System.Drawing.Size(133, 24)
        Me.btnCorrectiveActionsSave.TabIndex = 6
        Me.btnCorrectiveActionsSave.Text = "Save Changes"
        Me.btnCorrectiveActionsSave.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(3, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(190, 19)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "Corrective Actions Lists"
        '
        'Person_Assigned
        '
        Me.Person_Assigned.BackColor = System.Drawing.Color.White
        Me.Person_Assigned.ForeColor = System.Drawing.Color.Black
        Me.Person_Assigned.FormattingEnabled = True
        Me.Person_Assigned.ItemHeight = 15
        Me.Person_Assigned.Location = New System.Drawing.Point(324, 105)
        Me.Person_Assigned.Name = "Person_Assigned"
        Me.Person_Assigned.Size = New System.Drawing.Size(295, 409)
        Me.Person_Assigned.TabIndex = 3
        '
        'btnPerson_Assigned
        '
        Me.btnPerson_Assigned.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPerson_Assigned.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPerson_Assigned.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPerson_Assigned.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPerson_Assigned.Location = New System.Drawing.Point(439, 69)
        Me.btnPerson_Assigned.Name = "btnPerson_Assigned"
        Me.btnPerson_Assigned.Size = New System.Drawing.Size(64, 24)
        Me.btnPerson_Assigned.TabIndex = 2
        Me.btnPerson_Assigned.Text = "Add"
        Me.btnPerson_Assigned.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label13.AutoSize = True
        Me.pnlCorrectiveActions.SetColumnSpan(Me.Label13, 5)
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(167, 525)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(446, 15)
        Me.Label13.TabIndex = 46
        Me.Label13.Text = "Double-click on a list item to delete it.  Right-click on a list to Copy & Paste " & _
    "items."
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label13.UseMnemonic = False
        '
        'lblAction_Status
        '
        Me.lblAction_Status.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAction_Status.AutoSize = True
        Me.lblAction_Status.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAction_Status.ForeColor = System.Drawing.Color.Black
        Me.lblAction_Status.Location = New System.Drawing.Point(95, 41)
        Me.lblAction_Status.Name = "lblAction_Status"
        Me.lblAction_Status.Size = New System.Drawing.Size(111, 15)
        Me.lblAction_Status.TabIndex = 47
        Me.lblAction_Status.Text = "Action Plan Status"
        '
        'btnAction_Status
        '
        Me.btnAction_Status.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAction_Status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAction_Status.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAction_Status.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAction_Status.Location = New System.Drawing.Point(118, 69)
        Me.btnAction_Status.Name = "btnAction_Status"
        Me.btnAction_Status.Size = New System.Drawing.Size(64, 24)
        Me.btnAction_Status.TabIndex = 0
        Me.btnAction_Status.Text = "Add"
        Me.btnAction_Status.UseVisualStyleBackColor = False
        '
        'Action_Status
        '
        Me.Action_Status.BackColor = System.Drawing.Color.White
        Me.Action_Status.ForeColor = System.Drawing.Color.Black
        Me.Action_Status.FormattingEnabled = True
        Me.Action_Status.ItemHeight = 15
        Me.Action_Status.Location = New System.Drawing.Point(3, 105)
        Me.Action_Status.Name = "Action_Status"
        Me.Action_Status.Size = New System.Drawing.Size(295, 409)
        Me.Action_Status.TabIndex = 1
        '
        'btnActionPlan
        '
        Me.btnActionPlan.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnActionPlan.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnActionPlan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActionPlan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActionPlan.ForeColor = System.Drawing.Color.Black
        Me.btnActionPlan.Location = New System.Drawing.Point(438, 3)
        Me.btnActionPlan.Name = "btnActionPlan"
        Me.btnActionPlan.Size = New System.Drawing.Size(66, 25)
        Me.btnActionPlan.TabIndex = 48
        Me.btnActionPlan.Text = "CorrectiveActions"
        Me.btnActionPlan.UseVisualStyleBackColor = False
        Me.btnActionPlan.Visible = False
        '
        'lblPerson_Assigned
        '
        Me.lblPerson_Assigned.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblPerson_Assigned.AutoSize = True
        Me.lblPerson_Assigned.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerson_Assigned.ForeColor = System.Drawing.Color.Black
        Me.lblPerson_Assigned.Location = New System.Drawing.Point(419, 41)
        Me.lblPerson_Assigned.Name = "lblPerson_Assigned"
        Me.lblPerson_Assigned.Size = New System.Drawing.Size(104, 15)
        Me.lblPerson_Assigned.TabIndex = 14
        Me.lblPerson_Assigned.Text = "Person Assigned"
        '
        'Process_Audits
        '
        Me.Process_Audits.Controls.Add(Me.pnlProcessAudit)
        Me.Process_Audits.Location = New System.Drawing.Point(4, 24)
        Me.Process_Audits.Name = "Process_Audits"
        Me.Process_Audits.Size = New System.Drawing.Size(1066, 585)
        Me.Process_Audits.TabIndex = 8
        Me.Process_Audits.Text = "Processes & Risks"
        Me.Process_Audits.UseVisualStyleBackColor = True
        '
        'pnlProcessAudit
        '
        Me.pnlProcessAudit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlProcessAudit.AutoSize = True
        Me.pnlProcessAudit.ColumnCount = 7
        Me.pnlProcessAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProcessAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProcessAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProcessAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProcessAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProcessAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProcessAudit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProcessAudit.Controls.Add(Me.lblRisk_Group, 4, 1)
        Me.pnlProcessAudit.Controls.Add(Me.lblRisk_Category, 5, 1)
        Me.pnlProcessAudit.Controls.Add(Me.btnRisk_Group, 4, 2)
        Me.pnlProcessAudit.Controls.Add(Me.btnRisk_Category, 5, 2)
        Me.pnlProcessAudit.Controls.Add(Me.Risk_Category, 5, 3)
        Me.pnlProcessAudit.Controls.Add(Me.Risk_Group, 4, 3)
        Me.pnlProcessAudit.Controls.Add(Me.lblProcess_Subject, 0, 1)
        Me.pnlProcessAudit.Controls.Add(Me.lblProcess_SubProcess, 1, 1)
        Me.pnlProcessAudit.Controls.Add(Me.btnProcess_Subject, 0, 2)
        Me.pnlProcessAudit.Controls.Add(Me.btnProcess_SubProcess, 1, 2)
        Me.pnlProcessAudit.Controls.Add(Me.Process_Subject, 0, 3)
        Me.pnlProcessAudit.Controls.Add(Me.Process_SubProcess, 1, 3)
        Me.pnlProcessAudit.Controls.Add(Me.btnRiskColor, 3, 2)
        Me.pnlProcessAudit.Controls.Add(Me.Label2, 0, 0)
        Me.pnlProcessAudit.Controls.Add(Me.btnRASave, 5, 0)
        Me.pnlProcessAudit.Controls.Add(Me.Label5, 4, 0)
        Me.pnlProcessAudit.Controls.Add(Me.Label6, 1, 4)
        Me.pnlProcessAudit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcessAudit.Location = New System.Drawing.Point(18, 16)
        Me.pnlProcessAudit.Name = "pnlProcessAudit"
        Me.pnlProcessAudit.RowCount = 5
        Me.pnlProcessAudit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlProcessAudit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlProcessAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProcessAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProcessAudit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProcessAudit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlProcessAudit.Size = New System.Drawing.Size(1031, 545)
        Me.pnlProcessAudit.TabIndex = 44
        '
        'lblRisk_Group
        '
        Me.lblRisk_Group.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblRisk_Group.AutoSize = True
        Me.lblRisk_Group.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRisk_Group.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lblRisk_Group.Location = New System.Drawing.Point(640, 35)
        Me.lblRisk_Group.Name = "lblRisk_Group"
        Me.lblRisk_Group.Size = New System.Drawing.Size(69, 15)
        Me.lblRisk_Group.TabIndex = 44
        Me.lblRisk_Group.Text = "Risk Group"
        '
        'lblRisk_Category
        '
        Me.lblRisk_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblRisk_Category.AutoSize = True
        Me.lblRisk_Category.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRisk_Category.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lblRisk_Category.Location = New System.Drawing.Point(844, 35)
        Me.lblRisk_Category.Name = "lblRisk_Category"
        Me.lblRisk_Category.Size = New System.Drawing.Size(86, 15)
        Me.lblRisk_Category.TabIndex = 47
        Me.lblRisk_Category.Text = "Risk Category"
        '
        'btnRisk_Group
        '
        Me.btnRisk_Group.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRisk_Group.BackColor = System.Drawing.Color.Beige
        Me.btnRisk_Group.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRisk_Group.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRisk_Group.Location = New System.Drawing.Point(642, 58)
        Me.btnRisk_Group.Name = "btnRisk_Group"
        Me.btnRisk_Group.Size = New System.Drawing.Size(64, 24)
        Me.btnRisk_Group.TabIndex = 6
        Me.btnRisk_Group.Text = "Add"
        Me.btnRisk_Group.UseVisualStyleBackColor = False
        '
        'btnRisk_Category
        '
        Me.btnRisk_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRisk_Category.BackColor = System.Drawing.Color.Beige
        Me.btnRisk_Category.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRisk_Category.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRisk_Category.Location = New System.Drawing.Point(855, 58)
        Me.btnRisk_Category.Name = "btnRisk_Category"
        Me.btnRisk_Category.Size = New System.Drawing.Size(64, 24)
        Me.btnRisk_Category.TabIndex = 7
        Me.btnRisk_Category.Text = "Add"
        Me.btnRisk_Category.UseVisualStyleBackColor = False
        '
        'Risk_Category
        '
        Me.Risk_Category.BackColor = System.Drawing.Color.White
        Me.Risk_Category.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Risk_Category.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Risk_Category.FormattingEnabled = True
        Me.Risk_Category.ItemHeight = 15
        Me.Risk_Category.Location = New System.Drawing.Point(784, 88)
        Me.Risk_Category.Name = "Risk_Category"
        Me.Risk_Category.Size = New System.Drawing.Size(207, 409)
        Me.Risk_Category.TabIndex = 3
        '
        'Risk_Group
        '
        Me.Risk_Group.BackColor = System.Drawing.Color.White
        Me.Risk_Group.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Risk_Group.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Risk_Group.FormattingEnabled = True
        Me.Risk_Group.ItemHeight = 15
        Me.Risk_Group.Location = New System.Drawing.Point(571, 88)
        Me.Risk_Group.Name = "Risk_Group"
        Me.Risk_Group.Size = New System.Drawing.Size(207, 409)
        Me.Risk_Group.TabIndex = 2
        '
        'lblProcess_Subject
        '
        Me.lblProcess_Subject.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblProcess_Subject.AutoSize = True
        Me.lblProcess_Subject.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcess_Subject.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lblProcess_Subject.Location = New System.Drawing.Point(61, 35)
        Me.lblProcess_Subject.Name = "lblProcess_Subject"
        Me.lblProcess_Subject.Size = New System.Drawing.Size(91, 15)
        Me.lblProcess_Subject.TabIndex = 52
        Me.lblProcess_Subject.Text = "Process Name"
        '
        'lblProcess_SubProcess
        '
        Me.lblProcess_SubProcess.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblProcess_SubProcess.AutoSize = True
        Me.lblProcess_SubProcess.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcess_SubProcess.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lblProcess_SubProcess.Location = New System.Drawing.Point(281, 35)
        Me.lblProcess_SubProcess.Name = "lblProcess_SubProcess"
        Me.lblProcess_SubProcess.Size = New System.Drawing.Size(77, 15)
        Me.lblProcess_SubProcess.TabIndex = 53
        Me.lblProcess_SubProcess.Text = "SubProcess"
        '
        'btnProcess_Subject
        '
        Me.btnProcess_Subject.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnProcess_Subject.BackColor = System.Drawing.Color.Beige
        Me.btnProcess_Subject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProcess_Subject.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProcess_Subject.Location = New System.Drawing.Point(74, 58)
        Me.btnProcess_Subject.Name = "btnProcess_Subject"
        Me.btnProcess_Subject.Size = New System.Drawing.Size(64, 24)
        Me.btnProcess_Subject.TabIndex = 4
        Me.btnProcess_Subject.Text = "Add"
        Me.btnProcess_Subject.UseVisualStyleBackColor = False
        '
        'btnProcess_SubProcess
        '
        Me.btnProcess_SubProcess.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnProcess_SubProcess.BackColor = System.Drawing.Color.Beige
        Me.btnProcess_SubProcess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProcess_SubProcess.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProcess_SubProcess.Location = New System.Drawing.Point(287, 58)
        Me.btnProcess_SubProcess.Name = "btnProcess_SubProcess"
        Me.btnProcess_SubProcess.Size = New System.Drawing.Size(64, 24)
        Me.btnProcess_SubProcess.TabIndex = 5
        Me.btnProcess_SubProcess.Text = "Add"
        Me.btnProcess_SubProcess.UseVisualStyleBackColor = False
        '
        'Process_Subject
        '
        Me.Process_Subject.BackColor = System.Drawing.Color.White
        Me.Process_Subject.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Process_Subject.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Process_Subject.FormattingEnabled = True
        Me.Process_Subject.ItemHeight = 15
        Me.Process_Subject.Location = New System.Drawing.Point(3, 88)
        Me.Process_Subject.Name = "Process_Subject"
        Me.Process_Subject.Size = New System.Drawing.Size(207, 409)
        Me.Process_Subject.TabIndex = 0
        '
        'Process_SubProcess
        '
        Me.Process_SubProcess.BackColor = System.Drawing.Color.White
        Me.Process_SubProcess.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Process_SubProcess.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Process_SubProcess.FormattingEnabled = True
        Me.Process_SubProcess.ItemHeight = 15
        Me.Process_SubProcess.Location = New System.Drawing.Point(216, 88)
        Me.Process_SubProcess.Name = "Process_SubProcess"
        Me.Process_SubProcess.Size = New System.Drawing.Size(207, 409)
        Me.Process_SubProcess.TabIndex = 1
        '
        'btnRiskColor
        '
        Me.btnRiskColor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRiskColor.BackColor = System.Drawing.Color.Beige
        Me.btnRiskColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRiskColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRiskColor.ForeColor = System.Drawing.Color.SaddleBrown
        Me.btnRiskColor.Location = New System.Drawing.Point(429, 58)
        Me.btnRiskColor.Name = "btnRiskColor"
        Me.btnRiskColor.Size = New System.Drawing.Size(136, 24)
        Me.btnRiskColor.TabIndex = 49
        Me.btnRiskColor.Text = "Risk"
        Me.btnRiskColor.UseVisualStyleBackColor = False
        Me.btnRiskColor.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.pnlProcessAudit.SetColumnSpan(Me.Label2, 3)
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 19)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Process Form Lists"
        '
        'btnRASave
        '
        Me.btnRASave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRASave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRASave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRASave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRASave.Location = New System.Drawing.Point(821, 3)
        Me.btnRASave.Name = "btnRASave"
        Me.btnRASave.Size = New System.Drawing.Size(133, 24)
        Me.btnRASave.TabIndex = 56
        Me.btnRASave.Text = "Save Changes"
        Me.btnRASave.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(571, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 19)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Risk Form Lists"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.AutoSize = True
        Me.pnlProcessAudit.SetColumnSpan(Me.Label6, 4)
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(274, 515)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(446, 15)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "Double-click on a list item to delete it.  Right-click on a list to Copy & Paste " & _
    "items."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.UseMnemonic = False
        '
        'Audit_Controls
        '
        Me.Audit_Controls.Controls.Add(Me.pnlControls)
        Me.Audit_Controls.Location = New System.Drawing.Point(4, 24)
        Me.Audit_Controls.Name = "Audit_Controls"
        Me.Audit_Controls.Size = New System.Drawing.Size(1066, 585)
        Me.Audit_Controls.TabIndex = 6
        Me.Audit_Controls.Text = "Controls"
        Me.Audit_Controls.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.ColumnCount = 9
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlControls.Controls.Add(Me.Label7, 2, 0)
        Me.pnlControls.Controls.Add(Me.Label12, 0, 0)
        Me.pnlControls.Controls.Add(Me.btnControl_Category, 1, 2)
        Me.pnlControls.Controls.Add(Me.lblControl_Category, 1, 1)
        Me.pnlControls.Controls.Add(Me.Control_Category, 1, 3)
        Me.pnlControls.Controls.Add(Me.btnControl_Group, 0, 2)
        Me.pnlControls.Controls.Add(Me.lblControl_Group, 0, 1)
        Me.pnlControls.Controls.Add(Me.Control_Group, 0, 3)
        Me.pnlControls.Controls.Add(Me.lblControl_In_Scope, 4, 4)
        Me.pnlControls.Controls.Add(Me.lblControl_Objective, 2, 4)
        Me.pnlControls.Controls.Add(Me.btnControl_In_Scope, 4, 5)
        Me.pnlControls.Controls.Add(Me.btnControl_Objective, 2, 5)
        Me.pnlControls.Controls.Add(Me.Control_In_Scope, 4, 6)
        Me.pnlControls.Controls.Add(Me.Control_Objective, 2, 6)
        Me.pnlControls.Controls.Add(Me.lblControl_Assertions, 5, 1)
        Me.pnlControls.Controls.Add(Me.btnControl_Assertions, 5, 2)
        Me.pnlControls.Controls.Add(Me.Control_Assertions, 5, 3)
        Me.pnlControls.Controls.Add(Me.lblControl_COSO_Reference, 4, 1)
        Me.pnlControls.Controls.Add(Me.btnControl_COSO_Reference, 4, 2)
        Me.pnlControls.Controls.Add(Me.Control_COSO_Reference, 4, 3)
        Me.pnlControls.Controls.Add(Me.lblControl_Name, 2, 1)
        Me.pnlControls.Controls.Add(Me.btnControl_Name, 2, 2)
        Me.pnlControls.Controls.Add(Me.Control_Name, 2, 3)
        Me.pnlControls.Controls.Add(Me.Label22, 1, 7)
        Me.pnlControls.Controls.Add(Me.lblControl_Type, 3, 1)
        Me.pnlControls.Controls.Add(Me.btnControl_Type, 3, 2)
        Me.pnlControls.Controls.Add(Me.Control_Type, 3, 3)
        Me.pnlControls.Controls.Add(Me.lblControl_Operator, 0, 4)
        Me.pnlControls.Controls.Add(Me.btnControl_Operator, 0, 5)
        Me.pnlControls.Controls.Add(Me.Control_Operator, 0, 6)
        Me.pnlControls.Controls.Add(Me.Control_Method, 1, 6)
        Me.pnlControls.Controls.Add(Me.btnControl_Method, 1, 5)
        Me.pnlControls.Controls.Add(Me.lblControl_Method, 1, 4)
        Me.pnlControls.Controls.Add(Me.lblControl_Specialized_Skills, 3, 4)
        Me.pnlControls.Controls.Add(Me.btnControl_Specialized_Skills, 3, 5)
        Me.pnlControls.Controls.Add(Me.Control_Specialized_Skills, 3, 6)
        Me.pnlControls.Controls.Add(Me.lblControl_Key, 5, 4)
        Me.pnlControls.Controls.Add(Me.btnControl_Key, 5, 5)
        Me.pnlControls.Controls.Add(Me.Control_Key, 5, 6)
        Me.pnlControls.Controls.Add(Me.Control_Frequency, 7, 3)
        Me.pnlControls.Controls.Add(Me.btnControl_Frequency, 7, 2)
        Me.pnlControls.Controls.Add(Me.lblControl_Frequency, 7, 1)
        Me.pnlControls.Controls.Add(Me.btnControlsSave, 7, 0)
        Me.pnlControls.Location = New System.Drawing.Point(19, 19)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.RowCount = 8
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlControls.Size = New System.Drawing.Size(1033, 549)
        Me.pnlControls.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.SetColumnSpan(Me.Label7, 3)
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label7.Location = New System.Drawing.Point(285, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(265, 15)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "(Lists with Blue Text Are Control Model Fields)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.pnlControls.SetColumnSpan(Me.Label12, 2)
        Me.Label12.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(3, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(180, 19)
        Me.Label12.TabIndex = 43
        Me.Label12.Text = "Controls Custom Lists"
        '
        'btnControl_Category
        '
        Me.btnControl_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Category.BackColor = System.Drawing.Color.AliceBlue
        Me.btnControl_Category.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Category.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Category.Location = New System.Drawing.Point(174, 73)
        Me.btnControl_Category.Name = "btnControl_Category"
        Me.btnControl_Category.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Category.TabIndex = 1
        Me.btnControl_Category.Text = "Add"
        Me.btnControl_Category.UseVisualStyleBackColor = False
        '
        'lblControl_Category
        '
        Me.lblControl_Category.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Category.AutoSize = True
        Me.lblControl_Category.BackColor = System.Drawing.Color.Transparent
        Me.lblControl_Category.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Category.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblControl_Category.Location = New System.Drawing.Point(160, 45)
        Me.lblControl_Category.Name = "lblControl_Category"
        Me.lblControl_Category.Size = New System.Drawing.Size(102, 15)
        Me.lblControl_Category.TabIndex = 26
        Me.lblControl_Category.Text = "Control Category"
        '
        'Control_Category
        '
        Me.Control_Category.BackColor = System.Drawing.Color.White
        Me.Control_Category.ForeColor = System.Drawing.Color.MediumBlue
        Me.Control_Category.FormattingEnabled = True
        Me.Control_Category.ItemHeight = 15
        Me.Control_Category.Location = New System.Drawing.Point(144, 107)
        Me.Control_Category.Name = "Control_Category"
        Me.Control_Category.Size = New System.Drawing.Size(135, 169)
        Me.Control_Category.TabIndex = 8
        '
        'btnControl_Group
        '
        Me.btnControl_Group.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Group.BackColor = System.Drawing.Color.AliceBlue
        Me.btnControl_Group.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Group.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Group.Location = New System.Drawing.Point(33, 73)
        Me.btnControl_Group.Name = "btnControl_Group"
        Me.btnControl_Group.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Group.TabIndex = 0
        Me.btnControl_Group.Text = "Add"
        Me.btnControl_Group.UseVisualStyleBackColor = False
        '
        'lblControl_Group
        '
        Me.lblControl_Group.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Group.AutoSize = True
        Me.lblControl_Group.BackColor = System.Drawing.Color.Transparent
        Me.lblControl_Group.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Group.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblControl_Group.Location = New System.Drawing.Point(28, 45)
        Me.lblControl_Group.Name = "lblControl_Group"
        Me.lblControl_Group.Size = New System.Drawing.Size(85, 15)
        Me.lblControl_Group.TabIndex = 25
        Me.lblControl_Group.Text = "Control Group"
        '
        'Control_Group
        '
        Me.Control_Group.BackColor = System.Drawing.Color.White
        Me.Control_Group.ForeColor = System.Drawing.Color.MediumBlue
        Me.Control_Group.FormattingEnabled = True
        Me.Control_Group.ItemHeight = 15
        Me.Control_Group.Location = New System.Drawing.Point(3, 107)
        Me.Control_Group.Name = "Control_Group"
        Me.Control_Group.Size = New System.Drawing.Size(135, 169)
        Me.Control_Group.TabIndex = 7
        '
        'lblControl_In_Scope
        '
        Me.lblControl_In_Scope.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_In_Scope.AutoSize = True
        Me.lblControl_In_Scope.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_In_Scope.ForeColor = System.Drawing.Color.Black
        Me.lblControl_In_Scope.Location = New System.Drawing.Point(584, 289)
        Me.lblControl_In_Scope.Name = "lblControl_In_Scope"
        Me.lblControl_In_Scope.Size = New System.Drawing.Size(100, 15)
        Me.lblControl_In_Scope.TabIndex = 39
        Me.lblControl_In_Scope.Text = "Control In Scope"
        '
        'lblControl_Objective
        '
        Me.lblControl_Objective.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Objective.AutoSize = True
        Me.lblControl_Objective.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Objective.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Objective.Location = New System.Drawing.Point(300, 289)
        Me.lblControl_Objective.Name = "lblControl_Objective"
        Me.lblControl_Objective.Size = New System.Drawing.Size(104, 15)
        Me.lblControl_Objective.TabIndex = 41
        Me.lblControl_Objective.Text = "Control Objective"
        '
        'btnControl_In_Scope
        '
        Me.btnControl_In_Scope.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_In_Scope.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_In_Scope.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_In_Scope.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_In_Scope.Location = New System.Drawing.Point(597, 317)
        Me.btnControl_In_Scope.Name = "btnControl_In_Scope"
        Me.btnControl_In_Scope.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_In_Scope.TabIndex = 18
        Me.btnControl_In_Scope.Text = "Add"
        Me.btnControl_In_Scope.UseVisualStyleBackColor = False
        '
        'btnControl_Objective
        '
        Me.btnControl_Objective.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Objective.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Objective.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Objective.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Objective.Location = New System.Drawing.Point(315, 317)
        Me.btnControl_Objective.Name = "btnControl_Objective"
        Me.btnControl_Objective.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Objective.TabIndex = 16
        Me.btnControl_Objective.Text = "Add"
        Me.btnControl_Objective.UseVisualStyleBackColor = False
        '
        'Control_In_Scope
        '
        Me.Control_In_Scope.BackColor = System.Drawing.Color.White
        Me.Control_In_Scope.ForeColor = System.Drawing.Color.Black
        Me.Control_In_Scope.FormattingEnabled = True
        Me.Control_In_Scope.ItemHeight = 15
        Me.Control_In_Scope.Location = New System.Drawing.Point(567, 351)
        Me.Control_In_Scope.Name = "Control_In_Scope"
        Me.Control_In_Scope.Size = New System.Drawing.Size(135, 169)
        Me.Control_In_Scope.TabIndex = 25
        '
        'Control_Objective
        '
        Me.Control_Objective.BackColor = System.Drawing.Color.White
        Me.Control_Objective.ForeColor = System.Drawing.Color.Black
        Me.Control_Objective.FormattingEnabled = True
        Me.Control_Objective.ItemHeight = 15
        Me.Control_Objective.Location = New System.Drawing.Point(285, 351)
        Me.Control_Objective.Name = "Control_Objective"
        Me.Control_Objective.Size = New System.Drawing.Size(135, 169)
        Me.Control_Objective.TabIndex = 23
        '
        'lblControl_Assertions
        '
        Me.lblControl_Assertions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Assertions.AutoSize = True
        Me.lblControl_Assertions.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Assertions.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Assertions.Location = New System.Drawing.Point(719, 45)
        Me.lblControl_Assertions.Name = "lblControl_Assertions"
        Me.lblControl_Assertions.Size = New System.Drawing.Size(113, 15)
        Me.lblControl_Assertions.TabIndex = 22
        Me.lblControl_Assertions.Text = "Control Assertions"
        '
        'btnControl_Assertions
        '
        Me.btnControl_Assertions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Assertions.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Assertions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Assertions.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Assertions.Location = New System.Drawing.Point(738, 73)
        Me.btnControl_Assertions.Name = "btnControl_Assertions"
        Me.btnControl_Assertions.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Assertions.TabIndex = 5
        Me.btnControl_Assertions.Text = "Add"
        Me.btnControl_Assertions.UseVisualStyleBackColor = False
        '
        'Control_Assertions
        '
        Me.Control_Assertions.BackColor = System.Drawing.Color.White
        Me.Control_Assertions.ForeColor = System.Drawing.Color.Black
        Me.Control_Assertions.FormattingEnabled = True
        Me.Control_Assertions.ItemHeight = 15
        Me.Control_Assertions.Location = New System.Drawing.Point(708, 107)
        Me.Control_Assertions.Name = "Control_Assertions"
        Me.Control_Assertions.Size = New System.Drawing.Size(135, 169)
        Me.Control_Assertions.TabIndex = 12
        '
        'lblControl_COSO_Reference
        '
        Me.lblControl_COSO_Reference.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_COSO_Reference.AutoSize = True
        Me.lblControl_COSO_Reference.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_COSO_Reference.ForeColor = System.Drawing.Color.Black
        Me.lblControl_COSO_Reference.Location = New System.Drawing.Point(583, 45)
        Me.lblControl_COSO_Reference.Name = "lblControl_COSO_Reference"
        Me.lblControl_COSO_Reference.Size = New System.Drawing.Size(103, 15)
        Me.lblControl_COSO_Reference.TabIndex = 21
        Me.lblControl_COSO_Reference.Text = "COSO Reference"
        Me.lblControl_COSO_Reference.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnControl_COSO_Reference
        '
        Me.btnControl_COSO_Reference.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_COSO_Reference.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_COSO_Reference.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_COSO_Reference.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_COSO_Reference.Location = New System.Drawing.Point(597, 73)
        Me.btnControl_COSO_Reference.Name = "btnControl_COSO_Reference"
        Me.btnControl_COSO_Reference.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_COSO_Reference.TabIndex = 4
        Me.btnControl_COSO_Reference.Text = "Add"
        Me.btnControl_COSO_Reference.UseVisualStyleBackColor = False
        '
        'Control_COSO_Reference
        '
        Me.Control_COSO_Reference.BackColor = System.Drawing.Color.White
        Me.Control_COSO_Reference.ForeColor = System.Drawing.Color.Black
        Me.Control_COSO_Reference.FormattingEnabled = True
        Me.Control_COSO_Reference.ItemHeight = 15
        Me.Control_COSO_Reference.Location = New System.Drawing.Point(567, 107)
        Me.Control_COSO_Reference.Name = "Control_COSO_Reference"
        Me.Control_COSO_Reference.Size = New System.Drawing.Size(135, 169)
        Me.Control_COSO_Reference.TabIndex = 11
        '
        'lblControl_Name
        '
        Me.lblControl_Name.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Name.AutoSize = True
        Me.lblControl_Name.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Name.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblControl_Name.Location = New System.Drawing.Point(310, 45)
        Me.lblControl_Name.Name = "lblControl_Name"
        Me.lblControl_Name.Size = New System.Drawing.Size(84, 15)
        Me.lblControl_Name.TabIndex = 19
        Me.lblControl_Name.Text = "Control Name"
        '
        'btnControl_Name
        '
        Me.btnControl_Name.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Name.BackColor = System.Drawing.Color.AliceBlue
        Me.btnControl_Name.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Name.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Name.Location = New System.Drawing.Point(315, 73)
        Me.btnControl_Name.Name = "btnControl_Name"
        Me.btnControl_Name.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Name.TabIndex = 2
        Me.btnControl_Name.Text = "Add"
        Me.btnControl_Name.UseVisualStyleBackColor = False
        '
        'Control_Name
        '
        Me.Control_Name.BackColor = System.Drawing.Color.White
        Me.Control_Name.ForeColor = System.Drawing.Color.MediumBlue
        Me.Control_Name.FormattingEnabled = True
        Me.Control_Name.ItemHeight = 15
        Me.Control_Name.Location = New System.Drawing.Point(285, 107)
        Me.Control_Name.Name = "Control_Name"
        Me.Control_Name.Size = New System.Drawing.Size(135, 169)
        Me.Control_Name.TabIndex = 9
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label22.AutoSize = True
        Me.pnlControls.SetColumnSpan(Me.Label22, 5)
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(270, 528)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(446, 15)
        Me.Label22.TabIndex = 45
        Me.Label22.Text = "Double-click on a list item to delete it.  Right-click on a list to Copy & Paste " & _
    "items."
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label22.UseMnemonic = False
        '
        'lblControl_Type
        '
        Me.lblControl_Type.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Type.AutoSize = True
        Me.lblControl_Type.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Type.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Type.Location = New System.Drawing.Point(455, 45)
        Me.lblControl_Type.Name = "lblControl_Type"
        Me.lblControl_Type.Size = New System.Drawing.Size(77, 15)
        Me.lblControl_Type.TabIndex = 23
        Me.lblControl_Type.Text = "Control Type"
        '
        'btnControl_Type
        '
        Me.btnControl_Type.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Type.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Type.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Type.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Type.Location = New System.Drawing.Point(456, 73)
        Me.btnControl_Type.Name = "btnControl_Type"
        Me.btnControl_Type.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Type.TabIndex = 6
        Me.btnControl_Type.Text = "Add"
        Me.btnControl_Type.UseVisualStyleBackColor = False
        '
        'Control_Type
        '
        Me.Control_Type.BackColor = System.Drawing.Color.White
        Me.Control_Type.ForeColor = System.Drawing.Color.Black
        Me.Control_Type.FormattingEnabled = True
        Me.Control_Type.ItemHeight = 15
        Me.Control_Type.Location = New System.Drawing.Point(426, 107)
        Me.Control_Type.Name = "Control_Type"
        Me.Control_Type.Size = New System.Drawing.Size(135, 169)
        Me.Control_Type.TabIndex = 13
        '
        'lblControl_Operator
        '
        Me.lblControl_Operator.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Operator.AutoSize = True
        Me.lblControl_Operator.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Operator.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Operator.Location = New System.Drawing.Point(19, 289)
        Me.lblControl_Operator.Name = "lblControl_Operator"
        Me.lblControl_Operator.Size = New System.Drawing.Size(102, 15)
        Me.lblControl_Operator.TabIndex = 40
        Me.lblControl_Operator.Text = "Control Operator"
        '
        'btnControl_Operator
        '
        Me.btnControl_Operator.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Operator.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Operator.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Operator.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Operator.Location = New System.Drawing.Point(33, 317)
        Me.btnControl_Operator.Name = "btnControl_Operator"
        Me.btnControl_Operator.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Operator.TabIndex = 17
        Me.btnControl_Operator.Text = "Add"
        Me.btnControl_Operator.UseVisualStyleBackColor = False
        '
        'Control_Operator
        '
        Me.Control_Operator.BackColor = System.Drawing.Color.White
        Me.Control_Operator.ForeColor = System.Drawing.Color.Black
        Me.Control_Operator.FormattingEnabled = True
        Me.Control_Operator.ItemHeight = 15
        Me.Control_Operator.Location = New System.Drawing.Point(3, 351)
        Me.Control_Operator.Name = "Control_Operator"
        Me.Control_Operator.Size = New System.Drawing.Size(135, 169)
        Me.Control_Operator.TabIndex = 24
        '
        'Control_Method
        '
        Me.Control_Method.BackColor = System.Drawing.Color.White
        Me.Control_Method.ForeColor = System.Drawing.Color.Black
        Me.Control_Method.FormattingEnabled = True
        Me.Control_Method.ItemHeight = 15
        Me.Control_Method.Location = New System.Drawing.Point(144, 351)
        Me.Control_Method.Name = "Control_Method"
        Me.Control_Method.Size = New System.Drawing.Size(135, 169)
        Me.Control_Method.TabIndex = 21
        '
        'btnControl_Method
        '
        Me.btnControl_Method.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Method.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Method.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Method.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Method.Location = New System.Drawing.Point(174, 317)
        Me.btnControl_Method.Name = "btnControl_Method"
        Me.btnControl_Method.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Method.TabIndex = 14
        Me.btnControl_Method.Text = "Add"
        Me.btnControl_Method.UseVisualStyleBackColor = False
        '
        'lblControl_Method
        '
        Me.lblControl_Method.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Method.AutoSize = True
        Me.lblControl_Method.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Method.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Method.Location = New System.Drawing.Point(165, 289)
        Me.lblControl_Method.Name = "lblControl_Method"
        Me.lblControl_Method.Size = New System.Drawing.Size(93, 15)
        Me.lblControl_Method.TabIndex = 24
        Me.lblControl_Method.Text = "Control Method"
        '
        'lblControl_Specialized_Skills
        '
        Me.lblControl_Specialized_Skills.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Specialized_Skills.AutoSize = True
        Me.lblControl_Specialized_Skills.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Specialized_Skills.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Specialized_Skills.Location = New System.Drawing.Point(440, 289)
        Me.lblControl_Specialized_Skills.Name = "lblControl_Specialized_Skills"
        Me.lblControl_Specialized_Skills.Size = New System.Drawing.Size(106, 15)
        Me.lblControl_Specialized_Skills.TabIndex = 38
        Me.lblControl_Specialized_Skills.Text = "Specialized Skills"
        Me.lblControl_Specialized_Skills.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnControl_Specialized_Skills
        '
        Me.btnControl_Specialized_Skills.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Specialized_Skills.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Specialized_Skills.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Specialized_Skills.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Specialized_Skills.Location = New System.Drawing.Point(456, 317)
        Me.btnControl_Specialized_Skills.Name = "btnControl_Specialized_Skills"
        Me.btnControl_Specialized_Skills.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Specialized_Skills.TabIndex = 19
        Me.btnControl_Specialized_Skills.Text = "Add"
        Me.btnControl_Specialized_Skills.UseVisualStyleBackColor = False
        '
        'Control_Specialized_Skills
        '
        Me.Control_Specialized_Skills.BackColor = System.Drawing.Color.White
        Me.Control_Specialized_Skills.ForeColor = System.Drawing.Color.Black
        Me.Control_Specialized_Skills.FormattingEnabled = True
        Me.Control_Specialized_Skills.ItemHeight = 15
        Me.Control_Specialized_Skills.Location = New System.Drawing.Point(426, 351)
        Me.Control_Specialized_Skills.Name = "Control_Specialized_Skills"
        Me.Control_Specialized_Skills.Size = New System.Drawing.Size(135, 169)
        Me.Control_Specialized_Skills.TabIndex = 26
        '
        'lblControl_Key
        '
        Me.lblControl_Key.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Key.AutoSize = True
        Me.lblControl_Key.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Key.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Key.Location = New System.Drawing.Point(739, 289)
        Me.lblControl_Key.Name = "lblControl_Key"
        Me.lblControl_Key.Size = New System.Drawing.Size(72, 15)
        Me.lblControl_Key.TabIndex = 37
        Me.lblControl_Key.Text = "Key Control"
        '
        'btnControl_Key
        '
        Me.btnControl_Key.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Key.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Key.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Key.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Key.Location = New System.Drawing.Point(738, 317)
        Me.btnControl_Key.Name = "btnControl_Key"
        Me.btnControl_Key.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Key.TabIndex = 20
        Me.btnControl_Key.Text = "Add"
        Me.btnControl_Key.UseVisualStyleBackColor = False
        '
        'Control_Key
        '
        Me.Control_Key.BackColor = System.Drawing.Color.White
        Me.Control_Key.ForeColor = System.Drawing.Color.Black
        Me.Control_Key.FormattingEnabled = True
        Me.Control_Key.ItemHeight = 15
        Me.Control_Key.Location = New System.Drawing.Point(708, 351)
        Me.Control_Key.Name = "Control_Key"
        Me.Control_Key.Size = New System.Drawing.Size(135, 169)
        Me.Control_Key.TabIndex = 27
        '
        'Control_Frequency
        '
        Me.Control_Frequency.BackColor = System.Drawing.Color.White
        Me.Control_Frequency.ForeColor = System.Drawing.Color.Black
        Me.Control_Frequency.FormattingEnabled = True
        Me.Control_Frequency.ItemHeight = 15
        Me.Control_Frequency.Location = New System.Drawing.Point(849, 107)
        Me.Control_Frequency.Name = "Control_Frequency"
        Me.Control_Frequency.Size = New System.Drawing.Size(135, 169)
        Me.Control_Frequency.TabIndex = 22
        '
        'btnControl_Frequency
        '
        Me.btnControl_Frequency.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControl_Frequency.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControl_Frequency.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControl_Frequency.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControl_Frequency.Location = New System.Drawing.Point(879, 73)
        Me.btnControl_Frequency.Name = "btnControl_Frequency"
        Me.btnControl_Frequency.Size = New System.Drawing.Size(75, 28)
        Me.btnControl_Frequency.TabIndex = 15
        Me.btnControl_Frequency.Text = "Add"
        Me.btnControl_Frequency.UseVisualStyleBackColor = False
        '
        'lblControl_Frequency
        '
        Me.lblControl_Frequency.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblControl_Frequency.AutoSize = True
        Me.lblControl_Frequency.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControl_Frequency.ForeColor = System.Drawing.Color.Black
        Me.lblControl_Frequency.Location = New System.Drawing.Point(861, 45)
        Me.lblControl_Frequency.Name = "lblControl_Frequency"
        Me.lblControl_Frequency.Size = New System.Drawing.Size(110, 15)
        Me.lblControl_Frequency.TabIndex = 36
        Me.lblControl_Frequency.Text = "Control Frequency"
        '
        'btnControlsSave
        '
        Me.btnControlsSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnControlsSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnControlsSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnControlsSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnControlsSave.Location = New System.Drawing.Point(850, 5)
        Me.btnControlsSave.Name = "btnControlsSave"
        Me.btnControlsSave.Size = New System.Drawing.Size(133, 24)
        Me.btnControlsSave.TabIndex = 28
        Me.btnControlsSave.Text = "Save Changes"
        Me.btnControlsSave.UseVisualStyleBackColor = False
        '
        'mnuLists
        '
        Me.mnuLists.BackColor = System.Drawing.Color.White
        Me.mnuLists.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuLists.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miListCopy, Me.sepList1, Me.miListPaste})
        Me.mnuLists.Name = "mnuSales"
        Me.mnuLists.ShowImageMargin = False
        Me.mnuLists.ShowItemToolTips = False
        Me.mnuLists.Size = New System.Drawing.Size(190, 54)
        '
        'miListCopy
        '
        Me.miListCopy.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.miListCopy.Name = "miListCopy"
        Me.miListCopy.Size = New System.Drawing.Size(189, 22)
        Me.miListCopy.Text = "Copy List to Clipboard"
        '
        'sepList1
        '
        Me.sepList1.Name = "sepList1"
        Me.sepList1.Size = New System.Drawing.Size(186, 6)
        '
        'miListPaste
        '
        Me.miListPaste.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.miListPaste.Name = "miListPaste"
        Me.miListPaste.Size = New System.Drawing.Size(189, 22)
        Me.miListPaste.Text = "Paste List from Clipboard"
        '
        'dlgSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1098, 673)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSetup"
        Me.Text = "essentialAudit Setup Wizard"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.General.ResumeLayout(False)
        Me.pnlPreferences.ResumeLayout(False)
        Me.pnlPreferences.PerformLayout()
        Me.pnlSQLServer.ResumeLayout(False)
        Me.pnlSQLServer.PerformLayout()
        Me.pnlReports.ResumeLayout(False)
        Me.pnlReports.PerformLayout()
        Me.pnlSupport.ResumeLayout(False)
        Me.pnlSupport.PerformLayout()
        Me.pnlSecurity.ResumeLayout(False)
        Me.pnlSecurity.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OrgStructure.ResumeLayout(False)
        Me.pnlOrgStructure.ResumeLayout(False)
        Me.pnlOrgStructure.PerformLayout()
        Me.Audit_Activity.ResumeLayout(False)
        Me.pnlAudit.ResumeLayout(False)
        Me.pnlAudit.PerformLayout()
        Me.Audit_Fieldwork.ResumeLayout(False)
        Me.Audit_Fieldwork.PerformLayout()
        Me.pnlFieldwork.ResumeLayout(False)
        Me.pnlFieldwork.PerformLayout()
        Me.Audit_Findings.ResumeLayout(False)
        Me.pnlFindings.ResumeLayout(False)
        Me.pnlFindings.PerformLayout()
        Me.Corrective_Actions.ResumeLayout(False)
        Me.pnlCorrectiveActions.ResumeLayout(False)
        Me.pnlCorrectiveActions.PerformLayout()
        Me.Process_Audits.ResumeLayout(False)
        Me.Process_Audits.PerformLayout()
        Me.pnlProcessAudit.ResumeLayout(False)
        Me.pnlProcessAudit.PerformLayout()
        Me.Audit_Controls.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.mnuLists.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
