Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmSimpleEL
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmSimpleEL_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblEmp As Label
    Friend WithEvents cmbEmp As UltraCombo
    Friend WithEvents lblDate As Label
    Friend WithEvents dateEL As DateTimePicker
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProj As UltraCombo
    Friend WithEvents lblUnits As Label
    Friend WithEvents txtUnits As TextBox
    Friend WithEvents lblExp As Label
    Friend WithEvents cmbExp As UltraCombo
    Friend WithEvents lblCost As Label
    Friend WithEvents txtCost As TextBox
    Friend WithEvents lblDesc As Label
    Friend WithEvents txtDesc As TextBox
    Friend WithEvents chkBillable As CheckBox
    Friend WithEvents gridEL As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kSave")
        Dim Tool2 As New ButtonTool("kSave")
        Dim Tool3 As New ButtonTool("kNew")
        Dim Tool4 As New ButtonTool("kNew")
        Dim Tool5 As New ButtonTool("kRefresh")
        Dim Tool6 As New ButtonTool("kRefresh")
        Dim Tool7 As New ButtonTool("kClose")
        Dim Tool8 As New ButtonTool("kClose")
        Me._frmSimpleEL_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblEmp = New Label
        Me.cmbEmp = New UltraCombo
        Me.lblDate = New Label
        Me.dateEL = New DateTimePicker
        Me.lblProj = New Label
        Me.cmbProj = New UltraCombo
        Me.lblUnits = New Label
        Me.txtUnits = New TextBox
        Me.lblExp = New Label
        Me.cmbExp = New UltraCombo
        Me.lblCost = New Label
        Me.txtCost = New TextBox
        Me.lblDesc = New Label
        Me.txtDesc = New TextBox
        Me.chkBillable = New CheckBox
        Me.gridEL = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbExp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridEL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.Name = "_frmSimpleEL_Toolbars_Dock_Area_Top"
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.Size = New Size(560, 28)
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&New"
        Tool6.SharedPropsInternal.Caption = "&Refresh"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8})
        Me.lblEmp.Location = New Point(8, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        Me.cmbEmp.Location = New Point(90, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New Size(200, 22)
        Me.cmbEmp.TabIndex = 0
        Me.lblDate.Location = New Point(310, 12)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New Size(60, 13)
        Me.lblDate.Text = "Date:"
        Me.lblDate.AutoSize = True
        Me.dateEL.Location = New Point(380, 8)
        Me.dateEL.Name = "dateEL"
        Me.dateEL.Size = New Size(100, 20)
        Me.dateEL.TabIndex = 1
        Me.dateEL.Format = DateTimePickerFormat.Short
        Me.lblProj.Location = New Point(8, 40)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        Me.cmbProj.Location = New Point(90, 36)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New Size(200, 22)
        Me.cmbProj.TabIndex = 2
        Me.lblUnits.Location = New Point(310, 40)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New Size(60, 13)
        Me.lblUnits.Text = "Units:"
        Me.lblUnits.AutoSize = True
        Me.txtUnits.Location = New Point(380, 36)
        Me.txtUnits.Name = "txtUnits"
        Me.txtUnits.Size = New Size(100, 20)
        Me.txtUnits.TabIndex = 3
        Me.lblExp.Location = New Point(8, 68)
        Me.lblExp.Name = "lblExp"
        Me.lblExp.Size = New Size(60, 13)
        Me.lblExp.Text = "Expense:"
        Me.lblExp.AutoSize = True
        Me.cmbExp.Location = New Point(90, 64)
        Me.cmbExp.Name = "cmbExp"
        Me.cmbExp.Size = New Size(200, 22)
        Me.cmbExp.TabIndex = 4
        Me.lblCost.Location = New Point(310, 68)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New Size(60, 13)
        Me.lblCost.Text = "Cost/Unit:"
        Me.lblCost.AutoSize = True
        Me.txtCost.Location = New Point(380, 64)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.Size = New Size(100, 20)
        Me.txtCost.TabIndex = 5
        Me.lblDesc.Location = New Point(8, 96)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New Size(60, 13)
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.AutoSize = True
        Me.txtDesc.Location = New Point(90, 92)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New Size(390, 20)
        Me.txtDesc.TabIndex = 6
        Me.txtDesc.MaxLength = 100
        Me.chkBillable.Location = New Point(90, 120)
        Me.chkBillable.Name = "chkBillable"
        Me.chkBillable.Size = New Size(100, 17)
        Me.chkBillable.TabIndex = 7
        Me.chkBillable.Text = "Billable"
        Me.chkBillable.Checked = True
        Me.gridEL.Dock = DockStyle.Fill
        Me.gridEL.Name = "gridEL"
        Me.gridEL.Size = New Size(560, 242)
        Me.gridEL.TabIndex = 8
        Me.pnlTop.Controls.Add(Me.lblEmp)
        Me.pnlTop.Controls.Add(Me.cmbEmp)
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.dateEL)
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProj)
        Me.pnlTop.Controls.Add(Me.lblUnits)
        Me.pnlTop.Controls.Add(Me.txtUnits)
        Me.pnlTop.Controls.Add(Me.lblExp)
        Me.pnlTop.Controls.Add(Me.cmbExp)
        Me.pnlTop.Controls.Add(Me.lblCost)
        Me.pnlTop.Controls.Add(Me.txtCost)
        Me.pnlTop.Controls.Add(Me.lblDesc)
        Me.pnlTop.Controls.Add(Me.txtDesc)
        Me.pnlTop.Controls.Add(Me.chkBillable)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(560, 150)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(560, 420)
        Me.Controls.Add(Me.gridEL)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmSimpleEL_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(500, 340)
        Me.Name = "frmSimpleEL"
        Me.Text = "Simple Expense Log"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbExp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridEL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
