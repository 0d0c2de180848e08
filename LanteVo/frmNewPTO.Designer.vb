Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmNewPTO
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmNewPTO_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblEmp As Label
    Friend WithEvents cmbEmp As UltraCombo
    Friend WithEvents lblType As Label
    Friend WithEvents cmbType As UltraCombo
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProj As UltraCombo
    Friend WithEvents lblFrom As Label
    Friend WithEvents dateFrom As DateTimePicker
    Friend WithEvents lblTo As Label
    Friend WithEvents dateTo As DateTimePicker
    Friend WithEvents lblHours As Label
    Friend WithEvents txtHours As TextBox
    Friend WithEvents lblDesc As Label
    Friend WithEvents txtDesc As TextBox
    Friend WithEvents gridPTO As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kSubmit")
        Dim Tool2 As New ButtonTool("kSubmit")
        Dim Tool3 As New ButtonTool("kNew")
        Dim Tool4 As New ButtonTool("kNew")
        Dim Tool5 As New ButtonTool("kClose")
        Dim Tool6 As New ButtonTool("kClose")
        Me._frmNewPTO_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblEmp = New Label
        Me.cmbEmp = New UltraCombo
        Me.lblType = New Label
        Me.cmbType = New UltraCombo
        Me.lblProj = New Label
        Me.cmbProj = New UltraCombo
        Me.lblFrom = New Label
        Me.dateFrom = New DateTimePicker
        Me.lblTo = New Label
        Me.dateTo = New DateTimePicker
        Me.lblHours = New Label
        Me.txtHours = New TextBox
        Me.lblDesc = New Label
        Me.txtDesc = New TextBox
        Me.gridPTO = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmNewPTO_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmNewPTO_Toolbars_Dock_Area_Top.Name = "_frmNewPTO_Toolbars_Dock_Area_Top"
        Me._frmNewPTO_Toolbars_Dock_Area_Top.Size = New Size(560, 28)
        Me._frmNewPTO_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Submit Request"
        Tool4.SharedPropsInternal.Caption = "&New"
        Tool6.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6})
        Me.lblEmp.Location = New Point(8, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        Me.cmbEmp.Location = New Point(100, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New Size(200, 22)
        Me.cmbEmp.TabIndex = 0
        Me.lblType.Location = New Point(8, 40)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New Size(60, 13)
        Me.lblType.Text = "Leave type:"
        Me.lblType.AutoSize = True
        Me.cmbType.Location = New Point(100, 36)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New Size(200, 22)
        Me.cmbType.TabIndex = 1
        Me.lblProj.Location = New Point(8, 68)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        Me.cmbProj.Location = New Point(100, 64)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New Size(200, 22)
        Me.cmbProj.TabIndex = 2
        Me.lblFrom.Location = New Point(8, 96)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New Size(60, 13)
        Me.lblFrom.Text = "From:"
        Me.lblFrom.AutoSize = True
        Me.dateFrom.Location = New Point(100, 92)
        Me.dateFrom.Name = "dateFrom"
        Me.dateFrom.Size = New Size(100, 20)
        Me.dateFrom.TabIndex = 3
        Me.dateFrom.Format = DateTimePickerFormat.Short
        Me.lblTo.Location = New Point(220, 96)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New Size(60, 13)
        Me.lblTo.Text = "To:"
        Me.lblTo.AutoSize = True
        Me.dateTo.Location = New Point(250, 92)
        Me.dateTo.Name = "dateTo"
        Me.dateTo.Size = New Size(100, 20)
        Me.dateTo.TabIndex = 4
        Me.dateTo.Format = DateTimePickerFormat.Short
        Me.lblHours.Location = New Point(360, 96)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New Size(60, 13)
        Me.lblHours.Text = "Hours/day:"
        Me.lblHours.AutoSize = True
        Me.txtHours.Location = New Point(430, 92)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New Size(60, 20)
        Me.txtHours.TabIndex = 5
        Me.txtHours.Text = "8"
        Me.lblDesc.Location = New Point(8, 124)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New Size(60, 13)
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.AutoSize = True
        Me.txtDesc.Location = New Point(100, 120)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New Size(390, 20)
        Me.txtDesc.TabIndex = 6
        Me.txtDesc.MaxLength = 100
        Me.gridPTO.Dock = DockStyle.Fill
        Me.gridPTO.Name = "gridPTO"
        Me.gridPTO.Size = New Size(560, 240)
        Me.gridPTO.TabIndex = 7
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
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(560, 152)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(560, 420)
        Me.Controls.Add(Me.gridPTO)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmNewPTO_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(520, 320)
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
