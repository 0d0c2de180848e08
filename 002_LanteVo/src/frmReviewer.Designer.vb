Partial Class frmReviewer
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmReviewer_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents lblEmp As System.Windows.Forms.Label
    Friend WithEvents cmbEmp As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents gridReview As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelAll")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelAll")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kApprove")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kApprove")
        Dim Tool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReject")
        Dim Tool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReject")
        Dim Tool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmReviewer_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblType = New System.Windows.Forms.Label
        Me.cmbType = New System.Windows.Forms.ComboBox
        Me.lblEmp = New System.Windows.Forms.Label
        Me.cmbEmp = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.gridReview = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridReview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmReviewer_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmReviewer_Toolbars_Dock_Area_Top.Name = "_frmReviewer_Toolbars_Dock_Area_Top"
        Me._frmReviewer_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(760, 28)
        Me._frmReviewer_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5, Tool7, Tool9})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Refresh"
        Tool4.SharedPropsInternal.Caption = "Select &All"
        Tool6.SharedPropsInternal.Caption = "&Approve"
        Tool8.SharedPropsInternal.Caption = "Re&ject"
        Tool10.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10})
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(8, 12)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(60, 13)
        Me.lblType.Text = "Review:"
        Me.lblType.AutoSize = True
        '
        'cmbType
        '
        Me.cmbType.Location = New System.Drawing.Point(80, 8)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(120, 21)
        Me.cmbType.TabIndex = 0
        '
        'lblEmp
        '
        Me.lblEmp.Location = New System.Drawing.Point(210, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New System.Drawing.Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        '
        'cmbEmp
        '
        Me.cmbEmp.Location = New System.Drawing.Point(280, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New System.Drawing.Size(160, 22)
        Me.cmbEmp.TabIndex = 1
        '
        'gridReview
        '
        Me.gridReview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridReview.Name = "gridReview"
        Me.gridReview.Size = New System.Drawing.Size(760, 396)
        Me.gridReview.TabIndex = 2
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblType)
        Me.pnlTop.Controls.Add(Me.cmbType)
        Me.pnlTop.Controls.Add(Me.lblEmp)
        Me.pnlTop.Controls.Add(Me.cmbEmp)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(760, 36)
        '
        'frmReviewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 460)
        Me.Controls.Add(Me.gridReview)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmReviewer_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(500, 250)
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
