<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlEditGrid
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.statBar = New System.Windows.Forms.StatusStrip()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPath = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEdit = New System.Windows.Forms.ToolStripLabel()
        Me.btnSave = New System.Windows.Forms.ToolStripLabel()
        Me.btnCancel = New System.Windows.Forms.ToolStripLabel()
        Me.sepWordWrap = New System.Windows.Forms.ToolStripSeparator()
        Me.lblWordWrap = New System.Windows.Forms.ToolStripLabel()
        Me.sepExcel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExcel = New System.Windows.Forms.ToolStripButton()
        Me.sepTools = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTextSearch = New System.Windows.Forms.ToolStripButton()
        Me.sepDelete = New System.Windows.Forms.ToolStripSeparator()
        Me.lblCount = New System.Windows.Forms.ToolStripLabel()
        Me.lblSearch = New System.Windows.Forms.ToolStripLabel()
        Me.lblMessage = New System.Windows.Forms.ToolStripLabel()
        Me.sepGoTo = New System.Windows.Forms.ToolStripSeparator()
        Me.btnGoToColumn = New System.Windows.Forms.ToolStripButton()
        Me.statBar.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'statBar
        '
        Me.statBar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.statBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPath})
        Me.statBar.Location = New System.Drawing.Point(0, 127)
        Me.statBar.Name = "statBar"
        Me.statBar.Size = New System.Drawing.Size(260, 23)
        Me.statBar.TabIndex = 5
        Me.statBar.Text = "StatusStrip1"
        '
        'lblFilter
        '
        Me.lblFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(72, 18)
        Me.lblFilter.Text = "No User Filter"
        '
        'lblPath
        '
        Me.lblPath.BackColor = System.Drawing.Color.Transparent
        Me.lblPath.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblPath.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(173, 18)
        Me.lblPath.Spring = True
        Me.lblPath.Text = "..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.sepEdit, Me.btnEdit, Me.btnSave, Me.btnCancel, Me.sepWordWrap, Me.lblWordWrap, Me.sepExcel, Me.btnExcel, Me.sepTools, Me.btnTextSearch, Me.sepDelete, Me.lblCount, Me.lblSearch, Me.lblMessage, Me.sepGoTo, Me.btnGoToColumn})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(260, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(44, 22)
        Me.btnClose.Text = "Close"
        '
        'sepEdit
        '
        Me.sepEdit.Name = "sepEdit"
        Me.sepEdit.Size = New System.Drawing.Size(6, 25)
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.SystemColors.Control
        Me.btnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEdit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.ForeColor = System.Drawing.Color.Blue
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(28, 22)
        Me.btnEdit.Tag = ""
        Me.btnEdit.Text = "Edit"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(35, 22)
        Me.btnSave.Tag = ""
        Me.btnSave.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Red
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(46, 22)
        Me.btnCancel.Tag = ""
        Me.btnCancel.Text = "Cancel"
        '
        'sepWordWrap
        '
        Me.sepWordWrap.Name = "sepWordWrap"
        Me.sepWordWrap.Size = New System.Drawing.Size(6, 25)
        '
        'lblWordWrap
        '
        Me.lblWordWrap.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblWordWrap.Name = "lblWordWrap"
        Me.lblWordWrap.Size = New System.Drawing.Size(105, 15)
        Me.lblWordWrap.Tag = ""
        Me.lblWordWrap.Text = "Toggle WordWrap"
        '
        'sepExcel
        '
        Me.sepExcel.Name = "sepExcel"
        Me.sepExcel.Size = New System.Drawing.Size(6, 27)
        '
        'btnExcel
        '
        Me.btnExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(84, 19)
        Me.btnExcel.Text = "Copy to Excel"
        '
        'sepTools
        '
        Me.sepTools.Name = "sepTools"
        Me.sepTools.Size = New System.Drawing.Size(6, 27)
        '
        'btnTextSearch
        '
        Me.btnTextSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTextSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTextSearch.Name = "btnTextSearch"
        Me.btnTextSearch.Size = New System.Drawing.Size(50, 19)
        Me.btnTextSearch.Text = "Search"
        '
        'sepDelete
        '
        Me.sepDelete.Name = "sepDelete"
        Me.sepDelete.Size = New System.Drawing.Size(6, 27)
        '
        'lblCount
        '
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(14, 15)
        Me.lblCount.Text = "0"
        '
        'lblSearch
        '
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(0, 0)
        '
        'lblMessage
        '
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(0, 0)
        '
        'sepGoTo
        '
        Me.sepGoTo.Name = "sepGoTo"
        Me.sepGoTo.Size = New System.Drawing.Size(6, 27)
        '
        'btnGoToColumn
        '
        Me.btnGoToColumn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnGoToColumn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGoToColumn.Name = "btnGoToColumn"
        Me.btnGoToColumn.Size = New System.Drawing.Size(52, 19)
        Me.btnGoToColumn.Text = "Go To..."
        '
        'ctrlEditGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.statBar)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "ctrlEditGrid"
        Me.Size = New System.Drawing.Size(260, 150)
        Me.statBar.ResumeLayout(False)
        Me.statBar.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents statBar As StatusStrip
    Friend WithEvents lblFilter As ToolStripStatusLabel
    Friend WithEvents lblPath As ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnClose As ToolStripButton
    Friend WithEvents sepEdit As ToolStripSeparator
    Friend WithEvents sepWordWrap As ToolStripSeparator
    Friend WithEvents lblWordWrap As ToolStripLabel
    Friend WithEvents sepExcel As ToolStripSeparator
    Friend WithEvents btnExcel As ToolStripButton
    Friend WithEvents sepTools As ToolStripSeparator
    Friend WithEvents btnTextSearch As ToolStripButton
    Friend WithEvents sepDelete As ToolStripSeparator
    Friend WithEvents lblCount As ToolStripLabel
    Friend WithEvents lblSearch As ToolStripLabel
    Friend WithEvents lblMessage As ToolStripLabel
    Friend WithEvents sepGoTo As ToolStripSeparator
    Friend WithEvents btnGoToColumn As ToolStripButton
    Friend WithEvents btnEdit As ToolStripLabel
    Friend WithEvents btnSave As ToolStripLabel
    Friend WithEvents btnCancel As ToolStripLabel
End Class
