<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClient
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridClient As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ExpandableGroupBoxMemo As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents pnlID As System.Windows.Forms.Panel
    Friend WithEvents lblCliID As System.Windows.Forms.Label
    Friend WithEvents txtCliID As System.Windows.Forms.TextBox
    Friend WithEvents txtCliMemo As System.Windows.Forms.RichTextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridClient = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ExpandableGroupBoxMemo = New Infragistics.Win.Misc.UltraExpandableGroupBox
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
        Me.pnlID = New System.Windows.Forms.Panel
        Me.lblCliID = New System.Windows.Forms.Label
        Me.txtCliID = New System.Windows.Forms.TextBox
        Me.txtCliMemo = New System.Windows.Forms.RichTextBox
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExpandableGroupBoxMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExpandableGroupBoxMemo.SuspendLayout()
        Me.UltraExpandableGroupBoxPanel1.SuspendLayout()
        Me.pnlID.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kSave", "&Save", "kDelete", "&Delete", "kRefresh", "&Refresh", "Excel", "E&xport", "kMemo", "Floating &Memo", "kMerge", "Mer&ge", "kClose", "&Close")
        '
        'gridClient
        '
        Me.gridClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridClient.Name = "gridClient"
        Me.gridClient.TabIndex = 0
        '
        'lblCliID
        '
        Me.lblCliID.AutoSize = True
        Me.lblCliID.Location = New System.Drawing.Point(3, 6)
        Me.lblCliID.Name = "lblCliID"
        Me.lblCliID.Text = "Client ID:"
        '
        'txtCliID
        '
        Me.txtCliID.Location = New System.Drawing.Point(80, 3)
        Me.txtCliID.Name = "txtCliID"
        Me.txtCliID.ReadOnly = True
        Me.txtCliID.Size = New System.Drawing.Size(160, 20)
        Me.txtCliID.TabStop = False
        '
        'pnlID
        '
        Me.pnlID.Controls.Add(Me.lblCliID)
        Me.pnlID.Controls.Add(Me.txtCliID)
        Me.pnlID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlID.Name = "pnlID"
        Me.pnlID.Size = New System.Drawing.Size(694, 26)
        '
        'txtCliMemo
        '
        Me.txtCliMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCliMemo.Name = "txtCliMemo"
        Me.txtCliMemo.TabIndex = 1
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.txtCliMemo)
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.pnlID)
        Me.UltraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        '
        'ExpandableGroupBoxMemo
        '
        Me.ExpandableGroupBoxMemo.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.ExpandableGroupBoxMemo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ExpandableGroupBoxMemo.ExpandedSize = New System.Drawing.Size(700, 140)
        Me.ExpandableGroupBoxMemo.Name = "ExpandableGroupBoxMemo"
        Me.ExpandableGroupBoxMemo.Size = New System.Drawing.Size(700, 140)
        Me.ExpandableGroupBoxMemo.Text = "Memo"
        '
        'frmClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 460)
        Me.Controls.Add(Me.gridClient)
        Me.Controls.Add(Me.ExpandableGroupBoxMemo)
        Me.Name = "frmClient"
        Me.Text = "Clients"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlID.ResumeLayout(False)
        Me.pnlID.PerformLayout()
        Me.UltraExpandableGroupBoxPanel1.ResumeLayout(False)
        CType(Me.ExpandableGroupBoxMemo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExpandableGroupBoxMemo.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
