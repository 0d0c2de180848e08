Partial Class frmTimer
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmTimer_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents lblEmp As System.Windows.Forms.Label
    Friend WithEvents cmbEmp As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblProj As System.Windows.Forms.Label
    Friend WithEvents cmbProj As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbprojDumy As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblAC As System.Windows.Forms.Label
    Friend WithEvents cmbAC As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents pnlTime As System.Windows.Forms.Label
    Friend WithEvents chkTopmost As System.Windows.Forms.CheckBox
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents tmrClock As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStart")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStop")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLog")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLogSubmit")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStart")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStop")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLog")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLogSubmit")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmTimer_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.lblEmp = New System.Windows.Forms.Label
        Me.cmbEmp = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblProj = New System.Windows.Forms.Label
        Me.cmbProj = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbprojDumy = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblAC = New System.Windows.Forms.Label
        Me.cmbAC = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.pnlTime = New System.Windows.Forms.Label
        Me.chkTopmost = New System.Windows.Forms.CheckBox
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        Me.tmrClock = New System.Windows.Forms.Timer(Me.components)
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbprojDumy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_frmTimer_Toolbars_Dock_Area_Top
        '
        Me._frmTimer_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmTimer_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmTimer_Toolbars_Dock_Area_Top.Name = "_frmTimer_Toolbars_Dock_Area_Top"
        Me._frmTimer_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(344, 28)
        Me._frmTimer_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        ButtonTool6.SharedPropsInternal.Caption = "&Start"
        ButtonTool7.SharedPropsInternal.Caption = "S&top"
        ButtonTool7.SharedPropsInternal.Enabled = False
        ButtonTool8.SharedPropsInternal.Caption = "&Save"
        ButtonTool8.SharedPropsInternal.ToolTipText = "Save the timed hours as a time entry"
        ButtonTool9.SharedPropsInternal.Caption = "Save and Submit"
        ButtonTool10.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool6, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10})
        '
        'lblEmp
        '
        Me.lblEmp.AutoSize = True
        Me.lblEmp.Location = New System.Drawing.Point(8, 39)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New System.Drawing.Size(56, 13)
        Me.lblEmp.Text = "Employee:"
        '
        'cmbEmp
        '
        Me.cmbEmp.Location = New System.Drawing.Point(80, 35)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New System.Drawing.Size(250, 22)
        Me.cmbEmp.TabIndex = 0
        '
        'lblProj
        '
        Me.lblProj.AutoSize = True
        Me.lblProj.Location = New System.Drawing.Point(8, 67)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New System.Drawing.Size(43, 13)
        Me.lblProj.Text = "Project:"
        '
        'cmbProj
        '
        Me.cmbProj.Location = New System.Drawing.Point(80, 63)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New System.Drawing.Size(250, 22)
        Me.cmbProj.TabIndex = 1
        '
        'cmbprojDumy
        '
        Me.cmbprojDumy.Location = New System.Drawing.Point(80, 63)
        Me.cmbprojDumy.Name = "cmbprojDumy"
        Me.cmbprojDumy.Size = New System.Drawing.Size(250, 22)
        Me.cmbprojDumy.TabStop = False
        Me.cmbprojDumy.Visible = False
        '
        'lblAC
        '
        Me.lblAC.AutoSize = True
        Me.lblAC.Location = New System.Drawing.Point(8, 95)
        Me.lblAC.Name = "lblAC"
        Me.lblAC.Size = New System.Drawing.Size(44, 13)
        Me.lblAC.Text = "Activity:"
        '
        'cmbAC
        '
        Me.cmbAC.Location = New System.Drawing.Point(80, 91)
        Me.cmbAC.Name = "cmbAC"
        Me.cmbAC.Size = New System.Drawing.Size(250, 22)
        Me.cmbAC.TabIndex = 2
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Location = New System.Drawing.Point(8, 123)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(63, 13)
        Me.lblDesc.Text = "Description:"
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(80, 119)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(250, 20)
        Me.txtDesc.TabIndex = 3
        '
        'pnlTime
        '
        Me.pnlTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTime.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.pnlTime.Location = New System.Drawing.Point(80, 147)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.Size = New System.Drawing.Size(140, 34)
        Me.pnlTime.Text = "00:00:00"
        Me.pnlTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkTopmost
        '
        Me.chkTopmost.AutoSize = True
        Me.chkTopmost.Location = New System.Drawing.Point(230, 156)
        Me.chkTopmost.Name = "chkTopmost"
        Me.chkTopmost.Size = New System.Drawing.Size(98, 17)
        Me.chkTopmost.TabIndex = 5
        Me.chkTopmost.Text = "Always on top"
        '
        'txtMemo
        '
        Me.txtMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.Location = New System.Drawing.Point(8, 189)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(322, 70)
        Me.txtMemo.TabIndex = 4
        Me.txtMemo.Text = ""
        '
        'tmrClock
        '
        Me.tmrClock.Interval = 1000
        '
        'frmTimer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 268)
        Me.Controls.Add(Me.lblEmp)
        Me.Controls.Add(Me.cmbEmp)
        Me.Controls.Add(Me.lblProj)
        Me.Controls.Add(Me.cmbProj)
        Me.Controls.Add(Me.cmbprojDumy)
        Me.Controls.Add(Me.lblAC)
        Me.Controls.Add(Me.cmbAC)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.pnlTime)
        Me.Controls.Add(Me.chkTopmost)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me._frmTimer_Toolbars_Dock_Area_Top)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(360, 300)
        Me.Name = "frmTimer"
        Me.Text = "Timer"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbprojDumy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
