Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmAssign
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmAssign_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblViewBy As Label
    Friend WithEvents cmbViewBy As UltraCombo
    Friend WithEvents cmbAssignList As UltraDropDown
    Friend WithEvents gridAssign As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kSave")
        Dim Tool2 As New ButtonTool("kSave")
        Dim Tool3 As New ButtonTool("kRefresh")
        Dim Tool4 As New ButtonTool("kRefresh")
        Dim Tool5 As New ButtonTool("kClose")
        Dim Tool6 As New ButtonTool("kClose")
        Me._frmAssign_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblViewBy = New Label
        Me.cmbViewBy = New UltraCombo
        Me.cmbAssignList = New UltraDropDown
        Me.gridAssign = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAssignList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridAssign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmAssign_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmAssign_Toolbars_Dock_Area_Top.Name = "_frmAssign_Toolbars_Dock_Area_Top"
        Me._frmAssign_Toolbars_Dock_Area_Top.Size = New Size(700, 28)
        Me._frmAssign_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&Refresh"
        Tool6.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6})
        Me.lblViewBy.Location = New Point(8, 12)
        Me.lblViewBy.Name = "lblViewBy"
        Me.lblViewBy.Size = New Size(60, 13)
        Me.lblViewBy.Text = "Assign:"
        Me.lblViewBy.AutoSize = True
        Me.cmbViewBy.Location = New Point(80, 8)
        Me.cmbViewBy.Name = "cmbViewBy"
        Me.cmbViewBy.Size = New Size(200, 22)
        Me.cmbViewBy.TabIndex = 0
        Me.cmbAssignList.Location = New Point(400, 8)
        Me.cmbAssignList.Name = "cmbAssignList"
        Me.cmbAssignList.Size = New Size(150, 80)
        Me.cmbAssignList.TabIndex = 1
        Me.cmbAssignList.Visible = False
        Me.gridAssign.Dock = DockStyle.Fill
        Me.gridAssign.Name = "gridAssign"
        Me.gridAssign.Size = New Size(700, 376)
        Me.gridAssign.TabIndex = 2
        Me.pnlTop.Controls.Add(Me.lblViewBy)
        Me.pnlTop.Controls.Add(Me.cmbViewBy)
        Me.pnlTop.Controls.Add(Me.cmbAssignList)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(700, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(700, 440)
        Me.Controls.Add(Me.gridAssign)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmAssign_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(450, 250)
        Me.Name = "frmAssign"
        Me.Text = "Assign to Projects"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAssignList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridAssign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
