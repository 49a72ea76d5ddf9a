<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlSched
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlSched))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnCloseSched = New System.Windows.Forms.ToolStripButton()
        Me.sepSSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepPrint = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrintSchedule = New System.Windows.Forms.ToolStripButton()
        Me.sepDates = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDay = New System.Windows.Forms.ToolStripButton()
        Me.btnWeek = New System.Windows.Forms.ToolStripButton()
        Me.btnMonth = New System.Windows.Forms.ToolStripButton()
        Me.btnQtr = New System.Windows.Forms.ToolStripButton()
        Me.sepClipboard = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClipboard = New System.Windows.Forms.ToolStripButton()
        Me.btnColors = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miClrLegend = New System.Windows.Forms.ToolStripMenuItem()
        Me.miClrUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepFilter = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCollapse = New System.Windows.Forms.ToolStripButton()
        Me.btnExpand = New System.Windows.Forms.ToolStripButton()
        Me.btnFilter = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.sepRefresh = New System.Windows.Forms.ToolStripSeparator()
        Me.lblFilter = New System.Windows.Forms.ToolStripLabel()
        Me.cboFilter = New System.Windows.Forms.ToolStripComboBox()
        Me.btnRefreshSched = New System.Windows.Forms.ToolStripButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.mnuTools = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miEditItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miNewTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepView = New System.Windows.Forms.ToolStripSeparator()
        Me.miViewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.mnuTools.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCloseSched, Me.sepSSave, Me.btnSave, Me.btnCancel, Me.sepPrint, Me.btnPrintSchedule, Me.sepDates, Me.btnDay, Me.btnWeek, Me.btnMonth, Me.btnQtr, Me.sepClipboard, Me.btnClipboard, Me.btnColors, Me.sepFilter, Me.btnCollapse, Me.btnExpand, Me.btnFilter, Me.ToolStripLabel2, Me.sepRefresh, Me.lblFilter, Me.cboFilter, Me.btnRefreshSched})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1201, 27)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip3"
        '
        'btnCloseSched
        '
        Me.btnCloseSched.ForeColor = System.Drawing.Color.Black
        Me.btnCloseSched.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCloseSched.Name = "btnCloseSched"
        Me.btnCloseSched.Size = New System.Drawing.Size(38, 24)
        Me.btnCloseSched.Text = "Close"
        Me.btnCloseSched.ToolTipText = "Close Scheduler"
        '
        'sepSSave
        '
        Me.sepSSave.Name = "sepSSave"
        Me.sepSSave.Size = New System.Drawing.Size(6, 27)
        '
        'btnSave
        '
        Me.btnSave.ForeColor = System.Drawing.Color.Green
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 24)
        Me.btnSave.Text = "Save"
        Me.btnSave.ToolTipText = "Save Changes"
        '
        'btnCancel
        '
        Me.btnCancel.ForeColor = System.Drawing.Color.Red
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(44, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.ToolTipText = "Cancel Changes"
        '
        'sepPrint
        '
        Me.sepPrint.Name = "sepPrint"
        Me.sepPrint.Size = New System.Drawing.Size(6, 27)
        '
        'btnPrintSchedule
        '
        Me.btnPrintSchedule.ForeColor = System.Drawing.Color.Black
        Me.btnPrintSchedule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintSchedule.Name = "btnPrintSchedule"
        Me.btnPrintSchedule.Size = New System.Drawing.Size(32, 24)
        Me.btnPrintSchedule.Text = "Print"
        '
        'sepDates
        '
        Me.sepDates.Name = "sepDates"
        Me.sepDates.Size = New System.Drawing.Size(6, 27)
        '
        'btnDay
        '
        Me.btnDay.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDay.ForeColor = System.Drawing.Color.Black
        Me.btnDay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDay.Name = "btnDay"
        Me.btnDay.Size = New System.Drawing.Size(30, 24)
        Me.btnDay.Text = "Day"
        Me.btnDay.ToolTipText = "View by Day"
        '
        'btnWeek
        '
        Me.btnWeek.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnWeek.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnWeek.ForeColor = System.Drawing.Color.Black
        Me.btnWeek.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWeek.Name = "btnWeek"
        Me.btnWeek.Size = New System.Drawing.Size(38, 24)
        Me.btnWeek.Text = "Week"
        Me.btnWeek.ToolTipText = "View by Week"
        '
        'btnMonth
        '
        Me.btnMonth.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMonth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMonth.ForeColor = System.Drawing.Color.Black
        Me.btnMonth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMonth.Name = "btnMonth"
        Me.btnMonth.Size = New System.Drawing.Size(40, 24)
        Me.btnMonth.Text = "Month"
        Me.btnMonth.ToolTipText = "View by Month"
        '
        'btnQtr
        '
        Me.btnQtr.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnQtr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnQtr.ForeColor = System.Drawing.Color.Black
        Me.btnQtr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnQtr.Name = "btnQtr"
        Me.btnQtr.Size = New System.Drawing.Size(26, 24)
        Me.btnQtr.Text = "Qtr"
        Me.btnQtr.ToolTipText = "View by Quarter"
        '
        'sepClipboard
        '
        Me.sepClipboard.Name = "sepClipboard"
        Me.sepClipboard.Size = New System.Drawing.Size(6, 27)
        '
        'btnClipboard
        '
        Me.btnClipboard.ForeColor = System.Drawing.Color.Black
        Me.btnClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClipboard.Name = "btnClipboard"
        Me.btnClipboard.Size = New System.Drawing.Size(56, 24)
        Me.btnClipboard.Text = "Clipboard"
        Me.btnClipboard.ToolTipText = "Copy to Windows Clipboard"
        '
        'btnColors
        '
        Me.btnColors.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miClrLegend, Me.miClrUpdate})
        Me.btnColors.ForeColor = System.Drawing.Color.Black
        Me.btnColors.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColors.Name = "btnColors"
        Me.btnColors.Size = New System.Drawing.Size(51, 24)
        Me.btnColors.Text = "Colors"
        Me.btnColors.ToolTipText = "Show Colors"
        '
        'miClrLegend
        '
        Me.miClrLegend.ForeColor = System.Drawing.Color.Black
        Me.miClrLegend.Name = "miClrLegend"
        Me.miClrLegend.Size = New System.Drawing.Size(148, 22)
        Me.miClrLegend.Text = "Display Legend"
        '
        'miClrUpdate
        '
        Me.miClrUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miClrUpdate.ForeColor = System.Drawing.Color.Black
        Me.miClrUpdate.Name = "miClrUpdate"
        Me.miClrUpdate.Size = New System.Drawing.Size(148, 22)
        Me.miClrUpdate.Text = "Update Colors"
        '
        'sepFilter
        '
        Me.sepFilter.Name = "sepFilter"
        Me.sepFilter.Size = New System.Drawing.Size(6, 27)
        '
        'btnCollapse
        '
        Me.btnCollapse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCollapse.Image = CType(resources.GetObject("btnCollapse.Image"), System.Drawing.Image)
        Me.btnCollapse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCollapse.Name = "btnCollapse"
        Me.btnCollapse.Size = New System.Drawing.Size(24, 24)
        Me.btnCollapse.Text = "Hide Task Rows"
        '
        'btnExpand
        '
        Me.btnExpand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExpand.Image = CType(resources.GetObject("btnExpand.Image"), System.Drawing.Image)
        Me.btnExpand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(24, 24)
        Me.btnExpand.Text = "Show All Rows"
        '
        'btnFilter
        '
        Me.btnFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFilter.ForeColor = System.Drawing.Color.Black
        Me.btnFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(74, 24)
        Me.btnFilter.Text = "Change Filter"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(61, 24)
        Me.ToolStripLabel2.Text = "FILTER BY:"
        '
        'sepRefresh
        '
        Me.sepRefresh.Name = "sepRefresh"
        Me.sepRefresh.Size = New System.Drawing.Size(6, 27)
        '
        'lblFilter
        '
        Me.lblFilter.ForeColor = System.Drawing.Color.Black
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(36, 24)
        Me.lblFilter.Text = "Show"
        '
        'cboFilter
        '
        Me.cboFilter.BackColor = System.Drawing.Color.White
        Me.cboFilter.DropDownWidth = 200
        Me.cboFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilter.ForeColor = System.Drawing.Color.Black
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.Size = New System.Drawing.Size(161, 27)
        '
        'btnRefreshSched
        '
        Me.btnRefreshSched.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRefreshSched.ForeColor = System.Drawing.Color.Black
        Me.btnRefreshSched.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefreshSched.Name = "btnRefreshSched"
        Me.btnRefreshSched.Size = New System.Drawing.Size(50, 24)
        Me.btnRefreshSched.Text = "Refresh"
        Me.btnRefreshSched.ToolTipText = "Reload Schedule"
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(3, 28)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(1195, 447)
        Me.DataGridView1.TabIndex = 3
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ListView1, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(3, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(94, 94)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ListView2
        '
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.Location = New System.Drawing.Point(3, 159)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(346, 138)
        Me.ListView2.TabIndex = 1
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'mnuTools
        '
        Me.mnuTools.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTools.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miEditItem, Me.miNewTask, Me.sepView, Me.miViewItem})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(203, 88)
        '
        'miEditItem
        '
        Me.miEditItem.Image = CType(resources.GetObject("miEditItem.Image"), System.Drawing.Image)
        Me.miEditItem.Name = "miEditItem"
        Me.miEditItem.Size = New System.Drawing.Size(202, 26)
        Me.miEditItem.Text = "Edit Task"
        '
        'miNewTask
        '
        Me.miNewTask.Image = CType(resources.GetObject("miNewTask.Image"), System.Drawing.Image)
        Me.miNewTask.Name = "miNewTask"
        Me.miNewTask.Size = New System.Drawing.Size(202, 26)
        Me.miNewTask.Text = "New Task"
        '
        'sepView
        '
        Me.sepView.Name = "sepView"
        Me.sepView.Size = New System.Drawing.Size(199, 6)
        '
        'miViewItem
        '
        Me.miViewItem.Image = CType(resources.GetObject("miViewItem.Image"), System.Drawing.Image)
        Me.miViewItem.Name = "miViewItem"
        Me.miViewItem.Size = New System.Drawing.Size(202, 26)
        Me.miViewItem.Text = "View Task (Read-Only)"
        '
        'picImage
        '
        Me.picImage.Image = CType(resources.GetObject("picImage.Image"), System.Drawing.Image)
        Me.picImage.Location = New System.Drawing.Point(32, 43)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(25, 22)
        Me.picImage.TabIndex = 4
        Me.picImage.TabStop = False
        Me.picImage.Visible = False
        '
        'ctrlSched
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.picImage)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlSched"
        Me.Size = New System.Drawing.Size(1201, 478)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.mnuTools.ResumeLayout(False)
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents sepSSave As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrintSchedule As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepRefresh As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRefreshSched As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblFilter As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboFilter As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents mnuTools As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miEditItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepView As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miViewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepDates As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sepPrint As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miNewTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnDay As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMonth As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnQtr As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepClipboard As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepFilter As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnWeek As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnColors As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miClrLegend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miClrUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCollapse As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExpand As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCloseSched As System.Windows.Forms.ToolStripButton

End Class
