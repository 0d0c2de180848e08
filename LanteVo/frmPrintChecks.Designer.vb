<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintChecks
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblBank As System.Windows.Forms.Label
    Friend WithEvents cmbBankAccount As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents gridChecks As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblBank = New System.Windows.Forms.Label With {.Text = "Bank account:", .Location = New System.Drawing.Point(8, 12), .AutoSize = True}
        Me.cmbBankAccount = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Name = "cmbBankAccount", .Location = New System.Drawing.Point(90, 8), .Size = New System.Drawing.Size(220, 22), .TabIndex = 0}
        Me.gridChecks = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridChecks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kPrint", "&Print", "kRefresh", "&Refresh", "kClose", "&Close")
        '
        'pnlTop
        '
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblBank, Me.cmbBankAccount})
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(640, 38)
        '
        'gridChecks: the checks still to print; those ticked are printed
        '
        Me.gridChecks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridChecks.Name = "gridChecks"
        Me.gridChecks.TabIndex = 1
        '
        'frmPrintChecks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.gridChecks)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmPrintChecks"
        Me.Text = "Print Checks"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridChecks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
