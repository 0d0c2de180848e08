Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmCalView
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmCalView_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblEmp As Label
    Friend WithEvents cmbEmp As UltraCombo
    Friend WithEvents lblWeek As Label
    Friend WithEvents dateWeek As DateTimePicker
    Friend WithEvents gridWV As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kRefresh")
        Dim Tool2 As New ButtonTool("kRefresh")
        Dim Tool3 As New ButtonTool("kPrev")
        Dim Tool4 As New ButtonTool("kPrev")
        Dim Tool5 As New ButtonTool("kNext")
        Dim Tool6 As New ButtonTool("kNext")
        Dim Tool7 As New ButtonTool("Excel")
        Dim Tool8 As New ButtonTool("Excel")
        Dim Tool9 As New ButtonTool("kClose")
        Dim Tool10 As New ButtonTool("kClose")
        Me._frmCalView_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblEmp = New Label
        Me.cmbEmp = New UltraCombo
        Me.lblWeek = New Label
        Me.dateWeek = New DateTimePicker
        Me.gridWV = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridWV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmCalView_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmCalView_Toolbars_Dock_Area_Top.Name = "_frmCalView_Toolbars_Dock_Area_Top"
        Me._frmCalView_Toolbars_Dock_Area_Top.Size = New Size(760, 28)
        Me._frmCalView_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7, Tool9})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Refresh"
        Tool4.SharedPropsInternal.Caption = "&Previous Week"
        Tool6.SharedPropsInternal.Caption = "&Next Week"
        Tool8.SharedPropsInternal.Caption = "&Export"
        Tool10.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10})
        Me.lblEmp.Location = New Point(8, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        Me.cmbEmp.Location = New Point(80, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New Size(160, 22)
        Me.cmbEmp.TabIndex = 0
        Me.lblWeek.Location = New Point(260, 12)
        Me.lblWeek.Name = "lblWeek"
        Me.lblWeek.Size = New Size(60, 13)
        Me.lblWeek.Text = "Week of:"
        Me.lblWeek.AutoSize = True
        Me.dateWeek.Location = New Point(320, 8)
        Me.dateWeek.Name = "dateWeek"
        Me.dateWeek.Size = New Size(100, 20)
        Me.dateWeek.TabIndex = 1
        Me.dateWeek.Format = DateTimePickerFormat.Short
        Me.gridWV.Dock = DockStyle.Fill
        Me.gridWV.Name = "gridWV"
        Me.gridWV.Size = New Size(760, 356)
        Me.gridWV.TabIndex = 2
        Me.pnlTop.Controls.Add(Me.lblEmp)
        Me.pnlTop.Controls.Add(Me.cmbEmp)
        Me.pnlTop.Controls.Add(Me.lblWeek)
        Me.pnlTop.Controls.Add(Me.dateWeek)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(760, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(760, 420)
        Me.Controls.Add(Me.gridWV)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmCalView_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(500, 250)
        Me.Name = "frmCalView"
        Me.Text = "Calendar View"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridWV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
