<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectCenter
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents cmbProject As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents gridProjectInfo As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents gridTime As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblProject = New System.Windows.Forms.Label
        Me.cmbProject = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.gridProjectInfo = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.lblMemo = New System.Windows.Forms.Label
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        Me.gridTime = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridProjectInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kSave", "&Save", "kRefresh", "&Refresh", "kMemo", "Floating &Memo", "kClose", "&Close")
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.Location = New System.Drawing.Point(8, 10)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Text = "Project:"
        '
        'cmbProject
        '
        Me.cmbProject.Location = New System.Drawing.Point(70, 6)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New System.Drawing.Size(220, 22)
        Me.cmbProject.TabIndex = 0
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblProject)
        Me.pnlTop.Controls.Add(Me.cmbProject)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(760, 34)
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
        Me.txtMemo.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(760, 110)
        Me.txtMemo.TabIndex = 2
        '
        'gridTime
        '
        Me.gridTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridTime.Name = "gridTime"
        Me.gridTime.TabIndex = 3
        '
        'frmProjectCenter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.Controls.Add(Me.gridTime)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.lblMemo)
        Me.Controls.Add(Me.gridProjectInfo)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmProjectCenter"
        Me.Text = "Project Center"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridProjectInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
