<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBudg
    Inherits frmBudgetEstimateBase

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents cmbID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents tabBudget As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents pageService As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pageExpense As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents gridBudgetActivity As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents gridBudgetExpense As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblID = New System.Windows.Forms.Label
        Me.cmbID = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.tabBudget = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.pageService = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pageExpense = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gridBudgetActivity = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.gridBudgetExpense = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabBudget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridBudgetActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridBudgetExpense, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.tabBudget.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kDelete", "&Delete", "kNewLine", "New &Line", "kDeleteLine", "Delete L&ine", "kSave", "&Save", "kRefresh", "&Refresh", "Export", "E&xport", "kClose", "&Close")
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Location = New System.Drawing.Point(8, 10)
        Me.lblID.Name = "lblID"
        Me.lblID.Text = "Budget:"
        '
        'cmbID
        '
        Me.cmbID.Location = New System.Drawing.Point(80, 6)
        Me.cmbID.Name = "cmbID"
        Me.cmbID.Size = New System.Drawing.Size(220, 22)
        Me.cmbID.TabIndex = 0
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblID)
        Me.pnlTop.Controls.Add(Me.cmbID)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(720, 34)
        '
        'gridBudgetActivity
        '
        Me.gridBudgetActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridBudgetActivity.Name = "gridBudgetActivity"
        '
        'gridBudgetExpense
        '
        Me.gridBudgetExpense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridBudgetExpense.Name = "gridBudgetExpense"
        '
        'pageService
        '
        Me.pageService.Controls.Add(Me.gridBudgetActivity)
        Me.pageService.Name = "pageService"
        '
        'pageExpense
        '
        Me.pageExpense.Controls.Add(Me.gridBudgetExpense)
        Me.pageExpense.Name = "pageExpense"
        '
        'tabBudget
        '
        Me.tabBudget.Controls.Add(Me.pageService)
        Me.tabBudget.Controls.Add(Me.pageExpense)
        Me.tabBudget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabBudget.Name = "tabBudget"
        UltraTab1.Key = "Service"
        UltraTab1.TabPage = Me.pageService
        UltraTab1.Text = "Service"
        UltraTab2.Key = "Expense"
        UltraTab2.TabPage = Me.pageExpense
        UltraTab2.Text = "Expense"
        Me.tabBudget.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'frmBudg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 460)
        Me.Controls.Add(Me.tabBudget)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmBudg"
        Me.Text = "Budgets"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridBudgetActivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridBudgetExpense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabBudget, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBudget.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
