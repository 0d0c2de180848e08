<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPO
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents gridPO As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents gridPODetail As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents gridReciveItems As Infragistics.Win.UltraWinGrid.UltraGrid

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.lblID = New System.Windows.Forms.Label
        Me.gridPO = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.gridPODetail = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.gridReciveItems = New Infragistics.Win.UltraWinGrid.UltraGrid
        Dim lReceive As New Infragistics.Win.UltraWinToolbars.StateButtonTool("kReceive", "")
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPODetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridReciveItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kNewLine", "New &Line", "kSave", "&Save", "kDelete", "&Delete", "kExporttoExcel", "E&xport", "kClose", "&Close")
        lReceive.SharedPropsInternal.Caption = "&Receive Items"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {lReceive})
        Me.TB.Toolbars(0).Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {lReceive})
        '
        'lblID
        '
        Me.lblID.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(720, 18)
        Me.lblID.Text = "Purchase Order:"
        '
        'gridPO
        '
        Me.gridPO.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridPO.Name = "gridPO"
        Me.gridPO.Size = New System.Drawing.Size(720, 150)
        Me.gridPO.TabIndex = 0
        '
        'gridPODetail
        '
        Me.gridPODetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridPODetail.Name = "gridPODetail"
        Me.gridPODetail.TabIndex = 1
        '
        'gridReciveItems
        '
        Me.gridReciveItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridReciveItems.Name = "gridReciveItems"
        Me.gridReciveItems.TabIndex = 2
        Me.gridReciveItems.Visible = False
        '
        'frmPO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 460)
        Me.Controls.Add(Me.gridPODetail)
        Me.Controls.Add(Me.gridReciveItems)
        Me.Controls.Add(Me.gridPO)
        Me.Controls.Add(Me.lblID)
        Me.Name = "frmPO"
        Me.Text = "Purchase Orders"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPODetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridReciveItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
