<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmp
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents gridEmp As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ExpandableGroupBoxMemo As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents pnlID As System.Windows.Forms.Panel
    Friend WithEvents lblEmpID As System.Windows.Forms.Label
    Friend WithEvents txtEmpID As System.Windows.Forms.TextBox
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.gridEmp = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ExpandableGroupBoxMemo = New Infragistics.Win.Misc.UltraExpandableGroupBox
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
        Me.pnlID = New System.Windows.Forms.Panel
        Me.lblEmpID = New System.Windows.Forms.Label
        Me.txtEmpID = New System.Windows.Forms.TextBox
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExpandableGroupBoxMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExpandableGroupBoxMemo.SuspendLayout()
        Me.UltraExpandableGroupBoxPanel1.SuspendLayout()
        Me.pnlID.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kNew", "&New", "kSave", "&Save", "kDelete", "&Delete", "kRefresh", "&Refresh", "Excel", "E&xport", "kMemo", "Floating &Memo", "kClose", "&Close")
        '
        'gridEmp
        '
        Me.gridEmp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridEmp.Name = "gridEmp"
        Me.gridEmp.TabIndex = 0
        '
        'lblEmpID
        '
        Me.lblEmpID.AutoSize = True
        Me.lblEmpID.Location = New System.Drawing.Point(3, 6)
        Me.lblEmpID.Name = "lblEmpID"
        Me.lblEmpID.Text = "Employee ID:"
        '
        'txtEmpID
        '
        Me.txtEmpID.Location = New System.Drawing.Point(80, 3)
        Me.txtEmpID.Name = "txtEmpID"
        Me.txtEmpID.ReadOnly = True
        Me.txtEmpID.Size = New System.Drawing.Size(160, 20)
        Me.txtEmpID.TabStop = False
        '
        'pnlID
        '
        Me.pnlID.Controls.Add(Me.lblEmpID)
        Me.pnlID.Controls.Add(Me.txtEmpID)
        Me.pnlID.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlID.Name = "pnlID"
        Me.pnlID.Size = New System.Drawing.Size(694, 26)
        '
        'txtMemo
        '
        Me.txtMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.TabIndex = 1
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.txtMemo)
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.pnlID)
        Me.UltraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        '
        'ExpandableGroupBoxMemo
        '
        Me.ExpandableGroupBoxMemo.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.ExpandableGroupBoxMemo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ExpandableGroupBoxMemo.ExpandedSize = New System.Drawing.Size(700, 140)
        Me.ExpandableGroupBoxMemo.Name = "ExpandableGroupBoxMemo"
        Me.ExpandableGroupBoxMemo.Size = New System.Drawing.Size(700, 140)
        Me.ExpandableGroupBoxMemo.Text = "Memo"
        '
        'frmEmp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 460)
        Me.Controls.Add(Me.gridEmp)
        Me.Controls.Add(Me.ExpandableGroupBoxMemo)
        Me.Name = "frmEmp"
        Me.Text = "Employees"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridEmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlID.ResumeLayout(False)
        Me.pnlID.PerformLayout()
        Me.UltraExpandableGroupBoxPanel1.ResumeLayout(False)
        CType(Me.ExpandableGroupBoxMemo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExpandableGroupBoxMemo.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
