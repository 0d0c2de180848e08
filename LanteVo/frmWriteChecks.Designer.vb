<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWriteChecks
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cmbBankAccount As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents dtpCheckDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtCheckNo As System.Windows.Forms.TextBox
    Friend WithEvents cmbPayeeType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPayee As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents gridLines As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cmbBankAccount = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Name = "cmbBankAccount", .Location = New System.Drawing.Point(90, 8), .Size = New System.Drawing.Size(220, 22), .TabIndex = 0}
        Me.lblBalance = New System.Windows.Forms.Label With {.Name = "lblBalance", .Location = New System.Drawing.Point(330, 12), .AutoSize = True}
        Me.dtpCheckDate = New System.Windows.Forms.DateTimePicker With {.Name = "dtpCheckDate", .Location = New System.Drawing.Point(90, 36), .Size = New System.Drawing.Size(110, 20), .Format = System.Windows.Forms.DateTimePickerFormat.Short, .TabIndex = 1}
        Me.txtCheckNo = New System.Windows.Forms.TextBox With {.Name = "txtCheckNo", .Location = New System.Drawing.Point(290, 36), .Size = New System.Drawing.Size(90, 20), .TabIndex = 2}
        Me.cmbPayeeType = New System.Windows.Forms.ComboBox With {.Name = "cmbPayeeType", .Location = New System.Drawing.Point(90, 64), .Size = New System.Drawing.Size(110, 21), .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .TabIndex = 3}
        Me.cmbPayee = New Infragistics.Win.UltraWinGrid.UltraCombo With {.Name = "cmbPayee", .Location = New System.Drawing.Point(210, 64), .Size = New System.Drawing.Size(220, 22), .TabIndex = 4}
        Me.txtMemo = New System.Windows.Forms.TextBox With {.Name = "txtMemo", .Location = New System.Drawing.Point(90, 92), .Size = New System.Drawing.Size(340, 20), .TabIndex = 5}
        Me.lblTotal = New System.Windows.Forms.Label With {.Name = "lblTotal", .Location = New System.Drawing.Point(520, 92), .Size = New System.Drawing.Size(100, 17), .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D, .TextAlign = System.Drawing.ContentAlignment.MiddleRight, .Text = "0.00"}
        Me.gridLines = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPayee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridLines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kSave", "&Save", "kClose", "&Close")
        '
        'pnlTop: the check; its captions stand left of the boxes
        '
        For Each lo As Object() In New Object() {New Object() {"Bank account:", 8, 12}, New Object() {"Date:", 8, 40}, New Object() {"Check #:", 220, 40},
                                                  New Object() {"Pay to:", 8, 68}, New Object() {"Memo:", 8, 96}, New Object() {"Total:", 470, 96}}
            Me.pnlTop.Controls.Add(New System.Windows.Forms.Label With {.Text = CStr(lo(0)), .Location = New System.Drawing.Point(CInt(lo(1)), CInt(lo(2))), .AutoSize = True})
        Next
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmbBankAccount, Me.lblBalance, Me.dtpCheckDate, Me.txtCheckNo, Me.cmbPayeeType, Me.cmbPayee, Me.txtMemo, Me.lblTotal})
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(700, 122)
        '
        'gridLines: the accounts the check pays
        '
        Me.gridLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridLines.Name = "gridLines"
        Me.gridLines.TabIndex = 6
        '
        'frmWriteChecks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 440)
        Me.Controls.Add(Me.gridLines)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmWriteChecks"
        Me.Text = "Write Checks"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPayee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridLines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
