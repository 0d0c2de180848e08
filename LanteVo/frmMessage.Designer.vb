<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessage
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbTo As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents gridMessage As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblTo = New System.Windows.Forms.Label
        Me.cmbTo = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.gridMessage = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kSend", "S&end", "kDelete", "&Delete", "kRefresh", "&Refresh", "kClose", "&Close")
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(8, 10)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Text = "To:"
        '
        'cmbTo
        '
        Me.cmbTo.Location = New System.Drawing.Point(100, 6)
        Me.cmbTo.Name = "cmbTo"
        Me.cmbTo.Size = New System.Drawing.Size(180, 22)
        Me.cmbTo.TabIndex = 0
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(8, 34)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(600, 50)
        Me.txtMessage.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblTo)
        Me.pnlTop.Controls.Add(Me.cmbTo)
        Me.pnlTop.Controls.Add(Me.txtMessage)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(640, 92)
        '
        'gridMessage
        '
        Me.gridMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridMessage.Name = "gridMessage"
        Me.gridMessage.TabIndex = 2
        '
        'frmMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 440)
        Me.Controls.Add(Me.gridMessage)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmMessage"
        Me.Text = "Messages"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
