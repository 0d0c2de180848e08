Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmRetainerBilling
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmRetainerBilling_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblClient As Label
    Friend WithEvents cmbClient As UltraCombo
    Friend WithEvents gridRetainer As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kSave")
        Dim Tool2 As New ButtonTool("kSave")
        Dim Tool3 As New ButtonTool("kRefresh")
        Dim Tool4 As New ButtonTool("kRefresh")
        Dim Tool5 As New ButtonTool("kDelete")
        Dim Tool6 As New ButtonTool("kDelete")
        Dim Tool7 As New ButtonTool("kClose")
        Dim Tool8 As New ButtonTool("kClose")
        Dim Tool9 As New ButtonTool("kRecurring")
        Dim Tool10 As New ButtonTool("kRecurring")
        Me._frmRetainerBilling_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblClient = New Label
        Me.cmbClient = New UltraCombo
        Me.gridRetainer = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridRetainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmRetainerBilling_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmRetainerBilling_Toolbars_Dock_Area_Top.Name = "_frmRetainerBilling_Toolbars_Dock_Area_Top"
        Me._frmRetainerBilling_Toolbars_Dock_Area_Top.Size = New Size(700, 28)
        Me._frmRetainerBilling_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool9, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&Refresh"
        Tool6.SharedPropsInternal.Caption = "&Delete"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Tool10.SharedPropsInternal.Caption = "Recu&rring"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10})
        Me.lblClient.Location = New Point(8, 12)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New Size(60, 13)
        Me.lblClient.Text = "Client:"
        Me.lblClient.AutoSize = True
        Me.cmbClient.Location = New Point(70, 8)
        Me.cmbClient.Name = "cmbClient"
        Me.cmbClient.Size = New Size(200, 22)
        Me.cmbClient.TabIndex = 0
        Me.gridRetainer.Dock = DockStyle.Fill
        Me.gridRetainer.Name = "gridRetainer"
        Me.gridRetainer.Size = New Size(700, 356)
        Me.gridRetainer.TabIndex = 1
        Me.pnlTop.Controls.Add(Me.lblClient)
        Me.pnlTop.Controls.Add(Me.cmbClient)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(700, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(700, 420)
        Me.Controls.Add(Me.gridRetainer)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmRetainerBilling_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(450, 250)
        Me.Name = "frmRetainerBilling"
        Me.Text = "Retainers"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridRetainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
