Partial Class frmSimpleEL
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmSimpleEL_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblEmp As System.Windows.Forms.Label
    Friend WithEvents cmbEmp As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dateEL As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblProj As System.Windows.Forms.Label
    Friend WithEvents cmbProj As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents txtUnits As System.Windows.Forms.TextBox
    Friend WithEvents lblExp As System.Windows.Forms.Label
    Friend WithEvents cmbExp As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents chkBillable As System.Windows.Forms.CheckBox
    Friend WithEvents gridEL As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmSimpleEL_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblEmp = New System.Windows.Forms.Label
        Me.cmbEmp = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblDate = New System.Windows.Forms.Label
        Me.dateEL = New System.Windows.Forms.DateTimePicker
        Me.lblProj = New System.Windows.Forms.Label
        Me.cmbProj = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblUnits = New System.Windows.Forms.Label
        Me.txtUnits = New System.Windows.Forms.TextBox
        Me.lblExp = New System.Windows.Forms.Label
        Me.cmbExp = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblCost = New System.Windows.Forms.Label
        Me.txtCost = New System.Windows.Forms.TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.chkBillable = New System.Windows.Forms.CheckBox
        Me.gridEL = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbExp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridEL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.Name = "_frmSimpleEL_Toolbars_Dock_Area_Top"
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(560, 28)
        Me._frmSimpleEL_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&New"
        Tool6.SharedPropsInternal.Caption = "&Refresh"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6, Tool8})
        '
        'lblEmp
        '
        Me.lblEmp.Location = New System.Drawing.Point(8, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New System.Drawing.Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        '
        'cmbEmp
        '
        Me.cmbEmp.Location = New System.Drawing.Point(90, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New System.Drawing.Size(200, 22)
        Me.cmbEmp.TabIndex = 0
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(310, 12)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(60, 13)
        Me.lblDate.Text = "Date:"
        Me.lblDate.AutoSize = True
        '
        'dateEL
        '
        Me.dateEL.Location = New System.Drawing.Point(380, 8)
        Me.dateEL.Name = "dateEL"
        Me.dateEL.Size = New System.Drawing.Size(100, 20)
        Me.dateEL.TabIndex = 1
        Me.dateEL.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'lblProj
        '
        Me.lblProj.Location = New System.Drawing.Point(8, 40)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New System.Drawing.Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        '
        'cmbProj
        '
        Me.cmbProj.Location = New System.Drawing.Point(90, 36)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New System.Drawing.Size(200, 22)
        Me.cmbProj.TabIndex = 2
        '
        'lblUnits
        '
        Me.lblUnits.Location = New System.Drawing.Point(310, 40)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(60, 13)
        Me.lblUnits.Text = "Units:"
        Me.lblUnits.AutoSize = True
        '
        'txtUnits
        '
        Me.txtUnits.Location = New System.Drawing.Point(380, 36)
        Me.txtUnits.Name = "txtUnits"
        Me.txtUnits.Size = New System.Drawing.Size(100, 20)
        Me.txtUnits.TabIndex = 3
        '
        'lblExp
        '
        Me.lblExp.Location = New System.Drawing.Point(8, 68)
        Me.lblExp.Name = "lblExp"
        Me.lblExp.Size = New System.Drawing.Size(60, 13)
        Me.lblExp.Text = "Expense:"
        Me.lblExp.AutoSize = True
        '
        'cmbExp
        '
        Me.cmbExp.Location = New System.Drawing.Point(90, 64)
        Me.cmbExp.Name = "cmbExp"
        Me.cmbExp.Size = New System.Drawing.Size(200, 22)
        Me.cmbExp.TabIndex = 4
        '
        'lblCost
        '
        Me.lblCost.Location = New System.Drawing.Point(310, 68)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(60, 13)
        Me.lblCost.Text = "Cost/Unit:"
        Me.lblCost.AutoSize = True
        '
        'txtCost
        '
        Me.txtCost.Location = New System.Drawing.Point(380, 64)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.Size = New System.Drawing.Size(100, 20)
        Me.txtCost.TabIndex = 5
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(8, 96)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(60, 13)
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.AutoSize = True
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(90, 92)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(390, 20)
        Me.txtDesc.TabIndex = 6
        Me.txtDesc.MaxLength = 100
        '
        'chkBillable
        '
        Me.chkBillable.Location = New System.Drawing.Point(90, 120)
        Me.chkBillable.Name = "chkBillable"
        Me.chkBillable.Size = New System.Drawing.Size(100, 17)
        Me.chkBillable.TabIndex = 7
        Me.chkBillable.Text = "Billable"
        Me.chkBillable.Checked = True
        '
        'gridEL
        '
        Me.gridEL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridEL.Name = "gridEL"
        Me.gridEL.Size = New System.Drawing.Size(560, 242)
        Me.gridEL.TabIndex = 8
        '
        'pnlTop
        '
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
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(560, 150)
        '
        'frmSimpleEL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 420)
        Me.Controls.Add(Me.gridEL)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmSimpleEL_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(500, 340)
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
