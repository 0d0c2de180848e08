Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmProjectChg
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmProjectChg_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProject As UltraCombo
    Friend WithEvents lblTotalCap As Label
    Friend WithEvents lblTotal As Label
    Friend WithEvents gridChg As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kRefresh")
        Dim Tool2 As New ButtonTool("kRefresh")
        Dim Tool3 As New ButtonTool("kClose")
        Dim Tool4 As New ButtonTool("kClose")
        Me._frmProjectChg_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblProj = New Label
        Me.cmbProject = New UltraCombo
        Me.lblTotalCap = New Label
        Me.lblTotal = New Label
        Me.gridChg = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridChg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmProjectChg_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmProjectChg_Toolbars_Dock_Area_Top.Name = "_frmProjectChg_Toolbars_Dock_Area_Top"
        Me._frmProjectChg_Toolbars_Dock_Area_Top.Size = New Size(700, 28)
        Me._frmProjectChg_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Refresh"
        Tool4.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4})
        Me.lblProj.Location = New Point(8, 12)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        Me.cmbProject.Location = New Point(70, 8)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New Size(200, 22)
        Me.cmbProject.TabIndex = 0
        Me.lblTotalCap.Location = New Point(300, 12)
        Me.lblTotalCap.Name = "lblTotalCap"
        Me.lblTotalCap.Size = New Size(60, 13)
        Me.lblTotalCap.Text = "Total:"
        Me.lblTotalCap.AutoSize = True
        Me.lblTotal.Location = New Point(340, 10)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New Size(100, 17)
        Me.lblTotal.AutoSize = False
        Me.lblTotal.BorderStyle = BorderStyle.Fixed3D
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.gridChg.Dock = DockStyle.Fill
        Me.gridChg.Name = "gridChg"
        Me.gridChg.Size = New Size(700, 356)
        Me.gridChg.TabIndex = 1
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProject)
        Me.pnlTop.Controls.Add(Me.lblTotalCap)
        Me.pnlTop.Controls.Add(Me.lblTotal)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(700, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(700, 420)
        Me.Controls.Add(Me.gridChg)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmProjectChg_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(450, 250)
        Me.Name = "frmProjectChg"
        Me.Text = "Project Charges"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridChg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
