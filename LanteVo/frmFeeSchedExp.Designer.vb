<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeeSchedExp
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MnuEFS As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridFSExp As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents splFSExp As System.Windows.Forms.Splitter
    Friend WithEvents gridFSExpDetail As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MnuEFS = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridFSExp = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.splFSExp = New System.Windows.Forms.Splitter
        Me.gridFSExpDetail = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.MnuEFS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridFSExp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridFSExpDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MnuEFS
        '
        Me.MnuEFS.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.MnuEFS, "kNew", "&New Schedule", "kNewRate", "New R&ate", "kSave", "&Save", "kDelete", "&Delete", "kRefresh", "&Refresh", "kExport", "E&xport", "kClose", "&Close")
        '
        'gridFSExp
        '
        Me.gridFSExp.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridFSExp.Name = "gridFSExp"
        Me.gridFSExp.Size = New System.Drawing.Size(700, 170)
        Me.gridFSExp.TabIndex = 0
        '
        'splFSExp
        '
        Me.splFSExp.Dock = System.Windows.Forms.DockStyle.Top
        Me.splFSExp.Name = "splFSExp"
        '
        'gridFSExpDetail
        '
        Me.gridFSExpDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridFSExpDetail.Name = "gridFSExpDetail"
        Me.gridFSExpDetail.TabIndex = 1
        '
        'frmFeeSchedExp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 460)
        Me.Controls.Add(Me.gridFSExpDetail)
        Me.Controls.Add(Me.splFSExp)
        Me.Controls.Add(Me.gridFSExp)
        Me.Name = "frmFeeSchedExp"
        Me.Text = "Expense Fee Schedules"
        CType(Me.MnuEFS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridFSExp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridFSExpDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
