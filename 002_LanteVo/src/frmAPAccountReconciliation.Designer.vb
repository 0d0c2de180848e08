Partial Class frmAPAccountReconciliation
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmAPAccountReconciliation_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblAcct As System.Windows.Forms.Label
    Friend WithEvents cmbAccounts As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblStmt As System.Windows.Forms.Label
    Friend WithEvents dateStatement As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents txtEndingBalance As System.Windows.Forms.TextBox
    Friend WithEvents lblBeginCap As System.Windows.Forms.Label
    Friend WithEvents lblBeginning As System.Windows.Forms.Label
    Friend WithEvents lblClearedCap As System.Windows.Forms.Label
    Friend WithEvents lblCleared As System.Windows.Forms.Label
    Friend WithEvents lblDiffCap As System.Windows.Forms.Label
    Friend WithEvents lblDifference As System.Windows.Forms.Label
    Friend WithEvents gridRecon As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReconcile")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReconcile")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelAll")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelAll")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblAcct = New System.Windows.Forms.Label
        Me.cmbAccounts = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblStmt = New System.Windows.Forms.Label
        Me.dateStatement = New System.Windows.Forms.DateTimePicker
        Me.lblEnd = New System.Windows.Forms.Label
        Me.txtEndingBalance = New System.Windows.Forms.TextBox
        Me.lblBeginCap = New System.Windows.Forms.Label
        Me.lblBeginning = New System.Windows.Forms.Label
        Me.lblClearedCap = New System.Windows.Forms.Label
        Me.lblCleared = New System.Windows.Forms.Label
        Me.lblDiffCap = New System.Windows.Forms.Label
        Me.lblDifference = New System.Windows.Forms.Label
        Me.gridRecon = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridRecon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.Name = "_frmAPAccountReconciliation_Toolbars_Dock_Area_Top"
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(760, 28)
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "Re&concile"
        Tool4.SharedPropsInternal.Caption = "&Mark All"
        Tool6.SharedPropsInternal.Caption = "&Refresh"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6, Tool8})
        '
        'lblAcct
        '
        Me.lblAcct.Location = New System.Drawing.Point(8, 12)
        Me.lblAcct.Name = "lblAcct"
        Me.lblAcct.Size = New System.Drawing.Size(60, 13)
        Me.lblAcct.Text = "Account:"
        Me.lblAcct.AutoSize = True
        '
        'cmbAccounts
        '
        Me.cmbAccounts.Location = New System.Drawing.Point(100, 8)
        Me.cmbAccounts.Name = "cmbAccounts"
        Me.cmbAccounts.Size = New System.Drawing.Size(200, 22)
        Me.cmbAccounts.TabIndex = 0
        '
        'lblStmt
        '
        Me.lblStmt.Location = New System.Drawing.Point(320, 12)
        Me.lblStmt.Name = "lblStmt"
        Me.lblStmt.Size = New System.Drawing.Size(60, 13)
        Me.lblStmt.Text = "Statement date:"
        Me.lblStmt.AutoSize = True
        '
        'dateStatement
        '
        Me.dateStatement.Location = New System.Drawing.Point(420, 8)
        Me.dateStatement.Name = "dateStatement"
        Me.dateStatement.Size = New System.Drawing.Size(100, 20)
        Me.dateStatement.TabIndex = 1
        Me.dateStatement.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'lblEnd
        '
        Me.lblEnd.Location = New System.Drawing.Point(8, 40)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(60, 13)
        Me.lblEnd.Text = "Ending balance:"
        Me.lblEnd.AutoSize = True
        '
        'txtEndingBalance
        '
        Me.txtEndingBalance.Location = New System.Drawing.Point(100, 36)
        Me.txtEndingBalance.Name = "txtEndingBalance"
        Me.txtEndingBalance.Size = New System.Drawing.Size(100, 20)
        Me.txtEndingBalance.TabIndex = 2
        Me.txtEndingBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBeginCap
        '
        Me.lblBeginCap.Location = New System.Drawing.Point(210, 40)
        Me.lblBeginCap.Name = "lblBeginCap"
        Me.lblBeginCap.Size = New System.Drawing.Size(60, 13)
        Me.lblBeginCap.Text = "Beginning:"
        Me.lblBeginCap.AutoSize = True
        '
        'lblBeginning
        '
        Me.lblBeginning.Location = New System.Drawing.Point(270, 38)
        Me.lblBeginning.Name = "lblBeginning"
        Me.lblBeginning.Size = New System.Drawing.Size(80, 17)
        Me.lblBeginning.AutoSize = False
        Me.lblBeginning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBeginning.Text = "0.00"
        Me.lblBeginning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClearedCap
        '
        Me.lblClearedCap.Location = New System.Drawing.Point(360, 40)
        Me.lblClearedCap.Name = "lblClearedCap"
        Me.lblClearedCap.Size = New System.Drawing.Size(60, 13)
        Me.lblClearedCap.Text = "Cleared:"
        Me.lblClearedCap.AutoSize = True
        '
        'lblCleared
        '
        Me.lblCleared.Location = New System.Drawing.Point(410, 38)
        Me.lblCleared.Name = "lblCleared"
        Me.lblCleared.Size = New System.Drawing.Size(80, 17)
        Me.lblCleared.AutoSize = False
        Me.lblCleared.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCleared.Text = "0.00"
        Me.lblCleared.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDiffCap
        '
        Me.lblDiffCap.Location = New System.Drawing.Point(500, 40)
        Me.lblDiffCap.Name = "lblDiffCap"
        Me.lblDiffCap.Size = New System.Drawing.Size(60, 13)
        Me.lblDiffCap.Text = "Difference:"
        Me.lblDiffCap.AutoSize = True
        '
        'lblDifference
        '
        Me.lblDifference.Location = New System.Drawing.Point(565, 38)
        Me.lblDifference.Name = "lblDifference"
        Me.lblDifference.Size = New System.Drawing.Size(80, 17)
        Me.lblDifference.AutoSize = False
        Me.lblDifference.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDifference.Text = "0.00"
        Me.lblDifference.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gridRecon
        '
        Me.gridRecon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridRecon.Name = "gridRecon"
        Me.gridRecon.Size = New System.Drawing.Size(760, 388)
        Me.gridRecon.TabIndex = 3
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblAcct)
        Me.pnlTop.Controls.Add(Me.cmbAccounts)
        Me.pnlTop.Controls.Add(Me.lblStmt)
        Me.pnlTop.Controls.Add(Me.dateStatement)
        Me.pnlTop.Controls.Add(Me.lblEnd)
        Me.pnlTop.Controls.Add(Me.txtEndingBalance)
        Me.pnlTop.Controls.Add(Me.lblBeginCap)
        Me.pnlTop.Controls.Add(Me.lblBeginning)
        Me.pnlTop.Controls.Add(Me.lblClearedCap)
        Me.pnlTop.Controls.Add(Me.lblCleared)
        Me.pnlTop.Controls.Add(Me.lblDiffCap)
        Me.pnlTop.Controls.Add(Me.lblDifference)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(760, 64)
        '
        'frmAPAccountReconciliation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 480)
        Me.Controls.Add(Me.gridRecon)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(680, 300)
        Me.Name = "frmAPAccountReconciliation"
        Me.Text = "Account Reconciliation"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridRecon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
