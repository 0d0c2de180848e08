Partial Class frmProjectChg
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmProjectChg_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblProj As System.Windows.Forms.Label
    Friend WithEvents cmbProject As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblTotalCap As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents gridChg As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmProjectChg_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblProj = New System.Windows.Forms.Label
        Me.cmbProject = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblTotalCap = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.gridChg = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridChg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmProjectChg_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmProjectChg_Toolbars_Dock_Area_Top.Name = "_frmProjectChg_Toolbars_Dock_Area_Top"
        Me._frmProjectChg_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(700, 28)
        Me._frmProjectChg_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Refresh"
        Tool4.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4})
        '
        'lblProj
        '
        Me.lblProj.Location = New System.Drawing.Point(8, 12)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New System.Drawing.Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        '
        'cmbProject
        '
        Me.cmbProject.Location = New System.Drawing.Point(70, 8)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New System.Drawing.Size(200, 22)
        Me.cmbProject.TabIndex = 0
        '
        'lblTotalCap
        '
        Me.lblTotalCap.Location = New System.Drawing.Point(300, 12)
        Me.lblTotalCap.Name = "lblTotalCap"
        Me.lblTotalCap.Size = New System.Drawing.Size(60, 13)
        Me.lblTotalCap.Text = "Total:"
        Me.lblTotalCap.AutoSize = True
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(340, 10)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(100, 17)
        Me.lblTotal.AutoSize = False
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gridChg
        '
        Me.gridChg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridChg.Name = "gridChg"
        Me.gridChg.Size = New System.Drawing.Size(700, 356)
        Me.gridChg.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProject)
        Me.pnlTop.Controls.Add(Me.lblTotalCap)
        Me.pnlTop.Controls.Add(Me.lblTotal)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(700, 36)
        '
        'frmProjectChg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 420)
        Me.Controls.Add(Me.gridChg)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmProjectChg_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(450, 250)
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
