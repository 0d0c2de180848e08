Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Partial Class frmPayment
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As UltraToolbarsManager
    Friend WithEvents _frmPayment_Toolbars_Dock_Area_Top As UltraToolbarsDockArea
    Friend WithEvents pnlTop As Panel
    Friend WithEvents lblTimeFrame As Label
    Friend WithEvents cmbTimeFrame As ComboBox
    Friend WithEvents lblFrom As Label
    Friend WithEvents dateFrom As DateTimePicker
    Friend WithEvents lblTo As Label
    Friend WithEvents dateTo As DateTimePicker
    Friend WithEvents gridP As UltraGrid
    Friend WithEvents pnlInv As Panel
    Friend WithEvents lblInv As Label
    Friend WithEvents gridInv As UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As New UltraToolbar("UltraToolbar1")
        Dim Tool1 As New ButtonTool("kSave")
        Dim Tool2 As New ButtonTool("kSave")
        Dim Tool3 As New ButtonTool("kRefresh")
        Dim Tool4 As New ButtonTool("kRefresh")
        Dim Tool5 As New ButtonTool("kDelete")
        Dim Tool6 As New ButtonTool("kDelete")
        Dim Tool7 As New ButtonTool("kClose")
        Dim Tool8 As New ButtonTool("kClose")
        Me._frmPayment_Toolbars_Dock_Area_Top = New UltraToolbarsDockArea
        Me.TB = New UltraToolbarsManager(Me.components)
        Me.pnlTop = New Panel
        Me.lblTimeFrame = New Label
        Me.cmbTimeFrame = New ComboBox
        Me.lblFrom = New Label
        Me.dateFrom = New DateTimePicker
        Me.lblTo = New Label
        Me.dateTo = New DateTimePicker
        Me.gridP = New UltraGrid
        Me.pnlInv = New Panel
        Me.lblInv = New Label
        Me.gridInv = New UltraGrid
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridInv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInv.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me._frmPayment_Toolbars_Dock_Area_Top.DockedPosition = DockedPosition.Top
        Me._frmPayment_Toolbars_Dock_Area_Top.Name = "_frmPayment_Toolbars_Dock_Area_Top"
        Me._frmPayment_Toolbars_Dock_Area_Top.Size = New Size(760, 28)
        Me._frmPayment_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        Me.TB.DockWithinContainer = Me
        Me.TB.Style = ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New ToolBase() {Tool1, Tool3, Tool5, Tool7})
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New UltraToolbar() {UltraToolbar1})
        Tool2.SharedPropsInternal.Caption = "&Save"
        Tool4.SharedPropsInternal.Caption = "&Refresh"
        Tool6.SharedPropsInternal.Caption = "&Delete"
        Tool8.SharedPropsInternal.Caption = "&Close"
        Me.TB.Tools.AddRange(New ToolBase() {Tool2, Tool4, Tool6, Tool8})
        Me.lblTimeFrame.Location = New Point(8, 12)
        Me.lblTimeFrame.Name = "lblTimeFrame"
        Me.lblTimeFrame.Size = New Size(60, 13)
        Me.lblTimeFrame.Text = "Time frame:"
        Me.lblTimeFrame.AutoSize = True
        Me.cmbTimeFrame.Location = New Point(80, 8)
        Me.cmbTimeFrame.Name = "cmbTimeFrame"
        Me.cmbTimeFrame.Size = New Size(120, 21)
        Me.cmbTimeFrame.TabIndex = 0
        Me.lblFrom.Location = New Point(210, 12)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New Size(60, 13)
        Me.lblFrom.Text = "From:"
        Me.lblFrom.AutoSize = True
        Me.dateFrom.Location = New Point(250, 8)
        Me.dateFrom.Name = "dateFrom"
        Me.dateFrom.Size = New Size(100, 20)
        Me.dateFrom.TabIndex = 1
        Me.dateFrom.Format = DateTimePickerFormat.Short
        Me.lblTo.Location = New Point(360, 12)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New Size(60, 13)
        Me.lblTo.Text = "To:"
        Me.lblTo.AutoSize = True
        Me.dateTo.Location = New Point(390, 8)
        Me.dateTo.Name = "dateTo"
        Me.dateTo.Size = New Size(100, 20)
        Me.dateTo.TabIndex = 2
        Me.dateTo.Format = DateTimePickerFormat.Short
        Me.gridP.Dock = DockStyle.Fill
        Me.gridP.Name = "gridP"
        Me.gridP.Size = New Size(760, 396)
        Me.gridP.TabIndex = 3
        'pnlInv: the open invoices of the payment's client, to apply the payment to
        Me.lblInv.Dock = DockStyle.Top
        Me.lblInv.Name = "lblInv"
        Me.lblInv.Size = New Size(760, 20)
        Me.lblInv.TextAlign = ContentAlignment.MiddleLeft
        Me.gridInv.Dock = DockStyle.Fill
        Me.gridInv.Name = "gridInv"
        Me.gridInv.Size = New Size(760, 180)
        Me.gridInv.TabIndex = 4
        Me.pnlInv.Controls.Add(Me.gridInv)
        Me.pnlInv.Controls.Add(Me.lblInv)
        Me.pnlInv.Dock = DockStyle.Bottom
        Me.pnlInv.Name = "pnlInv"
        Me.pnlInv.Size = New Size(760, 200)
        Me.pnlTop.Controls.Add(Me.lblTimeFrame)
        Me.pnlTop.Controls.Add(Me.cmbTimeFrame)
        Me.pnlTop.Controls.Add(Me.lblFrom)
        Me.pnlTop.Controls.Add(Me.dateFrom)
        Me.pnlTop.Controls.Add(Me.lblTo)
        Me.pnlTop.Controls.Add(Me.dateTo)
        Me.pnlTop.Dock = DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New Size(760, 36)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(760, 560)
        Me.Controls.Add(Me.gridP)
        Me.Controls.Add(Me.pnlInv)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me._frmPayment_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New Size(500, 250)
        Me.Name = "frmPayment"
        Me.Text = "Payments"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridInv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInv.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
