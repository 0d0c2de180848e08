Partial Class frmNewPTO
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmNewPTO_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblEmp As System.Windows.Forms.Label
    Friend WithEvents cmbEmp As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cmbType As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblProj As System.Windows.Forms.Label
    Friend WithEvents cmbProj As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblHours As System.Windows.Forms.Label
    Friend WithEvents txtHours As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents gridPTO As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSubmit")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSubmit")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmNewPTO_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblEmp = New System.Windows.Forms.Label
        Me.cmbEmp = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblType = New System.Windows.Forms.Label
        Me.cmbType = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblProj = New System.Windows.Forms.Label
        Me.cmbProj = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblFrom = New System.Windows.Forms.Label
        Me.dateFrom = New System.Windows.Forms.DateTimePicker
        Me.lblTo = New System.Windows.Forms.Label
        Me.dateTo = New System.Windows.Forms.DateTimePicker
        Me.lblHours = New System.Windows.Forms.Label
        Me.txtHours = New System.Windows.Forms.TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.gridPTO = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmNewPTO_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmNewPTO_Toolbars_Dock_Area_Top.Name = "_frmNewPTO_Toolbars_Dock_Area_Top"
        Me._frmNewPTO_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(560, 28)
        Me._frmNewPTO_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Submit Request"
        Tool4.SharedPropsInternal.Caption = "&New"
        Tool6.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6})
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
        Me.cmbEmp.Location = New System.Drawing.Point(100, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New System.Drawing.Size(200, 22)
        Me.cmbEmp.TabIndex = 0
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(8, 40)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(60, 13)
        Me.lblType.Text = "Leave type:"
        Me.lblType.AutoSize = True
        '
        'cmbType
        '
        Me.cmbType.Location = New System.Drawing.Point(100, 36)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(200, 22)
        Me.cmbType.TabIndex = 1
        '
        'lblProj
        '
        Me.lblProj.Location = New System.Drawing.Point(8, 68)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New System.Drawing.Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        '
        'cmbProj
        '
        Me.cmbProj.Location = New System.Drawing.Point(100, 64)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New System.Drawing.Size(200, 22)
        Me.cmbProj.TabIndex = 2
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(8, 96)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(60, 13)
        Me.lblFrom.Text = "From:"
        Me.lblFrom.AutoSize = True
        '
        'dateFrom
        '
        Me.dateFrom.Location = New System.Drawing.Point(100, 92)
        Me.dateFrom.Name = "dateFrom"
        Me.dateFrom.Size = New System.Drawing.Size(100, 20)
        Me.dateFrom.TabIndex = 3
        Me.dateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(220, 96)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(60, 13)
        Me.lblTo.Text = "To:"
        Me.lblTo.AutoSize = True
        '
        'dateTo
        '
        Me.dateTo.Location = New System.Drawing.Point(250, 92)
        Me.dateTo.Name = "dateTo"
        Me.dateTo.Size = New System.Drawing.Size(100, 20)
        Me.dateTo.TabIndex = 4
        Me.dateTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'lblHours
        '
        Me.lblHours.Location = New System.Drawing.Point(360, 96)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(60, 13)
        Me.lblHours.Text = "Hours/day:"
        Me.lblHours.AutoSize = True
        '
        'txtHours
        '
        Me.txtHours.Location = New System.Drawing.Point(430, 92)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(60, 20)
        Me.txtHours.TabIndex = 5
        Me.txtHours.Text = "8"
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(8, 124)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(60, 13)
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.AutoSize = True
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(100, 120)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(390, 20)
        Me.txtDesc.TabIndex = 6
        Me.txtDesc.MaxLength = 100
        '
        'gridPTO
        '
        Me.gridPTO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridPTO.Name = "gridPTO"
        Me.gridPTO.Size = New System.Drawing.Size(560, 240)
        Me.gridPTO.TabIndex = 7
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblEmp)
        Me.pnlTop.Controls.Add(Me.cmbEmp)
        Me.pnlTop.Controls.Add(Me.lblType)
        Me.pnlTop.Controls.Add(Me.cmbType)
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProj)
        Me.pnlTop.Controls.Add(Me.lblFrom)
        Me.pnlTop.Controls.Add(Me.dateFrom)
        Me.pnlTop.Controls.Add(Me.lblTo)
        Me.pnlTop.Controls.Add(Me.dateTo)
        Me.pnlTop.Controls.Add(Me.lblHours)
        Me.pnlTop.Controls.Add(Me.txtHours)
        Me.pnlTop.Controls.Add(Me.lblDesc)
        Me.pnlTop.Controls.Add(Me.txtDesc)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(560, 152)
        '
        'frmNewPTO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 420)
        Me.Controls.Add(Me.gridPTO)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmNewPTO_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(520, 320)
        Me.Name = "frmNewPTO"
        Me.Text = "Request Time Off"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPTO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
