<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridDashboard As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridDashboard = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridDashboard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kRefresh", "&Refresh", "Export", "E&xport", "kClose", "&Close")
        '
        'gridDashboard
        '
        Me.gridDashboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridDashboard.Name = "gridDashboard"
        Me.gridDashboard.TabIndex = 0
        '
        'frmDashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 420)
        Me.Controls.Add(Me.gridDashboard)
        Me.Name = "frmDashboard"
        Me.Text = "Dashboard"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridDashboard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
