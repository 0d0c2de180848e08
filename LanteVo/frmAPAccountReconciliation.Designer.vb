Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmAPAccountReconciliation
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmAPAccountReconciliation_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblAcct As Label
    Friend WithEvents cmbAccounts As UltraCombo
    Friend WithEvents lblStmt As Label
    Friend WithEvents dateStatement As DateTimePicker
    Friend WithEvents lblEnd As Label
    Friend WithEvents txtEndingBalance As TextBox
    Friend WithEvents lblBeginCap As Label
    Friend WithEvents lblBeginning As Label
    Friend WithEvents lblClearedCap As Label
    Friend WithEvents lblCleared As Label
    Friend WithEvents lblDiffCap As Label
    Friend WithEvents lblDifference As Label
    Friend WithEvents gridRecon As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kReconcile")
        Dim Tool2 As New ButtonTool("kReconcile")
        Dim Tool3 As New ButtonTool("kSelAll")
        Dim Tool4 As New ButtonTool("kSelAll")
        Dim Tool5 As New ButtonTool("kRefresh")
        Dim Tool6 As New ButtonTool("kRefresh")
        Dim Tool7 As New ButtonTool("kClose")
        Dim Tool8 As New ButtonTool("kClose")
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblAcct = New Label
        Me.cmbAccounts = New UltraCombo
        Me.lblStmt = New Label
        Me.dateStatement = New DateTimePicker
        Me.lblEnd = New Label
        Me.txtEndingBalance = New TextBox
        Me.lblBeginCap = New Label
        Me.lblBeginning = New Label
        Me.lblClearedCap = New Label
        Me.lblCleared = New Label
        Me.lblDiffCap = New Label
        Me.lblDifference = New Label
        Me.gridRecon = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridRecon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.Name = "_frmAPAccountReconciliation_Toolbars_Dock_Area_Top"
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.Size = New Size(760, 28)
        Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "Re&concile"
        Tool4.SharedPropsInternal.Caption = "&Mark All"
        Tool6.SharedPropsInternal.Caption = "&Refresh"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8})
        Me.lblAcct.Location = New Point(8, 12)
        Me.lblAcct.Name = "lblAcct"
        Me.lblAcct.Size = New Size(60, 13)
        Me.lblAcct.Text = "Account:"
        Me.lblAcct.AutoSize = True
        Me.cmbAccounts.Location = New Point(100, 8)
        Me.cmbAccounts.Name = "cmbAccounts"
        Me.cmbAccounts.Size = New Size(200, 22)
        Me.cmbAccounts.TabIndex = 0
        Me.lblStmt.Location = New Point(320, 12)
        Me.lblStmt.Name = "lblStmt"
        Me.lblStmt.Size = New Size(60, 13)
        Me.lblStmt.Text = "Statement date:"
        Me.lblStmt.AutoSize = True
        Me.dateStatement.Location = New Point(420, 8)
        Me.dateStatement.Name = "dateStatement"
        Me.dateStatement.Size = New Size(100, 20)
        Me.dateStatement.TabIndex = 1
        Me.dateStatement.Format = DateTimePickerFormat.Short
        Me.lblEnd.Location = New Point(8, 40)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New Size(60, 13)
        Me.lblEnd.Text = "Ending balance:"
        Me.lblEnd.AutoSize = True
        Me.txtEndingBalance.Location = New Point(100, 36)
        Me.txtEndingBalance.Name = "txtEndingBalance"
        Me.txtEndingBalance.Size = New Size(100, 20)
        Me.txtEndingBalance.TabIndex = 2
        Me.txtEndingBalance.TextAlign = HorizontalAlignment.Right
        Me.lblBeginCap.Location = New Point(210, 40)
        Me.lblBeginCap.Name = "lblBeginCap"
        Me.lblBeginCap.Size = New Size(60, 13)
        Me.lblBeginCap.Text = "Beginning:"
        Me.lblBeginCap.AutoSize = True
        Me.lblBeginning.Location = New Point(270, 38)
        Me.lblBeginning.Name = "lblBeginning"
        Me.lblBeginning.Size = New Size(80, 17)
        Me.lblBeginning.AutoSize = False
        Me.lblBeginning.BorderStyle = BorderStyle.Fixed3D
        Me.lblBeginning.Text = "0.00"
        Me.lblBeginning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblClearedCap.Location = New Point(360, 40)
        Me.lblClearedCap.Name = "lblClearedCap"
        Me.lblClearedCap.Size = New Size(60, 13)
        Me.lblClearedCap.Text = "Cleared:"
        Me.lblClearedCap.AutoSize = True
        Me.lblCleared.Location = New Point(410, 38)
        Me.lblCleared.Name = "lblCleared"
        Me.lblCleared.Size = New Size(80, 17)
        Me.lblCleared.AutoSize = False
        Me.lblCleared.BorderStyle = BorderStyle.Fixed3D
        Me.lblCleared.Text = "0.00"
        Me.lblCleared.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDiffCap.Location = New Point(500, 40)
        Me.lblDiffCap.Name = "lblDiffCap"
        Me.lblDiffCap.Size = New Size(60, 13)
        Me.lblDiffCap.Text = "Difference:"
        Me.lblDiffCap.AutoSize = True
        Me.lblDifference.Location = New Point(565, 38)
        Me.lblDifference.Name = "lblDifference"
        Me.lblDifference.Size = New Size(80, 17)
        Me.lblDifference.AutoSize = False
        Me.lblDifference.BorderStyle = BorderStyle.Fixed3D
        Me.lblDifference.Text = "0.00"
        Me.lblDifference.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.gridRecon.Dock = DockStyle.Fill
        Me.gridRecon.Name = "gridRecon"
        Me.gridRecon.Size = New Size(760, 388)
        Me.gridRecon.TabIndex = 3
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
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(760, 64)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(760, 480)
        Me.Controls.Add(Me.gridRecon)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmAPAccountReconciliation_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(680, 300)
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
