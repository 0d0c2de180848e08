Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmBillSched
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmBillSched_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProject As UltraCombo
    Friend WithEvents gridProgPay As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kSave")
        Dim Tool2 As New ButtonTool("kSave")
        Dim Tool3 As New ButtonTool("kRefresh")
        Dim Tool4 As New ButtonTool("kRefresh")
        Dim Tool5 As New ButtonTool("kDelete")
        Dim Tool6 As New ButtonTool("kDelete")
        Dim Tool7 As New ButtonTool("kExport")
        Dim Tool8 As New ButtonTool("kExport")
        Dim Tool9 As New ButtonTool("kClose")
        Dim Tool10 As New ButtonTool("kClose")
        Me._frmBillSched_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblProj = New Label
        Me.cmbProject = New UltraCombo
        Me.gridProgPay = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridProgPay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmBillSched_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmBillSched_Toolbars_Dock_Area_Top.Name = "_frmBillSched_Toolbars_Dock_Area_Top"
        Me._frmBillSched_Toolbars_Dock_Area_Top.Size = New Size(700, 28)
        Me._frmBillSched_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7, Tool9})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&Refresh"
        Tool6.SharedPropsInternal.Caption = "&Delete"
        Tool8.SharedPropsInternal.Caption = "&Export"
        Tool10.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10})
        Me.lblProj.Location = New Point(8, 12)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        Me.cmbProject.Location = New Point(70, 8)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New Size(200, 22)
        Me.cmbProject.TabIndex = 0
        Me.gridProgPay.Dock = DockStyle.Fill
        Me.gridProgPay.Name = "gridProgPay"
        Me.gridProgPay.Size = New Size(700, 356)
        Me.gridProgPay.TabIndex = 1
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProject)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(700, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(700, 420)
        Me.Controls.Add(Me.gridProgPay)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmBillSched_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(450, 250)
        Me.Name = "frmBillSched"
        Me.Text = "Billing Schedule"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridProgPay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
