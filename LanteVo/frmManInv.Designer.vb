Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmManInv
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PopUpMI As UltraToolbarsManager
    Friend WithEvents _frmManInv_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblProj As Label
    Friend WithEvents cmbProject As UltraCombo
    Friend WithEvents lblClient As Label
    Friend WithEvents lblInvNum As Label
    Friend WithEvents txtInvNum As TextBox
    Friend WithEvents lblDate As Label
    Friend WithEvents dateInv As DateTimePicker
    Friend WithEvents lblTotalCap As Label
    Friend WithEvents lblTotal As Label
    Friend WithEvents lblPaidCap As Label
    Friend WithEvents mskPaidToday As TextBox
    Friend WithEvents lblBalCap As Label
    Friend WithEvents lblBalDue As Label
    Friend WithEvents gridManInv As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kNew")
        Dim Tool2 As New ButtonTool("kNew")
        Dim Tool3 As New ButtonTool("kSave")
        Dim Tool4 As New ButtonTool("kSave")
        Dim Tool5 As New ButtonTool("kAddTime")
        Dim Tool6 As New ButtonTool("kAddTime")
        Dim Tool7 As New ButtonTool("kAddExpense")
        Dim Tool8 As New ButtonTool("kAddExpense")
        Dim Tool9 As New ButtonTool("kPayment")
        Dim Tool10 As New ButtonTool("kPayment")
        Dim Tool11 As New ButtonTool("Export")
        Dim Tool12 As New ButtonTool("Export")
        Dim Tool13 As New ButtonTool("kClose")
        Dim Tool14 As New ButtonTool("kClose")
        Dim Tool15 As New ButtonTool("kRecurring")
        Dim Tool16 As New ButtonTool("kRecurring")
        Me._frmManInv_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.PopUpMI = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblProj = New Label
        Me.cmbProject = New UltraCombo
        Me.lblClient = New Label
        Me.lblInvNum = New Label
        Me.txtInvNum = New TextBox
        Me.lblDate = New Label
        Me.dateInv = New DateTimePicker
        Me.lblTotalCap = New Label
        Me.lblTotal = New Label
        Me.lblPaidCap = New Label
        Me.mskPaidToday = New TextBox
        Me.lblBalCap = New Label
        Me.lblBalDue = New Label
        Me.gridManInv = New UltraGrid
        CType(Me.PopUpMI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridManInv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmManInv_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmManInv_Toolbars_Dock_Area_Top.Name = "_frmManInv_Toolbars_Dock_Area_Top"
        Me._frmManInv_Toolbars_Dock_Area_Top.Size = New Size(700, 28)
        Me._frmManInv_Toolbars_Dock_Area_Top.ToolbarsManager = Me.PopUpMI
        Me.PopUpMI.DockWithinContainer = Me
        Me.PopUpMI.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7, Tool9, Tool15, Tool11, Tool13})
        UltraToolbar1.Text = "PopUpMI"
        Me.PopUpMI.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&New"
        Tool4.SharedPropsInternal.Caption = "&Save"
        Tool6.SharedPropsInternal.Caption = "Add &Time"
        Tool8.SharedPropsInternal.Caption = "Add E&xpense"
        Tool10.SharedPropsInternal.Caption = "&Payment"
        Tool12.SharedPropsInternal.Caption = "&Export"
        Tool14.SharedPropsInternal.Caption = "&Close"
        Tool16.SharedPropsInternal.Caption = "&Recurring"
        Me.PopUpMI.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8, Tool10, Tool12, Tool14, Tool16})
        Me.lblProj.Location = New Point(8, 12)
        Me.lblProj.Name = "lblProj"
        Me.lblProj.Size = New Size(60, 13)
        Me.lblProj.Text = "Project:"
        Me.lblProj.AutoSize = True
        Me.cmbProject.Location = New Point(80, 8)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New Size(200, 22)
        Me.cmbProject.TabIndex = 0
        Me.lblClient.Location = New Point(300, 12)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New Size(300, 13)
        Me.lblClient.Text = ""
        Me.lblClient.AutoSize = True
        Me.lblInvNum.Location = New Point(8, 40)
        Me.lblInvNum.Name = "lblInvNum"
        Me.lblInvNum.Size = New Size(60, 13)
        Me.lblInvNum.Text = "Invoice #:"
        Me.lblInvNum.AutoSize = True
        Me.txtInvNum.Location = New Point(80, 36)
        Me.txtInvNum.Name = "txtInvNum"
        Me.txtInvNum.Size = New Size(120, 20)
        Me.txtInvNum.TabIndex = 1
        Me.lblDate.Location = New Point(220, 40)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New Size(60, 13)
        Me.lblDate.Text = "Date:"
        Me.lblDate.AutoSize = True
        Me.dateInv.Location = New Point(260, 36)
        Me.dateInv.Name = "dateInv"
        Me.dateInv.Size = New Size(100, 20)
        Me.dateInv.TabIndex = 2
        Me.dateInv.Format = DateTimePickerFormat.Short
        Me.lblTotalCap.Location = New Point(8, 70)
        Me.lblTotalCap.Name = "lblTotalCap"
        Me.lblTotalCap.Size = New Size(60, 13)
        Me.lblTotalCap.Text = "Total:"
        Me.lblTotalCap.AutoSize = True
        Me.lblTotal.Location = New Point(80, 68)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New Size(90, 17)
        Me.lblTotal.AutoSize = False
        Me.lblTotal.BorderStyle = BorderStyle.Fixed3D
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPaidCap.Location = New Point(190, 70)
        Me.lblPaidCap.Name = "lblPaidCap"
        Me.lblPaidCap.Size = New Size(60, 13)
        Me.lblPaidCap.Text = "Paid today:"
        Me.lblPaidCap.AutoSize = True
        Me.mskPaidToday.Location = New Point(260, 66)
        Me.mskPaidToday.Name = "mskPaidToday"
        Me.mskPaidToday.Size = New Size(90, 20)
        Me.mskPaidToday.TabIndex = 3
        Me.mskPaidToday.ReadOnly = True
        Me.mskPaidToday.TextAlign = HorizontalAlignment.Right
        Me.lblBalCap.Location = New Point(370, 70)
        Me.lblBalCap.Name = "lblBalCap"
        Me.lblBalCap.Size = New Size(60, 13)
        Me.lblBalCap.Text = "Balance due:"
        Me.lblBalCap.AutoSize = True
        Me.lblBalDue.Location = New Point(450, 68)
        Me.lblBalDue.Name = "lblBalDue"
        Me.lblBalDue.Size = New Size(90, 17)
        Me.lblBalDue.AutoSize = False
        Me.lblBalDue.BorderStyle = BorderStyle.Fixed3D
        Me.lblBalDue.Text = "0.00"
        Me.lblBalDue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.gridManInv.Dock = DockStyle.Fill
        Me.gridManInv.Name = "gridManInv"
        Me.gridManInv.Size = New Size(700, 336)
        Me.gridManInv.TabIndex = 4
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
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(700, 96)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(700, 460)
        Me.Controls.Add(Me.gridManInv)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmManInv_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(600, 300)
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
