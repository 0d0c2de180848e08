Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmTimer
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmTimer_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents lblEmp As Label
    Friend WithEvents cmbEmp As UltraCombo
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProj As UltraCombo
    Friend WithEvents cmbprojDumy As UltraCombo
    Friend WithEvents lblAC As Label
    Friend WithEvents cmbAC As UltraCombo
    Friend WithEvents lblDesc As Label
    Friend WithEvents txtDesc As TextBox
    Friend WithEvents pnlTime As Label
    Friend WithEvents chkTopmost As CheckBox
    Friend WithEvents txtMemo As RichTextBox
    Friend WithEvents tmrClock As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As New ButtonTool("kStart")
        Dim ButtonTool2 As New ButtonTool("kStop")
        Dim ButtonTool3 As New ButtonTool("kLog")
        Dim ButtonTool4 As New ButtonTool("kLogSubmit")
        Dim ButtonTool5 As New ButtonTool("kClose")
        Dim ButtonTool6 As New ButtonTool("kStart")
        Dim ButtonTool7 As New ButtonTool("kStop")
        Dim ButtonTool8 As New ButtonTool("kLog")
        Dim ButtonTool9 As New ButtonTool("kLogSubmit")
        Dim ButtonTool10 As New ButtonTool("kClose")
        Me._frmTimer_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.lblEmp = New Label
        Me.cmbEmp = New UltraCombo
        Me.lblProj = New Label
        Me.cmbProj = New UltraCombo
        Me.cmbprojDumy = New UltraCombo
        Me.lblAC = New Label
        Me.cmbAC = New UltraCombo
        Me.lblDesc = New Label
        Me.txtDesc = New TextBox
        Me.pnlTime = New Label
        Me.chkTopmost = New CheckBox
        Me.txtMemo = New RichTextBox
        Me.tmrClock = New System.Windows.Forms.Timer(Me.components)
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbprojDumy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me._frmTimer_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmTimer_Toolbars_Dock_Area_Top.Location = New Point(0, 0)
        Me._frmTimer_Toolbars_Dock_Area_Top.Name = "_frmTimer_Toolbars_Dock_Area_Top"
        Me._frmTimer_Toolbars_Dock_Area_Top.Size = New Size(344, 28)
        Me._frmTimer_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        ButtonTool6.SharedPropsInternal.Caption = "&Start"
        ButtonTool7.SharedPropsInternal.Caption = "S&top"
        ButtonTool7.SharedPropsInternal.Enabled = False
        ButtonTool8.SharedPropsInternal.Caption = "&Save"
        ButtonTool8.SharedPropsInternal.ToolTipText = "Save the timed hours as a time entry"
        ButtonTool9.SharedPropsInternal.Caption = "Save and Submit"
        ButtonTool10.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {ButtonTool6, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10})
        Me.lblEmp.AutoSize = True
        Me.lblEmp.Location = New Point(8, 39)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New Size(56, 13)
        Me.lblEmp.Text = "Employee:"
        Me.cmbEmp.Location = New Point(80, 35)
        Me.cmbEmp.Name = "cmbEmp"
        Me.cmbEmp.Size = New Size(250, 22)
        Me.cmbEmp.TabIndex = 0
        Me.lblProj.AutoSize = True
        Me.lblProj.Location = New Point(8, 67)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(43, 13)
        Me.lblProj.Text = "Project:"
        Me.cmbProj.Location = New Point(80, 63)
        Me.cmbProj.Name = "cmbProj"
        Me.cmbProj.Size = New Size(250, 22)
        Me.cmbProj.TabIndex = 1
        Me.cmbprojDumy.Location = New Point(80, 63)
        Me.cmbprojDumy.Name = "cmbprojDumy"
        Me.cmbprojDumy.Size = New Size(250, 22)
        Me.cmbprojDumy.TabStop = False
        Me.cmbprojDumy.Visible = False
        Me.lblAC.AutoSize = True
        Me.lblAC.Location = New Point(8, 95)
        Me.lblAC.Name = "lblAC"
        Me.lblAC.Size = New Size(44, 13)
        Me.lblAC.Text = "Activity:"
        Me.cmbAC.Location = New Point(80, 91)
        Me.cmbAC.Name = "cmbAC"
        Me.cmbAC.Size = New Size(250, 22)
        Me.cmbAC.TabIndex = 2
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Location = New Point(8, 123)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New Size(63, 13)
        Me.lblDesc.Text = "Description:"
        Me.txtDesc.Location = New Point(80, 119)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New Size(250, 20)
        Me.txtDesc.TabIndex = 3
        Me.pnlTime.BorderStyle = BorderStyle.Fixed3D
        Me.pnlTime.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.pnlTime.Location = New Point(80, 147)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.Size = New Size(140, 34)
        Me.pnlTime.Text = "00:00:00"
        Me.pnlTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkTopmost.AutoSize = True
        Me.chkTopmost.Location = New Point(230, 156)
        Me.chkTopmost.Name = "chkTopmost"
        Me.chkTopmost.Size = New Size(98, 17)
        Me.chkTopmost.TabIndex = 5
        Me.chkTopmost.Text = "Always on top"
        Me.txtMemo.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                    Or AnchorStyles.Left) _
                    Or AnchorStyles.Right), AnchorStyles)
        Me.txtMemo.Location = New Point(8, 189)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New Size(322, 70)
        Me.txtMemo.TabIndex = 4
        Me.txtMemo.Text = ""
        Me.tmrClock.Interval = 1000
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(344, 268)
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
        Me.MinimumSize = New Size(360, 300)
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
