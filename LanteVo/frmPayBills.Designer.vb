<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPayBills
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
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtpPayDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCheckNo As System.Windows.Forms.Label
    Friend WithEvents txtCheckNo As System.Windows.Forms.TextBox
    Friend WithEvents gridBills As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblBank = New System.Windows.Forms.Label With {.Text = "Pay from:", .Location = New System.Drawing.Point(8, 12), .AutoSize = True}
        Me.cmbBankAccount = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Name = "cmbBankAccount", .Location = New System.Drawing.Point(90, 8), .Size = New System.Drawing.Size(220, 22), .TabIndex = 0}
        Me.lblBalance = New System.Windows.Forms.Label With {.Name = "lblBalance", .Location = New System.Drawing.Point(330, 12), .AutoSize = True}
        Me.lblDate = New System.Windows.Forms.Label With {.Text = "Date:", .Location = New System.Drawing.Point(8, 40), .AutoSize = True}
        Me.dtpPayDate = New System.Windows.Forms.DateTimePicker With {.Name = "dtpPayDate", .Location = New System.Drawing.Point(90, 36), .Size = New System.Drawing.Size(110, 20), .Format = System.Windows.Forms.DateTimePickerFormat.Short, .TabIndex = 1}
        Me.lblCheckNo = New System.Windows.Forms.Label With {.Text = "First check #:", .Location = New System.Drawing.Point(220, 40), .AutoSize = True}
        Me.txtCheckNo = New System.Windows.Forms.TextBox With {.Name = "txtCheckNo", .Location = New System.Drawing.Point(310, 36), .Size = New System.Drawing.Size(90, 20), .TabIndex = 2}
        Me.gridBills = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridBills, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kPay", "&Pay Selected", "kRefresh", "&Refresh", "kClose", "&Close")
        '
        'pnlTop
        '
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblBank, Me.cmbBankAccount, Me.lblBalance, Me.lblDate, Me.dtpPayDate, Me.lblCheckNo, Me.txtCheckNo})
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(760, 66)
        '
        'gridBills: the open bills; those ticked are paid
        '
        Me.gridBills.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridBills.Name = "gridBills"
        Me.gridBills.TabIndex = 3
        '
        'frmPayBills
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 460)
        Me.Controls.Add(Me.gridBills)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmPayBills"
        Me.Text = "Pay Vendor Bills"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridBills, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
