<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeeShed
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MnuSFS As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridFS As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents splFS As System.Windows.Forms.Splitter
    Friend WithEvents gridFSDetail As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MnuSFS = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridFS = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.splFS = New System.Windows.Forms.Splitter
        Me.gridFSDetail = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.MnuSFS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridFS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridFSDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MnuSFS
        '
        Me.MnuSFS.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.MnuSFS, "kNew", "&New Schedule", "kNewRate", "New R&ate", "kSave", "&Save", "kDelete", "&Delete", "kRefresh", "&Refresh", "Export", "E&xport", "kClose", "&Close")
        '
        'gridFS
        '
        Me.gridFS.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridFS.Name = "gridFS"
        Me.gridFS.Size = New System.Drawing.Size(700, 170)
        Me.gridFS.TabIndex = 0
        '
        'splFS
        '
        Me.splFS.Dock = System.Windows.Forms.DockStyle.Top
        Me.splFS.Name = "splFS"
        '
        'gridFSDetail
        '
        Me.gridFSDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridFSDetail.Name = "gridFSDetail"
        Me.gridFSDetail.TabIndex = 1
        '
        'frmFeeShed
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 460)
        Me.Controls.Add(Me.gridFSDetail)
        Me.Controls.Add(Me.splFS)
        Me.Controls.Add(Me.gridFS)
        Me.Name = "frmFeeShed"
        Me.Text = "Service Fee Schedules"
        CType(Me.MnuSFS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridFS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridFSDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
