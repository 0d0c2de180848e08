Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmReviewer
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmReviewer_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblType As Label
    Friend WithEvents cmbType As ComboBox
    Friend WithEvents lblEmp As Label
    Friend WithEvents cmbEmp As UltraCombo
    Friend WithEvents gridReview As UltraGrid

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
        Me._frmReviewer_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblType = New Label
        Me.cmbType = New ComboBox
        Me.lblEmp = New Label
        Me.cmbEmp = New UltraCombo
        Me.gridReview = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridReview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmReviewer_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmReviewer_Toolbars_Dock_Area_Top.Name = "_frmReviewer_Toolbars_Dock_Area_Top"
        Me._frmReviewer_Toolbars_Dock_Area_Top.Size = New Size(760, 28)
        Me._frmReviewer_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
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
        Me.lblType.Location = New Point(8, 12)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New Size(60, 13)
        Me.lblType.Text = "Review:"
        Me.lblType.AutoSize = True
        Me.cmbType.Location = New Point(80, 8)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New Size(120, 21)
        Me.cmbType.TabIndex = 0
        Me.lblEmp.Location = New Point(210, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        Me.cmbEmp.Location = New Point(280, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New Size(160, 22)
        Me.cmbEmp.TabIndex = 1
        Me.gridReview.Dock = DockStyle.Fill
        Me.gridReview.Name = "gridReview"
        Me.gridReview.Size = New Size(760, 396)
        Me.gridReview.TabIndex = 2
        Me.pnlTop.Controls.Add(Me.lblType)
        Me.pnlTop.Controls.Add(Me.cmbType)
        Me.pnlTop.Controls.Add(Me.lblEmp)
        Me.pnlTop.Controls.Add(Me.cmbEmp)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(760, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(760, 460)
        Me.Controls.Add(Me.gridReview)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmReviewer_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(500, 250)
        Me.Name = "frmReviewer"
        Me.Text = "Review Time and Expenses"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridReview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
