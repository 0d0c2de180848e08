<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVendorBills
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridVendorBill As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents gridBillLines As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridVendorBill = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.gridBillLines = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridVendorBill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridBillLines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kSave", "&Save", "kDelete", "&Delete", "kRefresh", "&Refresh", "kExporttoExcel", "E&xport", "kClose", "&Close")
        '
        'gridVendorBill
        '
        Me.gridVendorBill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridVendorBill.Name = "gridVendorBill"
        Me.gridVendorBill.TabIndex = 0
        '
        'gridBillLines: the expense lines of the bill chosen above
        '
        Me.gridBillLines.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gridBillLines.Name = "gridBillLines"
        Me.gridBillLines.Size = New System.Drawing.Size(700, 180)
        Me.gridBillLines.TabIndex = 1
        '
        'frmVendorBills
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.Controls.Add(Me.gridVendorBill)
        Me.Controls.Add(Me.gridBillLines)
        Me.Name = "frmVendorBills"
        Me.Text = "Vendor Bills"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridVendorBill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridBillLines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
