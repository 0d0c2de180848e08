Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmBillRev
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmBillRev_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblClient As Label
    Friend WithEvents cmbClient As UltraCombo
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProject As UltraCombo
    Friend WithEvents gridBR As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kRefresh")
        Dim Tool2 As New ButtonTool("kRefresh")
        Dim Tool3 As New ButtonTool("Send to Excel")
        Dim Tool4 As New ButtonTool("Send to Excel")
        Dim Tool5 As New ButtonTool("kClose")
        Dim Tool6 As New ButtonTool("kClose")
        Dim Tool7 As New ButtonTool("kCreateInvoices")
        Dim Tool8 As New ButtonTool("kCreateInvoices")
        Me._frmBillRev_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblClient = New Label
        Me.cmbClient = New UltraCombo
        Me.lblProj = New Label
        Me.cmbProject = New UltraCombo
        Me.gridBR = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridBR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmBillRev_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmBillRev_Toolbars_Dock_Area_Top.Name = "_frmBillRev_Toolbars_Dock_Area_Top"
        Me._frmBillRev_Toolbars_Dock_Area_Top.Size = New Size(760, 28)
        Me._frmBillRev_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool7, Tool1, Tool3, Tool5})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Refresh"
        Tool4.SharedPropsInternal.Caption = "&Export"
        Tool6.SharedPropsInternal.Caption = "&Close"
        Tool8.SharedPropsInternal.Caption = "Create &Invoices"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8})
        Me.lblClient.Location = New Point(8, 12)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New Size(60, 13)
        Me.lblClient.Text = "Client:"
        Me.lblClient.AutoSize = True
        Me.cmbClient.Location = New Point(70, 8)
        Me.cmbClient.Name = "cmbClient"
        Me.cmbClient.Size = New Size(160, 22)
        Me.cmbClient.TabIndex = 0
        Me.lblProj.Location = New Point(250, 12)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        Me.cmbProject.Location = New Point(310, 8)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New Size(160, 22)
        Me.cmbProject.TabIndex = 1
        Me.gridBR.Dock = DockStyle.Fill
        Me.gridBR.Name = "gridBR"
        Me.gridBR.Size = New Size(760, 396)
        Me.gridBR.TabIndex = 2
        Me.pnlTop.Controls.Add(Me.lblClient)
        Me.pnlTop.Controls.Add(Me.cmbClient)
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProject)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(760, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(760, 460)
        Me.Controls.Add(Me.gridBR)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmBillRev_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(500, 250)
        Me.Name = "frmBillRev"
        Me.Text = "Billing Review"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridBR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
