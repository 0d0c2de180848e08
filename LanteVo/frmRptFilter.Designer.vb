<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptFilter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblReportName As System.Windows.Forms.Label
    Friend WithEvents flpFilters As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents grpDate1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Opt1AllDate As System.Windows.Forms.RadioButton
    Friend WithEvents Opt1FromDate As System.Windows.Forms.RadioButton
    Friend WithEvents cmbDateSC1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDate1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDate1a As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbDate1b As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents chkNOT1 As System.Windows.Forms.CheckBox
    Friend WithEvents grpDate2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Opt2AllDate As System.Windows.Forms.RadioButton
    Friend WithEvents Opt2FromDate As System.Windows.Forms.RadioButton
    Friend WithEvents cmbDateSC2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDate2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDate2a As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbDate2b As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents chkNOT2 As System.Windows.Forms.CheckBox
    Friend WithEvents grpFilter1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAll1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFilter1 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents grpFilter2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAll2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFilter2 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents grpFilter3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAll3 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFilter3 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents pnlClients As System.Windows.Forms.Panel
    Friend WithEvents chkActiveClients As System.Windows.Forms.CheckBox
    Friend WithEvents chkInactiveClients As System.Windows.Forms.CheckBox
    Friend WithEvents pnlProjects As System.Windows.Forms.Panel
    Friend WithEvents chkActiveProjects As System.Windows.Forms.CheckBox
    Friend WithEvents chkInactiveProjects As System.Windows.Forms.CheckBox
    Friend WithEvents pnlBillable As System.Windows.Forms.Panel
    Friend WithEvents chkBillable As System.Windows.Forms.CheckBox
    Friend WithEvents chkNonBillable As System.Windows.Forms.CheckBox
    Friend WithEvents pnlBilled As System.Windows.Forms.Panel
    Friend WithEvents chkBilled As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnBilled As System.Windows.Forms.CheckBox
    Friend WithEvents pnlApproved As System.Windows.Forms.Panel
    Friend WithEvents chkApproved As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnApproved As System.Windows.Forms.CheckBox
    Friend WithEvents pnlOT As System.Windows.Forms.Panel
    Friend WithEvents chkOT As System.Windows.Forms.CheckBox
    Friend WithEvents chkNonOT As System.Windows.Forms.CheckBox
    Friend WithEvents lblAgingDays As System.Windows.Forms.Label
    Friend WithEvents cmbAgingDays As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblReportName = New System.Windows.Forms.Label()
        Me.flpFilters = New System.Windows.Forms.FlowLayoutPanel()
        Me.grpDate1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Opt1AllDate = New System.Windows.Forms.RadioButton()
        Me.Opt1FromDate = New System.Windows.Forms.RadioButton()
        Me.cmbDateSC1 = New System.Windows.Forms.ComboBox()
        Me.cmbDate1 = New System.Windows.Forms.ComboBox()
        Me.cmbDate1a = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbDate1b = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.chkNOT1 = New System.Windows.Forms.CheckBox()
        Me.grpDate2 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Opt2AllDate = New System.Windows.Forms.RadioButton()
        Me.Opt2FromDate = New System.Windows.Forms.RadioButton()
        Me.cmbDateSC2 = New System.Windows.Forms.ComboBox()
        Me.cmbDate2 = New System.Windows.Forms.ComboBox()
        Me.cmbDate2a = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbDate2b = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.chkNOT2 = New System.Windows.Forms.CheckBox()
        Me.grpFilter1 = New System.Windows.Forms.GroupBox()
        Me.chkAll1 = New System.Windows.Forms.CheckBox()
        Me.cmbFilter1 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.grpFilter2 = New System.Windows.Forms.GroupBox()
        Me.chkAll2 = New System.Windows.Forms.CheckBox()
        Me.cmbFilter2 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.grpFilter3 = New System.Windows.Forms.GroupBox()
        Me.chkAll3 = New System.Windows.Forms.CheckBox()
        Me.cmbFilter3 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.pnlClients = New System.Windows.Forms.Panel()
        Me.chkActiveClients = New System.Windows.Forms.CheckBox()
        Me.chkInactiveClients = New System.Windows.Forms.CheckBox()
        Me.pnlProjects = New System.Windows.Forms.Panel()
        Me.chkActiveProjects = New System.Windows.Forms.CheckBox()
        Me.chkInactiveProjects = New System.Windows.Forms.CheckBox()
        Me.pnlBillable = New System.Windows.Forms.Panel()
        Me.chkBillable = New System.Windows.Forms.CheckBox()
        Me.chkNonBillable = New System.Windows.Forms.CheckBox()
        Me.pnlBilled = New System.Windows.Forms.Panel()
        Me.chkBilled = New System.Windows.Forms.CheckBox()
        Me.chkUnBilled = New System.Windows.Forms.CheckBox()
        Me.pnlApproved = New System.Windows.Forms.Panel()
        Me.chkApproved = New System.Windows.Forms.CheckBox()
        Me.chkUnApproved = New System.Windows.Forms.CheckBox()
        Me.pnlOT = New System.Windows.Forms.Panel()
        Me.chkOT = New System.Windows.Forms.CheckBox()
        Me.chkNonOT = New System.Windows.Forms.CheckBox()
        Me.lblAgingDays = New System.Windows.Forms.Label()
        Me.cmbAgingDays = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.flpFilters.SuspendLayout()
        Me.grpDate1.SuspendLayout()
        Me.grpDate2.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblReportName
        '
        Me.lblReportName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblReportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblReportName.Size = New System.Drawing.Size(464, 28)
        Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        ' Report names such as "Profit & Loss" show their "&".
        Me.lblReportName.UseMnemonic = False
        '
        'flpFilters
        '
        Me.flpFilters.AutoScroll = True
        Me.flpFilters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpFilters.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpFilters.WrapContents = False
        Me.flpFilters.Name = "flpFilters"
        Me.flpFilters.Controls.Add(Me.grpDate1)
        Me.flpFilters.Controls.Add(Me.grpDate2)
        Me.flpFilters.Controls.Add(Me.grpFilter1)
        Me.flpFilters.Controls.Add(Me.grpFilter2)
        Me.flpFilters.Controls.Add(Me.grpFilter3)
        Me.flpFilters.Controls.Add(Me.pnlClients)
        Me.flpFilters.Controls.Add(Me.pnlProjects)
        Me.flpFilters.Controls.Add(Me.pnlBillable)
        Me.flpFilters.Controls.Add(Me.pnlBilled)
        Me.flpFilters.Controls.Add(Me.pnlApproved)
        Me.flpFilters.Controls.Add(Me.pnlOT)
        Me.flpFilters.Controls.Add(Me.lblAgingDays)
        Me.flpFilters.Controls.Add(Me.cmbAgingDays)
        '
        'grpDate1: "All" or a range (or one date) on dateField1
        '
        Me.grpDate1.Name = "grpDate1"
        Me.grpDate1.Size = New System.Drawing.Size(440, 76)
        Me.grpDate1.Text = "Date"
        Me.grpDate1.Controls.Add(Me.Panel2)
        Me.grpDate1.Controls.Add(Me.cmbDateSC1)
        Me.grpDate1.Controls.Add(Me.cmbDate1)
        Me.grpDate1.Controls.Add(Me.cmbDate1a)
        Me.grpDate1.Controls.Add(Me.Label4)
        Me.grpDate1.Controls.Add(Me.cmbDate1b)
        Me.grpDate1.Controls.Add(Me.chkNOT1)
        Me.Panel2.Location = New System.Drawing.Point(6, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(260, 24)
        Me.Panel2.Controls.Add(Me.Opt1AllDate)
        Me.Panel2.Controls.Add(Me.Opt1FromDate)
        Me.Opt1AllDate.Checked = True
        Me.Opt1AllDate.Location = New System.Drawing.Point(0, 2)
        Me.Opt1AllDate.Name = "Opt1AllDate"
        Me.Opt1AllDate.Size = New System.Drawing.Size(170, 20)
        Me.Opt1AllDate.Text = "All Dates"
        Me.Opt1FromDate.Location = New System.Drawing.Point(175, 2)
        Me.Opt1FromDate.Name = "Opt1FromDate"
        Me.Opt1FromDate.Size = New System.Drawing.Size(80, 20)
        Me.Opt1FromDate.Text = "Dates:"
        Me.cmbDateSC1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateSC1.Location = New System.Drawing.Point(272, 17)
        Me.cmbDateSC1.Name = "cmbDateSC1"
        Me.cmbDateSC1.Size = New System.Drawing.Size(160, 21)
        Me.cmbDate1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDate1.Location = New System.Drawing.Point(6, 46)
        Me.cmbDate1.Name = "cmbDate1"
        Me.cmbDate1.Size = New System.Drawing.Size(92, 21)
        Me.cmbDate1a.Location = New System.Drawing.Point(102, 46)
        Me.cmbDate1a.Name = "cmbDate1a"
        Me.cmbDate1a.Size = New System.Drawing.Size(100, 21)
        Me.Label4.Location = New System.Drawing.Point(204, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 16)
        Me.Label4.Text = "and"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmbDate1b.Location = New System.Drawing.Point(236, 46)
        Me.cmbDate1b.Name = "cmbDate1b"
        Me.cmbDate1b.Size = New System.Drawing.Size(100, 21)
        Me.chkNOT1.Location = New System.Drawing.Point(346, 47)
        Me.chkNOT1.Name = "chkNOT1"
        Me.chkNOT1.Size = New System.Drawing.Size(86, 20)
        Me.chkNOT1.Text = "Not in range"
        '
        'grpDate2: the same on dateField2
        '
        Me.grpDate2.Name = "grpDate2"
        Me.grpDate2.Size = New System.Drawing.Size(440, 76)
        Me.grpDate2.Text = "Date"
        Me.grpDate2.Controls.Add(Me.Panel3)
        Me.grpDate2.Controls.Add(Me.cmbDateSC2)
        Me.grpDate2.Controls.Add(Me.cmbDate2)
        Me.grpDate2.Controls.Add(Me.cmbDate2a)
        Me.grpDate2.Controls.Add(Me.Label5)
        Me.grpDate2.Controls.Add(Me.cmbDate2b)
        Me.grpDate2.Controls.Add(Me.chkNOT2)
        Me.Panel3.Location = New System.Drawing.Point(6, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(260, 24)
        Me.Panel3.Controls.Add(Me.Opt2AllDate)
        Me.Panel3.Controls.Add(Me.Opt2FromDate)
        Me.Opt2AllDate.Checked = True
        Me.Opt2AllDate.Location = New System.Drawing.Point(0, 2)
        Me.Opt2AllDate.Name = "Opt2AllDate"
        Me.Opt2AllDate.Size = New System.Drawing.Size(170, 20)
        Me.Opt2AllDate.Text = "All Dates"
        Me.Opt2FromDate.Location = New System.Drawing.Point(175, 2)
        Me.Opt2FromDate.Name = "Opt2FromDate"
        Me.Opt2FromDate.Size = New System.Drawing.Size(80, 20)
        Me.Opt2FromDate.Text = "Dates:"
        Me.cmbDateSC2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateSC2.Location = New System.Drawing.Point(272, 17)
        Me.cmbDateSC2.Name = "cmbDateSC2"
        Me.cmbDateSC2.Size = New System.Drawing.Size(160, 21)
        Me.cmbDate2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDate2.Location = New System.Drawing.Point(6, 46)
        Me.cmbDate2.Name = "cmbDate2"
        Me.cmbDate2.Size = New System.Drawing.Size(92, 21)
        Me.cmbDate2a.Location = New System.Drawing.Point(102, 46)
        Me.cmbDate2a.Name = "cmbDate2a"
        Me.cmbDate2a.Size = New System.Drawing.Size(100, 21)
        Me.Label5.Location = New System.Drawing.Point(204, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 16)
        Me.Label5.Text = "and"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmbDate2b.Location = New System.Drawing.Point(236, 46)
        Me.cmbDate2b.Name = "cmbDate2b"
        Me.cmbDate2b.Size = New System.Drawing.Size(100, 21)
        Me.chkNOT2.Location = New System.Drawing.Point(346, 47)
        Me.chkNOT2.Name = "chkNOT2"
        Me.chkNOT2.Size = New System.Drawing.Size(86, 20)
        Me.chkNOT2.Text = "Not in range"
        '
        'grpFilter1..3: "All <records>" or one record of the look-up
        '
        lp_InitFilterGroup(Me.grpFilter1, Me.chkAll1, Me.cmbFilter1, 1)
        lp_InitFilterGroup(Me.grpFilter2, Me.chkAll2, Me.cmbFilter2, 2)
        lp_InitFilterGroup(Me.grpFilter3, Me.chkAll3, Me.cmbFilter3, 3)
        '
        'The option pairs: ticking one of a pair keeps only those records; none or both keep all
        '
        lp_InitOptionPair(Me.pnlClients, Me.chkActiveClients, "Active", Me.chkInactiveClients, "Inactive")
        lp_InitOptionPair(Me.pnlProjects, Me.chkActiveProjects, "Active", Me.chkInactiveProjects, "Inactive")
        lp_InitOptionPair(Me.pnlBillable, Me.chkBillable, "Billable", Me.chkNonBillable, "Non-billable")
        lp_InitOptionPair(Me.pnlBilled, Me.chkBilled, "Billed", Me.chkUnBilled, "Unbilled")
        lp_InitOptionPair(Me.pnlApproved, Me.chkApproved, "Approved", Me.chkUnApproved, "Unapproved")
        lp_InitOptionPair(Me.pnlOT, Me.chkOT, "Overtime", Me.chkNonOT, "Regular time")
        Me.pnlClients.Name = "pnlClients"
        Me.chkActiveClients.Name = "chkActiveClients"
        Me.chkInactiveClients.Name = "chkInactiveClients"
        Me.pnlProjects.Name = "pnlProjects"
        Me.chkActiveProjects.Name = "chkActiveProjects"
        Me.chkInactiveProjects.Name = "chkInactiveProjects"
        Me.pnlBillable.Name = "pnlBillable"
        Me.chkBillable.Name = "chkBillable"
        Me.chkNonBillable.Name = "chkNonBillable"
        Me.pnlBilled.Name = "pnlBilled"
        Me.chkBilled.Name = "chkBilled"
        Me.chkUnBilled.Name = "chkUnBilled"
        Me.pnlApproved.Name = "pnlApproved"
        Me.chkApproved.Name = "chkApproved"
        Me.chkUnApproved.Name = "chkUnApproved"
        Me.pnlOT.Name = "pnlOT"
        Me.chkOT.Name = "chkOT"
        Me.chkNonOT.Name = "chkNonOT"
        '
        'lblAgingDays, cmbAgingDays: shown only by the collection letter
        '
        Me.lblAgingDays.Name = "lblAgingDays"
        Me.lblAgingDays.Size = New System.Drawing.Size(200, 18)
        Me.lblAgingDays.Text = "Invoices aged (days):"
        Me.lblAgingDays.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblAgingDays.Visible = False
        Me.cmbAgingDays.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbAgingDays.Name = "cmbAgingDays"
        Me.cmbAgingDays.Size = New System.Drawing.Size(200, 21)
        Me.cmbAgingDays.Visible = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(464, 40)
        Me.pnlButtons.Controls.Add(Me.cmdPreview)
        Me.pnlButtons.Controls.Add(Me.cmdPrint)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.cmdPreview.Location = New System.Drawing.Point(200, 8)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(80, 25)
        Me.cmdPreview.Text = "Pre&view"
        Me.cmdPrint.Location = New System.Drawing.Point(286, 8)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(80, 25)
        Me.cmdPrint.Text = "&Print"
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(372, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 25)
        Me.cmdClose.Text = "&Close"
        '
        'frmRptFilter
        '
        Me.AcceptButton = Me.cmdPreview
        Me.CancelButton = Me.cmdClose
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 540)
        Me.Controls.Add(Me.flpFilters)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lblReportName)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRptFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Filter"
        Me.flpFilters.ResumeLayout(False)
        Me.grpDate1.ResumeLayout(False)
        Me.grpDate2.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub lp_InitFilterGroup(ByVal pGroup As GroupBox, ByVal pAll As CheckBox, ByVal pCombo As Infragistics.Win.UltraWinGrid.UltraCombo, ByVal pIndex As Integer)
        pGroup.Name = "grpFilter" & pIndex
        pGroup.Size = New System.Drawing.Size(440, 48)
        pGroup.Controls.Add(pAll)
        pGroup.Controls.Add(pCombo)
        pAll.Name = "chkAll" & pIndex
        pAll.Checked = True
        pAll.Location = New System.Drawing.Point(6, 18)
        pAll.Size = New System.Drawing.Size(180, 20)
        pCombo.Name = "cmbFilter" & pIndex
        pCombo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        pCombo.Location = New System.Drawing.Point(192, 17)
        pCombo.Size = New System.Drawing.Size(240, 21)
    End Sub

    Private Sub lp_InitOptionPair(ByVal pPanel As Panel, ByVal pFirst As CheckBox, ByVal psFirst As String, ByVal pSecond As CheckBox, ByVal psSecond As String)
        pPanel.Size = New System.Drawing.Size(440, 24)
        pPanel.Controls.Add(pFirst)
        pPanel.Controls.Add(pSecond)
        pFirst.Location = New System.Drawing.Point(8, 2)
        pFirst.Size = New System.Drawing.Size(200, 20)
        pFirst.Text = psFirst
        pSecond.Location = New System.Drawing.Point(214, 2)
        pSecond.Size = New System.Drawing.Size(200, 20)
        pSecond.Text = psSecond
    End Sub
End Class
