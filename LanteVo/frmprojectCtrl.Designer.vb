<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmprojectCtrl
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cmbViewBy As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents cmbID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents gridControl As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cmbViewBy = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblID = New System.Windows.Forms.Label
        Me.cmbID = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.gridControl = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kSave", "&Save", "kDelete", "&Delete", "kClose", "&Close")
        '
        'cmbViewBy
        '
        Me.cmbViewBy.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbViewBy.Location = New System.Drawing.Point(8, 6)
        Me.cmbViewBy.Name = "cmbViewBy"
        Me.cmbViewBy.Size = New System.Drawing.Size(120, 22)
        Me.cmbViewBy.TabIndex = 0
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Location = New System.Drawing.Point(140, 10)
        Me.lblID.Name = "lblID"
        Me.lblID.Text = "Project:"
        '
        'cmbID
        '
        Me.cmbID.Location = New System.Drawing.Point(210, 6)
        Me.cmbID.Name = "cmbID"
        Me.cmbID.Size = New System.Drawing.Size(220, 22)
        Me.cmbID.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cmbViewBy)
        Me.pnlTop.Controls.Add(Me.lblID)
        Me.pnlTop.Controls.Add(Me.cmbID)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(640, 34)
        '
        'gridControl
        '
        Me.gridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridControl.Name = "gridControl"
        Me.gridControl.TabIndex = 2
        '
        'frmprojectCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 420)
        Me.Controls.Add(Me.gridControl)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmprojectCtrl"
        Me.Text = "Project Control"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
