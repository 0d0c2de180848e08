<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProject
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridProject As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlRecord As System.Windows.Forms.Panel
    Friend WithEvents gridProjectInfo As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridProject = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlRecord = New System.Windows.Forms.Panel
        Me.gridProjectInfo = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.lblMemo = New System.Windows.Forms.Label
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridProjectInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRecord.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kSave", "&Save", "kDelete", "&Delete", "kRefresh", "&Refresh", "kClone", "Clo&ne", "kRecurring", "Recu&rring", "Export", "E&xport", "kMemo", "Floating &Memo", "kClose", "&Close")
        '
        'gridProject
        '
        Me.gridProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridProject.Name = "gridProject"
        Me.gridProject.TabIndex = 0
        '
        'gridProjectInfo
        '
        Me.gridProjectInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridProjectInfo.Name = "gridProjectInfo"
        Me.gridProjectInfo.Size = New System.Drawing.Size(760, 70)
        Me.gridProjectInfo.TabIndex = 1
        '
        'lblMemo
        '
        Me.lblMemo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(760, 18)
        Me.lblMemo.Text = "Project Memo"
        '
        'txtMemo
        '
        Me.txtMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.TabIndex = 2
        '
        'pnlRecord
        '
        Me.pnlRecord.Controls.Add(Me.txtMemo)
        Me.pnlRecord.Controls.Add(Me.lblMemo)
        Me.pnlRecord.Controls.Add(Me.gridProjectInfo)
        Me.pnlRecord.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRecord.Name = "pnlRecord"
        Me.pnlRecord.Size = New System.Drawing.Size(760, 200)
        '
        'frmProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.Controls.Add(Me.gridProject)
        Me.Controls.Add(Me.pnlRecord)
        Me.Name = "frmProject"
        Me.Text = "Projects"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridProjectInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRecord.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
