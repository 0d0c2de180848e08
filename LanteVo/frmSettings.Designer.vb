<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridSettings As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents splSettings As System.Windows.Forms.Splitter
    Friend WithEvents gridLabels As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridSettings = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.splSettings = New System.Windows.Forms.Splitter
        Me.gridLabels = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridLabels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New Setting", "kNewLabel", "New &Label", "kSave", "&Save", "kDelete", "&Delete", "kCustomLists", "Custom &Lists...", "kDCAAPassword", "DCAA &Password...", "kClose", "&Close")
        '
        'gridSettings
        '
        Me.gridSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridSettings.Name = "gridSettings"
        Me.gridSettings.Size = New System.Drawing.Size(700, 220)
        Me.gridSettings.TabIndex = 0
        '
        'splSettings
        '
        Me.splSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSettings.Name = "splSettings"
        '
        'gridLabels
        '
        Me.gridLabels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridLabels.Name = "gridLabels"
        Me.gridLabels.TabIndex = 1
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 460)
        Me.Controls.Add(Me.gridLabels)
        Me.Controls.Add(Me.splSettings)
        Me.Controls.Add(Me.gridSettings)
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridLabels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
