<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArchiveRestore
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbrAR As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents GridProjCli As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tbrAR = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.GridProjCli = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.tbrAR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridProjCli, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbrAR
        '
        Me.tbrAR.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.tbrAR, "kRefresh", "&Refresh", "Send to Excel", "E&xport", "kClose", "&Close")
        '
        'GridProjCli
        '
        Me.GridProjCli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridProjCli.Name = "GridProjCli"
        Me.GridProjCli.TabIndex = 0
        '
        'frmArchiveRestore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 420)
        Me.Controls.Add(Me.GridProjCli)
        Me.Name = "frmArchiveRestore"
        Me.Text = "Archive and Restore"
        CType(Me.tbrAR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridProjCli, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
