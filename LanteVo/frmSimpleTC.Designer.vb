Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmSimpleTC
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmSimpleTC_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblEmp As Label
    Friend WithEvents cmbEmp As UltraCombo
    Friend WithEvents lblDate As Label
    Friend WithEvents dateTE As DateTimePicker
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProj As UltraCombo
    Friend WithEvents lblHours As Label
    Friend WithEvents txtHours As TextBox
    Friend WithEvents lblAC As Label
    Friend WithEvents cmbAC As UltraCombo
    Friend WithEvents lblDesc As Label
    Friend WithEvents txtDesc As TextBox
    Friend WithEvents lblMemo As Label
    Friend WithEvents txtMemo As RichTextBox
    Friend WithEvents gridTE As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kSave")
        Dim Tool2 As New ButtonTool("kSave")
        Dim Tool3 As New ButtonTool("kNew")
        Dim Tool4 As New ButtonTool("kNew")
        Dim Tool5 As New ButtonTool("kRefresh")
        Dim Tool6 As New ButtonTool("kRefresh")
        Dim Tool7 As New ButtonTool("kClose")
        Dim Tool8 As New ButtonTool("kClose")
        Me._frmSimpleTC_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblEmp = New Label
        Me.cmbEmp = New UltraCombo
        Me.lblDate = New Label
        Me.dateTE = New DateTimePicker
        Me.lblProj = New Label
        Me.cmbProj = New UltraCombo
        Me.lblHours = New Label
        Me.txtHours = New TextBox
        Me.lblAC = New Label
        Me.cmbAC = New UltraCombo
        Me.lblDesc = New Label
        Me.txtDesc = New TextBox
        Me.lblMemo = New Label
        Me.txtMemo = New RichTextBox
        Me.gridTE = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.Name = "_frmSimpleTC_Toolbars_Dock_Area_Top"
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.Size = New Size(560, 28)
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&New"
        Tool6.SharedPropsInternal.Caption = "&Refresh"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8})
        Me.lblEmp.Location = New Point(8, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        Me.cmbEmp.Location = New Point(90, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New Size(200, 22)
        Me.cmbEmp.TabIndex = 0
        Me.lblDate.Location = New Point(310, 12)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New Size(60, 13)
        Me.lblDate.Text = "Date:"
        Me.lblDate.AutoSize = True
        Me.dateTE.Location = New Point(370, 8)
        Me.dateTE.Name = "dateTE"
        Me.dateTE.Size = New Size(100, 20)
        Me.dateTE.TabIndex = 1
        Me.dateTE.Format = DateTimePickerFormat.Short
        Me.lblProj.Location = New Point(8, 40)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        Me.cmbProj.Location = New Point(90, 36)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New Size(200, 22)
        Me.cmbProj.TabIndex = 2
        Me.lblHours.Location = New Point(310, 40)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New Size(60, 13)
        Me.lblHours.Text = "Hours:"
        Me.lblHours.AutoSize = True
        Me.txtHours.Location = New Point(370, 36)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New Size(100, 20)
        Me.txtHours.TabIndex = 3
        Me.lblAC.Location = New Point(8, 68)
        Me.lblAC.Name = "lblAC"
        Me.lblAC.Size = New Size(60, 13)
        Me.lblAC.Text = "Activity:"
        Me.lblAC.AutoSize = True
        Me.cmbAC.Location = New Point(90, 64)
        Me.cmbAC.Name = "cmbAC"
        Me.cmbAC.Size = New Size(200, 22)
        Me.cmbAC.TabIndex = 4
        Me.lblDesc.Location = New Point(8, 96)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New Size(60, 13)
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.AutoSize = True
        Me.txtDesc.Location = New Point(90, 92)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New Size(380, 20)
        Me.txtDesc.TabIndex = 5
        Me.txtDesc.MaxLength = 100
        Me.lblMemo.Location = New Point(8, 122)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New Size(60, 13)
        Me.lblMemo.Text = "Memo:"
        Me.lblMemo.AutoSize = True
        Me.txtMemo.Location = New Point(90, 118)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New Size(380, 60)
        Me.txtMemo.TabIndex = 6
        Me.txtMemo.Text = ""
        Me.gridTE.Dock = DockStyle.Fill
        Me.gridTE.Name = "gridTE"
        Me.gridTE.Size = New Size(560, 226)
        Me.gridTE.TabIndex = 7
        Me.pnlTop.Controls.Add(Me.lblEmp)
        Me.pnlTop.Controls.Add(Me.cmbEmp)
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.dateTE)
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProj)
        Me.pnlTop.Controls.Add(Me.lblHours)
        Me.pnlTop.Controls.Add(Me.txtHours)
        Me.pnlTop.Controls.Add(Me.lblAC)
        Me.pnlTop.Controls.Add(Me.cmbAC)
        Me.pnlTop.Controls.Add(Me.lblDesc)
        Me.pnlTop.Controls.Add(Me.txtDesc)
        Me.pnlTop.Controls.Add(Me.lblMemo)
        Me.pnlTop.Controls.Add(Me.txtMemo)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(560, 186)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(560, 440)
        Me.Controls.Add(Me.gridTE)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmSimpleTC_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(500, 360)
        Me.Name = "frmSimpleTC"
        Me.Text = "Simple Time Card"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridTE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
