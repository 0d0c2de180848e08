Partial Class frmSimpleTC
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmSimpleTC_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblEmp As System.Windows.Forms.Label
    Friend WithEvents cmbEmp As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dateTE As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblProj As System.Windows.Forms.Label
    Friend WithEvents cmbProj As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblHours As System.Windows.Forms.Label
    Friend WithEvents txtHours As System.Windows.Forms.TextBox
    Friend WithEvents lblAC As System.Windows.Forms.Label
    Friend WithEvents cmbAC As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents gridTE As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Tool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmSimpleTC_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblEmp = New System.Windows.Forms.Label
        Me.cmbEmp = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblDate = New System.Windows.Forms.Label
        Me.dateTE = New System.Windows.Forms.DateTimePicker
        Me.lblProj = New System.Windows.Forms.Label
        Me.cmbProj = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblHours = New System.Windows.Forms.Label
        Me.txtHours = New System.Windows.Forms.TextBox
        Me.lblAC = New System.Windows.Forms.Label
        Me.cmbAC = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.lblMemo = New System.Windows.Forms.Label
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        Me.gridTE = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.Name = "_frmSimpleTC_Toolbars_Dock_Area_Top"
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(560, 28)
        Me._frmSimpleTC_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&New"
        Tool6.SharedPropsInternal.Caption = "&Refresh"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6, Tool8})
        '
        'lblEmp
        '
        Me.lblEmp.Location = New System.Drawing.Point(8, 12)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New System.Drawing.Size(60, 13)
        Me.lblEmp.Text = "Employee:"
        Me.lblEmp.AutoSize = True
        '
        'cmbEmp
        '
        Me.cmbEmp.Location = New System.Drawing.Point(90, 8)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New System.Drawing.Size(200, 22)
        Me.cmbEmp.TabIndex = 0
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(310, 12)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(60, 13)
        Me.lblDate.Text = "Date:"
        Me.lblDate.AutoSize = True
        '
        'dateTE
        '
        Me.dateTE.Location = New System.Drawing.Point(370, 8)
        Me.dateTE.Name = "dateTE"
        Me.dateTE.Size = New System.Drawing.Size(100, 20)
        Me.dateTE.TabIndex = 1
        Me.dateTE.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'lblProj
        '
        Me.lblProj.Location = New System.Drawing.Point(8, 40)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New System.Drawing.Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        '
        'cmbProj
        '
        Me.cmbProj.Location = New System.Drawing.Point(90, 36)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New System.Drawing.Size(200, 22)
        Me.cmbProj.TabIndex = 2
        '
        'lblHours
        '
        Me.lblHours.Location = New System.Drawing.Point(310, 40)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(60, 13)
        Me.lblHours.Text = "Hours:"
        Me.lblHours.AutoSize = True
        '
        'txtHours
        '
        Me.txtHours.Location = New System.Drawing.Point(370, 36)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(100, 20)
        Me.txtHours.TabIndex = 3
        '
        'lblAC
        '
        Me.lblAC.Location = New System.Drawing.Point(8, 68)
        Me.lblAC.Name = "lblAC"
        Me.lblAC.Size = New System.Drawing.Size(60, 13)
        Me.lblAC.Text = "Activity:"
        Me.lblAC.AutoSize = True
        '
        'cmbAC
        '
        Me.cmbAC.Location = New System.Drawing.Point(90, 64)
        Me.cmbAC.Name = "cmbAC"
        Me.cmbAC.Size = New System.Drawing.Size(200, 22)
        Me.cmbAC.TabIndex = 4
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(8, 96)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(60, 13)
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.AutoSize = True
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(90, 92)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(380, 20)
        Me.txtDesc.TabIndex = 5
        Me.txtDesc.MaxLength = 100
        '
        'lblMemo
        '
        Me.lblMemo.Location = New System.Drawing.Point(8, 122)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(60, 13)
        Me.lblMemo.Text = "Memo:"
        Me.lblMemo.AutoSize = True
        '
        'txtMemo
        '
        Me.txtMemo.Location = New System.Drawing.Point(90, 118)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(380, 60)
        Me.txtMemo.TabIndex = 6
        Me.txtMemo.Text = ""
        '
        'gridTE
        '
        Me.gridTE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridTE.Name = "gridTE"
        Me.gridTE.Size = New System.Drawing.Size(560, 226)
        Me.gridTE.TabIndex = 7
        '
        'pnlTop
        '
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
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(560, 186)
        '
        'frmSimpleTC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 440)
        Me.Controls.Add(Me.gridTE)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmSimpleTC_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(500, 360)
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
