Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmExpLog
    Inherits frmEntryLogBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmExpLog_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblViewBy As Label
    Friend WithEvents cmbViewBy As ComboBox
    Friend WithEvents lblEmp As Label
    Friend WithEvents cmbEmp As UltraCombo
    Friend WithEvents lblTimeFrame As Label
    Friend WithEvents cmbTimeFrame1 As ComboBox
    Friend WithEvents lblFrom As Label
    Friend WithEvents dateFrom As DateTimePicker
    Friend WithEvents lblTo As Label
    Friend WithEvents dateTo As DateTimePicker
    Friend WithEvents gridEl As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kRefresh")
        Dim Tool2 As New ButtonTool("kRefresh")
        Dim Tool3 As New ButtonTool("kSave")
        Dim Tool4 As New ButtonTool("kSave")
        Dim Tool5 As New ButtonTool("kDelete")
        Dim Tool6 As New ButtonTool("kDelete")
        Dim Tool7 As New ButtonTool("kSelAll")
        Dim Tool8 As New ButtonTool("kSelAll")
        Dim Tool9 As New ButtonTool("kSubmit")
        Dim Tool10 As New ButtonTool("kSubmit")
        Dim Tool11 As New ButtonTool("Excel")
        Dim Tool12 As New ButtonTool("Excel")
        Dim Tool13 As New StateButtonTool("kAutoRefresh", "")
        Dim Tool14 As New StateButtonTool("kAutoRefresh", "")
        Dim Tool15 As New ButtonTool("kClose")
        Dim Tool16 As New ButtonTool("kClose")
        Me._frmExpLog_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblViewBy = New Label
        Me.cmbViewBy = New ComboBox
        Me.lblEmp = New Label
        Me.cmbEmp = New UltraCombo
        Me.lblTimeFrame = New Label
        Me.cmbTimeFrame1 = New ComboBox
        Me.lblFrom = New Label
        Me.dateFrom = New DateTimePicker
        Me.lblTo = New Label
        Me.dateTo = New DateTimePicker
        Me.gridEl = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridEl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmExpLog_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmExpLog_Toolbars_Dock_Area_Top.Name = "_frmExpLog_Toolbars_Dock_Area_Top"
        Me._frmExpLog_Toolbars_Dock_Area_Top.Size = New Size(760, 28)
        Me._frmExpLog_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7, Tool9, Tool11, Tool13, Tool15})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Refresh"
        Tool4.SharedPropsInternal.Caption = "&Save"
        Tool6.SharedPropsInternal.Caption = "&Delete"
        Tool8.SharedPropsInternal.Caption = "Select &All"
        Tool10.SharedPropsInternal.Caption = "S&ubmit"
        Tool12.SharedPropsInternal.Caption = "&Export"
        Tool14.SharedPropsInternal.Caption = "Auto Refresh"
        Tool16.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10, Tool12, Tool14, Tool16})
        Me.lblViewBy.Location = New Point(8, 12)
        Me.lblViewBy.Name = "lblViewBy"
        Me.lblViewBy.Size = New Size(60, 13)
        Me.lblViewBy.Text = "View by:"
        Me.lblViewBy.AutoSize = True
        Me.cmbViewBy.Location = New Point(80, 8)
        Me.cmbViewBy.Name = "cmbViewBy"
        Me.cmbViewBy.Size = New Size(120, 21)
        Me.cmbViewBy.TabIndex = 0
        Me.lblEmp.Location = New Point(210, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        Me.cmbEmp.Location = New Point(280, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New Size(160, 22)
        Me.cmbEmp.TabIndex = 1
        Me.lblTimeFrame.Location = New Point(8, 40)
        Me.lblTimeFrame.Name = "lblTimeFrame"
        Me.lblTimeFrame.Size = New Size(60, 13)
        Me.lblTimeFrame.Text = "Time frame:"
        Me.lblTimeFrame.AutoSize = True
        Me.cmbTimeFrame1.Location = New Point(80, 36)
        Me.cmbTimeFrame1.Name = "cmbTimeFrame1"
        Me.cmbTimeFrame1.Size = New Size(120, 21)
        Me.cmbTimeFrame1.TabIndex = 2
        Me.lblFrom.Location = New Point(210, 40)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New Size(60, 13)
        Me.lblFrom.Text = "From:"
        Me.lblFrom.AutoSize = True
        Me.dateFrom.Location = New Point(250, 36)
        Me.dateFrom.Name = "dateFrom"
        Me.dateFrom.Size = New Size(100, 20)
        Me.dateFrom.TabIndex = 3
        Me.dateFrom.Format = DateTimePickerFormat.Short
        Me.lblTo.Location = New Point(360, 40)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New Size(60, 13)
        Me.lblTo.Text = "To:"
        Me.lblTo.AutoSize = True
        Me.dateTo.Location = New Point(390, 36)
        Me.dateTo.Name = "dateTo"
        Me.dateTo.Size = New Size(100, 20)
        Me.dateTo.TabIndex = 4
        Me.dateTo.Format = DateTimePickerFormat.Short
        Me.gridEl.Dock = DockStyle.Fill
        Me.gridEl.Name = "gridEl"
        Me.gridEl.Size = New Size(760, 388)
        Me.gridEl.TabIndex = 5
        Me.pnlTop.Controls.Add(Me.lblViewBy)
        Me.pnlTop.Controls.Add(Me.cmbViewBy)
        Me.pnlTop.Controls.Add(Me.lblEmp)
        Me.pnlTop.Controls.Add(Me.cmbEmp)
        Me.pnlTop.Controls.Add(Me.lblTimeFrame)
        Me.pnlTop.Controls.Add(Me.cmbTimeFrame1)
        Me.pnlTop.Controls.Add(Me.lblFrom)
        Me.pnlTop.Controls.Add(Me.dateFrom)
        Me.pnlTop.Controls.Add(Me.lblTo)
        Me.pnlTop.Controls.Add(Me.dateTo)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(760, 64)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(760, 480)
        Me.Controls.Add(Me.gridEl)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmExpLog_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(560, 300)
        Me.Name = "frmExpLog"
        Me.Text = "Expense Log"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridEl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
