Partial Class frmMITD
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbrMITD As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmMITD_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents gridTD As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelAll")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelAll")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Send to Excel")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Send to Excel")
        Dim Tool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmMITD_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.tbrMITD = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridTD = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.tbrMITD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        Me._frmMITD_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmMITD_Toolbars_Dock_Area_Top.Name = "_frmMITD_Toolbars_Dock_Area_Top"
        Me._frmMITD_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(640, 28)
        Me._frmMITD_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbrMITD
        '
        Me.tbrMITD.DockWithinContainer = Me
        Me.tbrMITD.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "tbrMITD"
        Me.tbrMITD.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Add to Invoice"
        Tool4.SharedPropsInternal.Caption = "Select &All"
        Tool6.SharedPropsInternal.Caption = "&Export"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.tbrMITD.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6, Tool8})
        '
        'gridTD
        '
        Me.gridTD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridTD.Name = "gridTD"
        Me.gridTD.Size = New System.Drawing.Size(640, 352)
        Me.gridTD.TabIndex = 0
        '
        'frmMITD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 380)
        Me.Controls.Add(Me.gridTD)
        Me.Controls.Add(Me._frmMITD_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(400, 250)
        Me.Name = "frmMITD"
        Me.Text = "Time Details"
        CType(Me.tbrMITD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridTD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
