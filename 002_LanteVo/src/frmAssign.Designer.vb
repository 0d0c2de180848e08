Partial Class frmAssign
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmAssign_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblViewBy As System.Windows.Forms.Label
    Friend WithEvents cmbViewBy As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbAssignList As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents gridAssign As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmAssign_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblViewBy = New System.Windows.Forms.Label
        Me.cmbViewBy = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbAssignList = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.gridAssign = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAssignList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridAssign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmAssign_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmAssign_Toolbars_Dock_Area_Top.Name = "_frmAssign_Toolbars_Dock_Area_Top"
        Me._frmAssign_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(700, 28)
        Me._frmAssign_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&Refresh"
        Tool6.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6})
        '
        'lblViewBy
        '
        Me.lblViewBy.Location = New System.Drawing.Point(8, 12)
        Me.lblViewBy.Name = "lblViewBy"
        Me.lblViewBy.Size = New System.Drawing.Size(60, 13)
        Me.lblViewBy.Text = "Assign:"
        Me.lblViewBy.AutoSize = True
        '
        'cmbViewBy
        '
        Me.cmbViewBy.Location = New System.Drawing.Point(80, 8)
        Me.cmbViewBy.Name = "cmbViewBy"
        Me.cmbViewBy.Size = New System.Drawing.Size(200, 22)
        Me.cmbViewBy.TabIndex = 0
        '
        'cmbAssignList
        '
        Me.cmbAssignList.Location = New System.Drawing.Point(400, 8)
        Me.cmbAssignList.Name = "cmbAssignList"
        Me.cmbAssignList.Size = New System.Drawing.Size(150, 80)
        Me.cmbAssignList.TabIndex = 1
        Me.cmbAssignList.Visible = False
        '
        'gridAssign
        '
        Me.gridAssign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridAssign.Name = "gridAssign"
        Me.gridAssign.Size = New System.Drawing.Size(700, 376)
        Me.gridAssign.TabIndex = 2
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblViewBy)
        Me.pnlTop.Controls.Add(Me.cmbViewBy)
        Me.pnlTop.Controls.Add(Me.cmbAssignList)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(700, 36)
        '
        'frmAssign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 440)
        Me.Controls.Add(Me.gridAssign)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmAssign_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(450, 250)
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
