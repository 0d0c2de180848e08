<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChange
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents optActivity As System.Windows.Forms.RadioButton
    Friend WithEvents optEmp As System.Windows.Forms.RadioButton
    Friend WithEvents optAccountID As System.Windows.Forms.RadioButton
    Friend WithEvents optVendor As System.Windows.Forms.RadioButton
    Friend WithEvents optProj As System.Windows.Forms.RadioButton
    Friend WithEvents optExpense As System.Windows.Forms.RadioButton
    Friend WithEvents optSFS As System.Windows.Forms.RadioButton
    Friend WithEvents optEFS As System.Windows.Forms.RadioButton
    Friend WithEvents optBudgetID As System.Windows.Forms.RadioButton
    Friend WithEvents optEstimateID As System.Windows.Forms.RadioButton
    Friend WithEvents optClient As System.Windows.Forms.RadioButton
    Friend WithEvents lblOldID As System.Windows.Forms.Label
    Friend WithEvents cmbOldID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblNewID As System.Windows.Forms.Label
    Friend WithEvents txtNewID As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.grpType = New System.Windows.Forms.GroupBox
        Me.optActivity = New System.Windows.Forms.RadioButton
        Me.optEmp = New System.Windows.Forms.RadioButton
        Me.optAccountID = New System.Windows.Forms.RadioButton
        Me.optVendor = New System.Windows.Forms.RadioButton
        Me.optProj = New System.Windows.Forms.RadioButton
        Me.optExpense = New System.Windows.Forms.RadioButton
        Me.optSFS = New System.Windows.Forms.RadioButton
        Me.optEFS = New System.Windows.Forms.RadioButton
        Me.optBudgetID = New System.Windows.Forms.RadioButton
        Me.optEstimateID = New System.Windows.Forms.RadioButton
        Me.optClient = New System.Windows.Forms.RadioButton
        Me.lblOldID = New System.Windows.Forms.Label
        Me.cmbOldID = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblNewID = New System.Windows.Forms.Label
        Me.txtNewID = New System.Windows.Forms.TextBox
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOldID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpType.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB
        '
        Me.TB.DockWithinContainer = Me
        clsScreenData.gp_AddToolbar(Me.TB, "kOK", "C&hange", "kClose", "&Close")
        '
        'grpType
        '
        Me.optActivity.AutoSize = True
        Me.optActivity.Location = New System.Drawing.Point(12, 20)
        Me.optActivity.Name = "optActivity"
        Me.optActivity.Text = "Activity ID"
        Me.grpType.Controls.Add(Me.optActivity)
        Me.optEmp.AutoSize = True
        Me.optEmp.Location = New System.Drawing.Point(202, 20)
        Me.optEmp.Name = "optEmp"
        Me.optEmp.Text = "Employee ID"
        Me.grpType.Controls.Add(Me.optEmp)
        Me.optAccountID.AutoSize = True
        Me.optAccountID.Location = New System.Drawing.Point(12, 44)
        Me.optAccountID.Name = "optAccountID"
        Me.optAccountID.Text = "Account ID"
        Me.grpType.Controls.Add(Me.optAccountID)
        Me.optVendor.AutoSize = True
        Me.optVendor.Location = New System.Drawing.Point(202, 44)
        Me.optVendor.Name = "optVendor"
        Me.optVendor.Text = "Vendor ID"
        Me.grpType.Controls.Add(Me.optVendor)
        Me.optProj.AutoSize = True
        Me.optProj.Location = New System.Drawing.Point(12, 68)
        Me.optProj.Name = "optProj"
        Me.optProj.Text = "Project ID"
        Me.grpType.Controls.Add(Me.optProj)
        Me.optExpense.AutoSize = True
        Me.optExpense.Location = New System.Drawing.Point(202, 68)
        Me.optExpense.Name = "optExpense"
        Me.optExpense.Text = "Expense ID"
        Me.grpType.Controls.Add(Me.optExpense)
        Me.optSFS.AutoSize = True
        Me.optSFS.Location = New System.Drawing.Point(12, 92)
        Me.optSFS.Name = "optSFS"
        Me.optSFS.Text = "Service Fee Schedule ID"
        Me.grpType.Controls.Add(Me.optSFS)
        Me.optEFS.AutoSize = True
        Me.optEFS.Location = New System.Drawing.Point(202, 92)
        Me.optEFS.Name = "optEFS"
        Me.optEFS.Text = "Expense Fee Schedule ID"
        Me.grpType.Controls.Add(Me.optEFS)
        Me.optBudgetID.AutoSize = True
        Me.optBudgetID.Location = New System.Drawing.Point(12, 116)
        Me.optBudgetID.Name = "optBudgetID"
        Me.optBudgetID.Text = "Budget ID"
        Me.grpType.Controls.Add(Me.optBudgetID)
        Me.optEstimateID.AutoSize = True
        Me.optEstimateID.Location = New System.Drawing.Point(202, 116)
        Me.optEstimateID.Name = "optEstimateID"
        Me.optEstimateID.Text = "Estimate ID"
        Me.grpType.Controls.Add(Me.optEstimateID)
        Me.optClient.AutoSize = True
        Me.optClient.Location = New System.Drawing.Point(12, 140)
        Me.optClient.Name = "optClient"
        Me.optClient.Text = "Client ID"
        Me.grpType.Controls.Add(Me.optClient)
        Me.grpType.Location = New System.Drawing.Point(12, 40)
        Me.grpType.Name = "grpType"
        Me.grpType.Size = New System.Drawing.Size(400, 185)
        Me.grpType.Text = "Change"
        '
        'lblOldID
        '
        Me.lblOldID.AutoSize = True
        Me.lblOldID.Location = New System.Drawing.Point(12, 238)
        Me.lblOldID.Name = "lblOldID"
        Me.lblOldID.Text = "Old ID:"
        '
        'cmbOldID
        '
        Me.cmbOldID.Location = New System.Drawing.Point(90, 234)
        Me.cmbOldID.Name = "cmbOldID"
        Me.cmbOldID.Size = New System.Drawing.Size(220, 22)
        Me.cmbOldID.TabIndex = 1
        '
        'lblNewID
        '
        Me.lblNewID.AutoSize = True
        Me.lblNewID.Location = New System.Drawing.Point(12, 268)
        Me.lblNewID.Name = "lblNewID"
        Me.lblNewID.Text = "New ID:"
        '
        'txtNewID
        '
        Me.txtNewID.Location = New System.Drawing.Point(90, 264)
        Me.txtNewID.Name = "txtNewID"
        Me.txtNewID.Size = New System.Drawing.Size(220, 20)
        Me.txtNewID.TabIndex = 2
        '
        'frmChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 300)
        Me.Controls.Add(Me.grpType)
        Me.Controls.Add(Me.lblOldID)
        Me.Controls.Add(Me.cmbOldID)
        Me.Controls.Add(Me.lblNewID)
        Me.Controls.Add(Me.txtNewID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChange"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change ID"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOldID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
