Partial Class frmManInv
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PopUpMI As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmManInv_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblProj As System.Windows.Forms.Label
    Friend WithEvents cmbProject As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents lblInvNum As System.Windows.Forms.Label
    Friend WithEvents txtInvNum As System.Windows.Forms.TextBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dateInv As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTotalCap As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblPaidCap As System.Windows.Forms.Label
    Friend WithEvents mskPaidToday As System.Windows.Forms.TextBox
    Friend WithEvents lblBalCap As System.Windows.Forms.Label
    Friend WithEvents lblBalDue As System.Windows.Forms.Label
    Friend WithEvents gridManInv As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim Tool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Tool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Tool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAddTime")
        Dim Tool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAddTime")
        Dim Tool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAddExpense")
        Dim Tool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAddExpense")
        Dim Tool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPayment")
        Dim Tool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPayment")
        Dim Tool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim Tool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim Tool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Tool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Me._frmManInv_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.PopUpMI = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblProj = New System.Windows.Forms.Label
        Me.cmbProject = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblClient = New System.Windows.Forms.Label
        Me.lblInvNum = New System.Windows.Forms.Label
        Me.txtInvNum = New System.Windows.Forms.TextBox
        Me.lblDate = New System.Windows.Forms.Label
        Me.dateInv = New System.Windows.Forms.DateTimePicker
        Me.lblTotalCap = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lblPaidCap = New System.Windows.Forms.Label
        Me.mskPaidToday = New System.Windows.Forms.TextBox
        Me.lblBalCap = New System.Windows.Forms.Label
        Me.lblBalDue = New System.Windows.Forms.Label
        Me.gridManInv = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.PopUpMI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridManInv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        Me._frmManInv_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmManInv_Toolbars_Dock_Area_Top.Name = "_frmManInv_Toolbars_Dock_Area_Top"
        Me._frmManInv_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(700, 28)
        Me._frmManInv_Toolbars_Dock_Area_Top.ToolbarsManager = Me.PopUpMI
        '
        Me.PopUpMI.DockWithinContainer = Me
        Me.PopUpMI.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool1, Tool3, Tool5, Tool7, Tool9, Tool11, Tool13})
        UltraToolbar1.Text = "PopUpMI"
        Me.PopUpMI.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&New"
        Tool4.SharedPropsInternal.Caption = "&Save"
        Tool6.SharedPropsInternal.Caption = "Add &Time"
        Tool8.SharedPropsInternal.Caption = "Add E&xpense"
        Tool10.SharedPropsInternal.Caption = "&Payment"
        Tool12.SharedPropsInternal.Caption = "&Export"
        Tool14.SharedPropsInternal.Caption = "&Close"
        Me.PopUpMI.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10, Tool12, Tool14})
        '
        'lblProj
        '
        Me.lblProj.Location = New System.Drawing.Point(8, 12)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New System.Drawing.Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        '
        'cmbProject
        '
        Me.cmbProject.Location = New System.Drawing.Point(80, 8)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New System.Drawing.Size(200, 22)
        Me.cmbProject.TabIndex = 0
        '
        'lblClient
        '
        Me.lblClient.Location = New System.Drawing.Point(300, 12)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(300, 13)
        Me.lblClient.Text = ""
        Me.lblClient.AutoSize = True
        '
        'lblInvNum
        '
        Me.lblInvNum.Location = New System.Drawing.Point(8, 40)
        Me.lblInvNum.Name = "lblInvNum"
        Me.lblInvNum.Size = New System.Drawing.Size(60, 13)
        Me.lblInvNum.Text = "Invoice #:"
        Me.lblInvNum.AutoSize = True
        '
        'txtInvNum
        '
        Me.txtInvNum.Location = New System.Drawing.Point(80, 36)
        Me.txtInvNum.Name = "txtInvNum"
        Me.txtInvNum.Size = New System.Drawing.Size(120, 20)
        Me.txtInvNum.TabIndex = 1
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(220, 40)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(60, 13)
        Me.lblDate.Text = "Date:"
        Me.lblDate.AutoSize = True
        '
        'dateInv
        '
        Me.dateInv.Location = New System.Drawing.Point(260, 36)
        Me.dateInv.Name = "dateInv"
        Me.dateInv.Size = New System.Drawing.Size(100, 20)
        Me.dateInv.TabIndex = 2
        Me.dateInv.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'lblTotalCap
        '
        Me.lblTotalCap.Location = New System.Drawing.Point(8, 70)
        Me.lblTotalCap.Name = "lblTotalCap"
        Me.lblTotalCap.Size = New System.Drawing.Size(60, 13)
        Me.lblTotalCap.Text = "Total:"
        Me.lblTotalCap.AutoSize = True
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(80, 68)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(90, 17)
        Me.lblTotal.AutoSize = False
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPaidCap
        '
        Me.lblPaidCap.Location = New System.Drawing.Point(190, 70)
        Me.lblPaidCap.Name = "lblPaidCap"
        Me.lblPaidCap.Size = New System.Drawing.Size(60, 13)
        Me.lblPaidCap.Text = "Paid today:"
        Me.lblPaidCap.AutoSize = True
        '
        'mskPaidToday
        '
        Me.mskPaidToday.Location = New System.Drawing.Point(260, 66)
        Me.mskPaidToday.Name = "mskPaidToday"
        Me.mskPaidToday.Size = New System.Drawing.Size(90, 20)
        Me.mskPaidToday.TabIndex = 3
        Me.mskPaidToday.ReadOnly = True
        Me.mskPaidToday.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBalCap
        '
        Me.lblBalCap.Location = New System.Drawing.Point(370, 70)
        Me.lblBalCap.Name = "lblBalCap"
        Me.lblBalCap.Size = New System.Drawing.Size(60, 13)
        Me.lblBalCap.Text = "Balance due:"
        Me.lblBalCap.AutoSize = True
        '
        'lblBalDue
        '
        Me.lblBalDue.Location = New System.Drawing.Point(450, 68)
        Me.lblBalDue.Name = "lblBalDue"
        Me.lblBalDue.Size = New System.Drawing.Size(90, 17)
        Me.lblBalDue.AutoSize = False
        Me.lblBalDue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBalDue.Text = "0.00"
        Me.lblBalDue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gridManInv
        '
        Me.gridManInv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridManInv.Name = "gridManInv"
        Me.gridManInv.Size = New System.Drawing.Size(700, 336)
        Me.gridManInv.TabIndex = 4
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblProj)
        Me.pnlTop.Controls.Add(Me.cmbProject)
        Me.pnlTop.Controls.Add(Me.lblClient)
        Me.pnlTop.Controls.Add(Me.lblInvNum)
        Me.pnlTop.Controls.Add(Me.txtInvNum)
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.dateInv)
        Me.pnlTop.Controls.Add(Me.lblTotalCap)
        Me.pnlTop.Controls.Add(Me.lblTotal)
        Me.pnlTop.Controls.Add(Me.lblPaidCap)
        Me.pnlTop.Controls.Add(Me.mskPaidToday)
        Me.pnlTop.Controls.Add(Me.lblBalCap)
        Me.pnlTop.Controls.Add(Me.lblBalDue)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(700, 96)
        '
        'frmManInv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 460)
        Me.Controls.Add(Me.gridManInv)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmManInv_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(600, 300)
        Me.Name = "frmManInv"
        Me.Text = "Manual Invoice"
        CType(Me.PopUpMI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridManInv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
