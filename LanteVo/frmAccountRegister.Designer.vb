Imports Infragistics.Win.UltraWinGrid

Partial Class frmAccountRegister
    Inherits Form

    Friend WithEvents gridRegister As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gridRegister = New UltraGrid
        CType(Me.gridRegister, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.gridRegister.Dock = DockStyle.Fill
        Me.gridRegister.Name = "gridRegister"
        Me.gridRegister.TabIndex = 0
        Me.ClientSize = New Size(760, 400)
        Me.Controls.Add(Me.gridRegister)
        Me.Name = "frmAccountRegister"
        Me.Text = "Register"
        CType(Me.gridRegister, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
