Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmPTO
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmPTO_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblStatus As Label
    Friend WithEvents cmbStatus As ComboBox
    Friend WithEvents gridPTO As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kRefresh")
        Dim Tool2 As New ButtonTool("kRefresh")
        Dim Tool3 As New ButtonTool("kSelAll")
        Dim Tool4 As New ButtonTool("kSelAll")
        Dim Tool5 As New ButtonTool("kApprove")
        Dim Tool6 As New ButtonTool("kApprove")
        Dim Tool7 As New ButtonTool("kReject")
        Dim Tool8 As New ButtonTool("kReject")
        Dim Tool9 As New ButtonTool("kClose")
        Dim Tool10 As New ButtonTool("kClose")
        Me._frmPTO_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblStatus = New Label
        Me.cmbStatus = New ComboBox
        Me.gridPTO = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmPTO_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmPTO_Toolbars_Dock_Area_Top.Name = "_frmPTO_Toolbars_Dock_Area_Top"
        Me._frmPTO_Toolbars_Dock_Area_Top.Size = New Size(760, 28)
        Me._frmPTO_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7, Tool9})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Refresh"
        Tool4.SharedPropsInternal.Caption = "Select &All"
        Tool6.SharedPropsInternal.Caption = "&Approve"
        Tool8.SharedPropsInternal.Caption = "Re&ject"
        Tool10.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10})
        Me.lblStatus.Location = New Point(8, 12)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New Size(60, 13)
        Me.lblStatus.Text = "Show:"
        Me.lblStatus.AutoSize = True
        Me.cmbStatus.Location = New Point(80, 8)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New Size(120, 21)
        Me.cmbStatus.TabIndex = 0
        Me.gridPTO.Dock = DockStyle.Fill
        Me.gridPTO.Name = "gridPTO"
        Me.gridPTO.Size = New Size(760, 356)
        Me.gridPTO.TabIndex = 1
        Me.pnlTop.Controls.Add(Me.lblStatus)
        Me.pnlTop.Controls.Add(Me.cmbStatus)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(760, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(760, 420)
        Me.Controls.Add(Me.gridPTO)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmPTO_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(500, 250)
        Me.Name = "frmPTO"
        Me.Text = "Time Off Requests"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPTO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
