Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmMIED
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbrMIED As UltraToolbarsManager
    Friend WithEvents _frmMIED_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents gridED As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kOK")
        Dim Tool2 As New ButtonTool("kOK")
        Dim Tool3 As New ButtonTool("kSelAll")
        Dim Tool4 As New ButtonTool("kSelAll")
        Dim Tool5 As New ButtonTool("Send to Excel")
        Dim Tool6 As New ButtonTool("Send to Excel")
        Dim Tool7 As New ButtonTool("kClose")
        Dim Tool8 As New ButtonTool("kClose")
        Me._frmMIED_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.tbrMIED = New UltraToolbarsManager(Me.components)
        Me.gridED = New UltraGrid
        CType(Me.tbrMIED, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridED, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me._frmMIED_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmMIED_Toolbars_Dock_Area_Top.Name = "_frmMIED_Toolbars_Dock_Area_Top"
        Me._frmMIED_Toolbars_Dock_Area_Top.Size = New Size(640, 28)
        Me._frmMIED_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbrMIED
        Me.tbrMIED.DockWithinContainer = Me
        Me.tbrMIED.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "tbrMIED"
        Me.tbrMIED.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Add to Invoice"
        Tool4.SharedPropsInternal.Caption = "Select &All"
        Tool6.SharedPropsInternal.Caption = "&Export"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.tbrMIED.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8})
        Me.gridED.Dock = DockStyle.Fill
        Me.gridED.Name = "gridED"
        Me.gridED.Size = New Size(640, 352)
        Me.gridED.TabIndex = 0
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(640, 380)
        Me.Controls.Add(Me.gridED)
        Me.Controls.Add(Me._frmMIED_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(400, 250)
        Me.Name = "frmMIED"
        Me.Text = "Expense Details"
        CType(Me.tbrMIED, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridED, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
