Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmBilllQuickInvoicesToLedesExportMainWiz
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBilllQuickInvoicesToLedesExportMainWiz))
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As New Infragistics.Win.Appearance
        Dim Appearance9 As New Infragistics.Win.Appearance
        Dim Appearance10 As New Infragistics.Win.Appearance
        Dim Appearance12 As New Infragistics.Win.Appearance
        Dim Appearance13 As New Infragistics.Win.Appearance
        Dim Appearance14 As New Infragistics.Win.Appearance
        Dim Appearance16 As New Infragistics.Win.Appearance
        Dim Appearance17 As New Infragistics.Win.Appearance
        Dim Appearance18 As New Infragistics.Win.Appearance
        Dim Appearance19 As New Infragistics.Win.Appearance
        Dim Appearance20 As New Infragistics.Win.Appearance
        Dim Appearance21 As New Infragistics.Win.Appearance
        Dim Appearance22 As New Infragistics.Win.Appearance
        Dim Appearance23 As New Infragistics.Win.Appearance
        Dim Appearance25 As New Infragistics.Win.Appearance
        Dim Appearance26 As New Infragistics.Win.Appearance
        Dim Appearance27 As New Infragistics.Win.Appearance
        Dim Appearance29 As New Infragistics.Win.Appearance
        Dim Appearance30 As New Infragistics.Win.Appearance
        Dim Appearance31 As New Infragistics.Win.Appearance
        Dim Appearance32 As New Infragistics.Win.Appearance
        Dim Appearance33 As New Infragistics.Win.Appearance
        Dim Appearance34 As New Infragistics.Win.Appearance
        Dim Appearance35 As New Infragistics.Win.Appearance
        Dim Appearance36 As New Infragistics.Win.Appearance
        Dim Appearance11 As New Infragistics.Win.Appearance
        Dim Appearance37 As New Infragistics.Win.Appearance
        Dim Appearance38 As New Infragistics.Win.Appearance
        Dim Appearance39 As New Infragistics.Win.Appearance
        Dim Appearance40 As New Infragistics.Win.Appearance
        Dim Appearance1 As New Infragistics.Win.Appearance
        Dim Appearance15 As New Infragistics.Win.Appearance
        Dim Appearance28 As New Infragistics.Win.Appearance
        Dim Appearance41 As New Infragistics.Win.Appearance
        Dim Appearance42 As New Infragistics.Win.Appearance
        Dim Appearance43 As New Infragistics.Win.Appearance
        GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.ddtEndDate)
        Me.GroupBox4.Controls.Add(Me.ddtStartDate)
        Me.GroupBox4.Controls.Add(Me.chkInvDate)
        Me.GroupBox4.Controls.Add(Me.Label36)
        Me.GroupBox4.Controls.Add(Me.Label38)
        Me.GroupBox4.Location = New System.Drawing.Point(152, 284)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(551, 43)
        Me.GroupBox4.TabIndex = 65
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Invoice Date:"
        Me.ddtEndDate.DateTime = New Date(2007, 2, 7, 0, 0, 0, 0)
        Me.ddtEndDate.Location = New System.Drawing.Point(380, 15)
        Me.ddtEndDate.Name = "ddtEndDate"
        Me.ddtEndDate.Size = New System.Drawing.Size(123, 21)
        Me.ddtEndDate.TabIndex = 164
        Me.ddtEndDate.Value = New Date(2007, 2, 7, 0, 0, 0, 0)
        Me.ddtStartDate.DateTime = New Date(2007, 2, 7, 0, 0, 0, 0)
        Me.ddtStartDate.Location = New System.Drawing.Point(161, 15)
        Me.ddtStartDate.Name = "ddtStartDate"
        Me.ddtStartDate.Size = New System.Drawing.Size(123, 21)
        Me.ddtStartDate.TabIndex = 163
        Me.ddtStartDate.Value = New Date(2007, 2, 7, 0, 0, 0, 0)
        Appearance24.BackColor = System.Drawing.Color.Transparent
        Appearance24.BackColor2 = System.Drawing.Color.Transparent
        Me.chkInvDate.Appearance = Appearance24
        Me.chkInvDate.BackColor = System.Drawing.Color.Transparent
        Me.chkInvDate.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkInvDate.Location = New System.Drawing.Point(16, 15)
        Me.chkInvDate.Name = "chkInvDate"
        Me.chkInvDate.Size = New System.Drawing.Size(60, 20)
        Me.chkInvDate.TabIndex = 0
        Me.chkInvDate.Text = "Date "
        Label36.BackColor = System.Drawing.Color.Transparent
        Label36.ForeColor = System.Drawing.Color.Blue
        Label36.Location = New System.Drawing.Point(299, 18)
        Label36.Name = "Label36"
        Label36.Size = New System.Drawing.Size(75, 14)
        Label36.TabIndex = 15
        Label36.Text = "To : "
        Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label38.BackColor = System.Drawing.Color.Transparent
        Label38.ForeColor = System.Drawing.Color.Blue
        Label38.Location = New System.Drawing.Point(111, 18)
        Label38.Name = "Label38"
        Label38.Size = New System.Drawing.Size(48, 14)
        Label38.TabIndex = 18
        Label38.Text = "From : "
        Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label5.BackColor = System.Drawing.Color.Transparent
        Label5.Cursor = System.Windows.Forms.Cursors.Default
        Label5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Label5.Location = New System.Drawing.Point(155, 30)
        Label5.Name = "Label5"
        Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label5.Size = New System.Drawing.Size(548, 66)
        Label5.TabIndex = 53
        Label5.Tag = ""
        Label5.Text = resources.GetString("Label5.Text")
        PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(138, 452)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 52
        Me.PictureBox3.TabStop = False
        Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label6.BackColor = System.Drawing.Color.Transparent
        Label6.Cursor = System.Windows.Forms.Cursors.Default
        Label6.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label6.ForeColor = System.Drawing.Color.Black
        Label6.Location = New System.Drawing.Point(139, 2)
        Label6.Name = "Label6"
        Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label6.Size = New System.Drawing.Size(578, 24)
        Label6.TabIndex = 51
        Label6.Tag = "1000"
        Label6.Text = "Select VelroVio Invoice(s)"
        Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.chkJtInvOnly)
        Me.GroupBox2.Controls.Add(Me.gridInvoices)
        Me.GroupBox2.Controls.Add(Me.chkInvNo)
        Me.GroupBox2.Controls.Add(Me.txtInv)
        Me.GroupBox2.Controls.Add(Me.cmdInvShow)
        Me.GroupBox2.Location = New System.Drawing.Point(152, 94)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(551, 176)
        Me.GroupBox2.TabIndex = 67
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Invoice Numbers:"
        Me.chkJtInvOnly.Location = New System.Drawing.Point(327, 23)
        Me.chkJtInvOnly.Name = "chkJtInvOnly"
        Me.chkJtInvOnly.Size = New System.Drawing.Size(176, 20)
        Me.chkJtInvOnly.TabIndex = 165
        Me.chkJtInvOnly.Text = "Show Joint Invoice(s) only"
        Me.gridInvoices.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gridInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridInvoices.Location = New System.Drawing.Point(111, 44)
        Me.gridInvoices.Name = "gridInvoices"
        Me.gridInvoices.Size = New System.Drawing.Size(434, 132)
        Me.gridInvoices.TabIndex = 68
        Me.gridInvoices.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridInvoices.Visible = False
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Appearance2.BackColor2 = System.Drawing.Color.Transparent
        Me.chkInvNo.Appearance = Appearance2
        Me.chkInvNo.BackColor = System.Drawing.Color.Transparent
        Me.chkInvNo.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkInvNo.Checked = True
        Me.chkInvNo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInvNo.Location = New System.Drawing.Point(16, 25)
        Me.chkInvNo.Name = "chkInvNo"
        Me.chkInvNo.Size = New System.Drawing.Size(77, 20)
        Me.chkInvNo.TabIndex = 1
        Me.chkInvNo.Text = "Invoices #"
        Me.txtInv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInv.Location = New System.Drawing.Point(112, 24)
        Me.txtInv.Name = "txtInv"
        Me.txtInv.Size = New System.Drawing.Size(187, 20)
        Me.txtInv.TabIndex = 69
        Me.cmdInvShow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdInvShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInvShow.Image = CType(resources.GetObject("cmdInvShow.Image"), System.Drawing.Image)
        Me.cmdInvShow.Location = New System.Drawing.Point(296, 24)
        Me.cmdInvShow.Name = "cmdInvShow"
        Me.cmdInvShow.Size = New System.Drawing.Size(19, 20)
        Me.cmdInvShow.TabIndex = 70
        Me.cmdInvShow.Tag = "<"
        Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.chkMapBQExpCode)
        Me.Panel1.Controls.Add(Me.chkMapInvoiceCustom1)
        Me.Panel1.Controls.Add(Me.chkUseMinMaxDatesInstead)
        Me.Panel1.Controls.Add(Me.chkMapBQActCode)
        Me.Panel1.Controls.Add(Me.chkFixedFeePer)
        Me.Panel1.Controls.Add(Label17)
        Me.Panel1.Controls.Add(Me.ChkActivityCodeTaskCode)
        Me.Panel1.Controls.Add(Me.chkMapCustomSettings)
        Me.Panel1.Location = New System.Drawing.Point(152, 334)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(565, 114)
        Me.Panel1.TabIndex = 72
        Me.chkMapBQExpCode.Anchor = System.Windows.Forms.AnchorStyles.None
        Appearance3.BackColor = System.Drawing.Color.Transparent
        Appearance3.BackColor2 = System.Drawing.Color.Transparent
        Me.chkMapBQExpCode.Appearance = Appearance3
        Me.chkMapBQExpCode.BackColor = System.Drawing.Color.Transparent
        Me.chkMapBQExpCode.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkMapBQExpCode.Location = New System.Drawing.Point(283, 11)
        Me.chkMapBQExpCode.Name = "chkMapBQExpCode"
        Me.chkMapBQExpCode.Size = New System.Drawing.Size(279, 20)
        Me.chkMapBQExpCode.TabIndex = 69
        Me.chkMapBQExpCode.Text = "Map VelroVio &Expense Codes with Custom Code"
        Me.chkMapBQExpCode.UseMnemonics = True
        Me.chkMapInvoiceCustom1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkMapInvoiceCustom1.BackColor = System.Drawing.Color.Transparent
        Me.chkMapInvoiceCustom1.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkMapInvoiceCustom1.Location = New System.Drawing.Point(15, 92)
        Me.chkMapInvoiceCustom1.Name = "chkMapInvoiceCustom1"
        Me.chkMapInvoiceCustom1.Size = New System.Drawing.Size(374, 20)
        Me.chkMapInvoiceCustom1.TabIndex = 71
        Me.chkMapInvoiceCustom1.Text = "Map Invoice Custom 1 with Invoice Description"
        Me.chkUseMinMaxDatesInstead.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkUseMinMaxDatesInstead.BackColor = System.Drawing.Color.Transparent
        Me.chkUseMinMaxDatesInstead.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkUseMinMaxDatesInstead.Location = New System.Drawing.Point(15, 71)
        Me.chkUseMinMaxDatesInstead.Name = "chkUseMinMaxDatesInstead"
        Me.chkUseMinMaxDatesInstead.Size = New System.Drawing.Size(477, 20)
        Me.chkUseMinMaxDatesInstead.TabIndex = 71
        Me.chkUseMinMaxDatesInstead.Text = "Map Billing Start and End Dates with Min. and Max. of Time and Expense Details of" & _
            " Invoice"
        Me.chkMapBQActCode.Anchor = System.Windows.Forms.AnchorStyles.None
        Appearance4.BackColor = System.Drawing.Color.Transparent
        Appearance4.BackColor2 = System.Drawing.Color.Transparent
        Me.chkMapBQActCode.Appearance = Appearance4
        Me.chkMapBQActCode.BackColor = System.Drawing.Color.Transparent
        Me.chkMapBQActCode.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkMapBQActCode.Location = New System.Drawing.Point(15, 11)
        Me.chkMapBQActCode.Name = "chkMapBQActCode"
        Me.chkMapBQActCode.Size = New System.Drawing.Size(268, 20)
        Me.chkMapBQActCode.TabIndex = 0
        Me.chkMapBQActCode.Text = "Map VelroVio &Activity Codes with Custom Code"
        Me.chkMapBQActCode.UseMnemonics = True
        Me.chkFixedFeePer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkFixedFeePer.AutoSize = True
        Me.chkFixedFeePer.BackColor = System.Drawing.Color.Transparent
        Me.chkFixedFeePer.Location = New System.Drawing.Point(15, 53)
        Me.chkFixedFeePer.Name = "chkFixedFeePer"
        Me.chkFixedFeePer.Size = New System.Drawing.Size(392, 17)
        Me.chkFixedFeePer.TabIndex = 70
        Me.chkFixedFeePer.Text = "Exclude time details for Fixed Fee type Project and Fixed type Project invoices"
        Me.chkFixedFeePer.UseVisualStyleBackColor = False
        Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label17.BackColor = System.Drawing.Color.Transparent
        Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Label17.Location = New System.Drawing.Point(469, 96)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(85, 15)
        Label17.TabIndex = 52
        Label17.Text = "Step 5 of 6"
        Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkActivityCodeTaskCode.Anchor = System.Windows.Forms.AnchorStyles.None
        Appearance5.BackColor = System.Drawing.Color.Transparent
        Appearance5.BackColor2 = System.Drawing.Color.Transparent
        Me.ChkActivityCodeTaskCode.Appearance = Appearance5
        Me.ChkActivityCodeTaskCode.BackColor = System.Drawing.Color.Transparent
        Me.ChkActivityCodeTaskCode.BackColorInternal = System.Drawing.Color.Transparent
        Me.ChkActivityCodeTaskCode.Checked = True
        Me.ChkActivityCodeTaskCode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActivityCodeTaskCode.Location = New System.Drawing.Point(15, 32)
        Me.ChkActivityCodeTaskCode.Name = "ChkActivityCodeTaskCode"
        Me.ChkActivityCodeTaskCode.Size = New System.Drawing.Size(268, 20)
        Me.ChkActivityCodeTaskCode.TabIndex = 68
        Me.ChkActivityCodeTaskCode.Text = "Map VelroVio Activity Codes with &Task Code"
        Me.ChkActivityCodeTaskCode.UseMnemonics = True
        Me.chkMapCustomSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Appearance6.BackColor = System.Drawing.Color.Transparent
        Appearance6.BackColor2 = System.Drawing.Color.Transparent
        Me.chkMapCustomSettings.Appearance = Appearance6
        Me.chkMapCustomSettings.BackColor = System.Drawing.Color.Transparent
        Me.chkMapCustomSettings.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkMapCustomSettings.Location = New System.Drawing.Point(283, 32)
        Me.chkMapCustomSettings.Name = "chkMapCustomSettings"
        Me.chkMapCustomSettings.Size = New System.Drawing.Size(222, 20)
        Me.chkMapCustomSettings.TabIndex = 68
        Me.chkMapCustomSettings.Text = "Map Summarized Settings for Projects "
        Me.chkMapCustomSettings.UseMnemonics = True
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Controls.Add(Me.lnkCopyToActivity)
        Me.UltraTabPageControl6.Controls.Add(Me.cmbClientID)
        Me.UltraTabPageControl6.Controls.Add(Me.PictureBox8)
        Me.UltraTabPageControl6.Controls.Add(Me.lblClientID)
        Me.UltraTabPageControl6.Controls.Add(Me.Label12)
        Me.UltraTabPageControl6.Controls.Add(Me.Label19)
        Me.UltraTabPageControl6.Controls.Add(Me.GroupBox3)
        Me.UltraTabPageControl6.Controls.Add(Me.GroupBox5)
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(718, 458)
        '
        'lnkCopyToActivity
        '
        Me.lnkCopyToActivity.AutoSize = True
        Me.lnkCopyToActivity.BackColor = System.Drawing.Color.Transparent
        Me.lnkCopyToActivity.Location = New System.Drawing.Point(490, 77)
        Me.lnkCopyToActivity.Name = "lnkCopyToActivity"
        Me.lnkCopyToActivity.Size = New System.Drawing.Size(88, 13)
        Me.lnkCopyToActivity.TabIndex = 74
        Me.lnkCopyToActivity.TabStop = True
        Me.lnkCopyToActivity.Text = "Copy Settings To"
        '
        'cmbClientID
        '
        Me.cmbClientID.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbClientID.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbClientID.DisplayLayout.GroupByBox.Appearance = Appearance7
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbClientID.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance8
        Me.cmbClientID.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance9.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance9.BackColor2 = System.Drawing.SystemColors.Control
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbClientID.DisplayLayout.GroupByBox.PromptAppearance = Appearance9
        Me.cmbClientID.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbClientID.DisplayLayout.MaxRowScrollRegions = 1
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbClientID.DisplayLayout.Override.ActiveCellAppearance = Appearance10
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbClientID.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.cmbClientID.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbClientID.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Me.cmbClientID.DisplayLayout.Override.CardAreaAppearance = Appearance13
        Appearance14.BorderColor = System.Drawing.Color.Silver
        Appearance14.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbClientID.DisplayLayout.Override.CellAppearance = Appearance14
        Me.cmbClientID.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbClientID.DisplayLayout.Override.CellPadding = 0
        Appearance16.BackColor = System.Drawing.SystemColors.Control
        Appearance16.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance16.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance16.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbClientID.DisplayLayout.Override.GroupByRowAppearance = Appearance16
        Appearance17.TextHAlignAsString = "Left"
        Me.cmbClientID.DisplayLayout.Override.HeaderAppearance = Appearance17
        Me.cmbClientID.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbClientID.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Appearance18.BorderColor = System.Drawing.Color.Silver
        Me.cmbClientID.DisplayLayout.Override.RowAppearance = Appearance18
        Me.cmbClientID.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbClientID.DisplayLayout.Override.TemplateAddRowAppearance = Appearance19
        Me.cmbClientID.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbClientID.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbClientID.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbClientID.LimitToList = True
        Me.cmbClientID.Location = New System.Drawing.Point(242, 73)
        Me.cmbClientID.Name = "cmbClientID"
        Me.cmbClientID.Size = New System.Drawing.Size(242, 22)
        Me.cmbClientID.TabIndex = 73
        Me.PictureBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox8.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(138, 452)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox8.TabIndex = 72
        Me.PictureBox8.TabStop = False
        Me.lblClientID.BackColor = System.Drawing.Color.Transparent
        Me.lblClientID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblClientID.Location = New System.Drawing.Point(151, 73)
        Me.lblClientID.Name = "lblClientID"
        Me.lblClientID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientID.Size = New System.Drawing.Size(85, 23)
        Me.lblClientID.TabIndex = 69
        Me.lblClientID.Tag = ""
        Me.lblClientID.Text = "Client ID :"
        Me.lblClientID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label12.Location = New System.Drawing.Point(154, 41)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(525, 23)
        Me.Label12.TabIndex = 69
        Me.Label12.Tag = ""
        Me.Label12.Text = "Please map Activity Codes with the Custom Codes"
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(138, 14)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(578, 24)
        Me.Label19.TabIndex = 68
        Me.Label19.Tag = "1000"
        Me.Label19.Text = "Map Activity Codes with Custom Code"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.cmbActivityID)
        Me.GroupBox3.Controls.Add(Me.gridMapping)
        Me.GroupBox3.Location = New System.Drawing.Point(151, 101)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(564, 287)
        Me.GroupBox3.TabIndex = 71
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mapping Grid"
        Me.cmbActivityID.LimitToList = True
        Me.cmbActivityID.Location = New System.Drawing.Point(91, 70)
        Me.cmbActivityID.Name = "cmbActivityID"
        Me.cmbActivityID.Size = New System.Drawing.Size(175, 22)
        Me.cmbActivityID.TabIndex = 74
        Me.cmbActivityID.Visible = False
        Me.gridMapping.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.gridMapping.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance21.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridMapping.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance21
        Me.gridMapping.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance22.BackColor2 = System.Drawing.SystemColors.Control
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridMapping.DisplayLayout.GroupByBox.PromptAppearance = Appearance22
        Me.gridMapping.DisplayLayout.MaxColScrollRegions = 1
        Me.gridMapping.DisplayLayout.MaxRowScrollRegions = 1
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gridMapping.DisplayLayout.Override.ActiveCellAppearance = Appearance23
        Appearance25.BackColor = System.Drawing.SystemColors.Highlight
        Appearance25.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridMapping.DisplayLayout.Override.ActiveRowAppearance = Appearance25
        Me.gridMapping.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridMapping.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance26.BackColor = System.Drawing.SystemColors.Window
        Me.gridMapping.DisplayLayout.Override.CardAreaAppearance = Appearance26
        Appearance27.BorderColor = System.Drawing.Color.Silver
        Appearance27.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridMapping.DisplayLayout.Override.CellAppearance = Appearance27
        Me.gridMapping.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridMapping.DisplayLayout.Override.CellPadding = 0
        Appearance29.BackColor = System.Drawing.SystemColors.Control
        Appearance29.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance29.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance29.BorderColor = System.Drawing.SystemColors.Window
        Me.gridMapping.DisplayLayout.Override.GroupByRowAppearance = Appearance29
        Appearance30.TextHAlignAsString = "Left"
        Me.gridMapping.DisplayLayout.Override.HeaderAppearance = Appearance30
        Me.gridMapping.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridMapping.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.BorderColor = System.Drawing.Color.Silver
        Me.gridMapping.DisplayLayout.Override.RowAppearance = Appearance31
        Me.gridMapping.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance32.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridMapping.DisplayLayout.Override.TemplateAddRowAppearance = Appearance32
        Me.gridMapping.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridMapping.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridMapping.Location = New System.Drawing.Point(6, 20)
        Me.gridMapping.Name = "gridMapping"
        Me.gridMapping.Size = New System.Drawing.Size(549, 156)
        Me.gridMapping.TabIndex = 0
        Me.gridMapping.Text = "gridActMap"
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.cmdSave)
        Me.GroupBox5.Location = New System.Drawing.Point(151, 394)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(564, 61)
        Me.GroupBox5.TabIndex = 70
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Action"
        Me.cmdSave.Location = New System.Drawing.Point(481, 19)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(70, 28)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        'UltraTabPageControl9
        '
        Me.UltraTabPageControl9.Controls.Add(Me.lnkCopyToExp)
        Me.UltraTabPageControl9.Controls.Add(Me.cmbExpClientID)
        Me.UltraTabPageControl9.Controls.Add(Me.PictureBox11)
        Me.UltraTabPageControl9.Controls.Add(Me.Label26)
        Me.UltraTabPageControl9.Controls.Add(Me.Label28)
        Me.UltraTabPageControl9.Controls.Add(Me.Label29)
        Me.UltraTabPageControl9.Controls.Add(Me.GroupBox7)
        Me.UltraTabPageControl9.Controls.Add(Me.GroupBox8)
        Me.UltraTabPageControl9.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Size = New System.Drawing.Size(718, 458)
        '
        'lnkCopyToExp
        '
        Me.lnkCopyToExp.AutoSize = True
        Me.lnkCopyToExp.BackColor = System.Drawing.Color.Transparent
        Me.lnkCopyToExp.Location = New System.Drawing.Point(497, 77)
        Me.lnkCopyToExp.Name = "lnkCopyToExp"
        Me.lnkCopyToExp.Size = New System.Drawing.Size(88, 13)
        Me.lnkCopyToExp.TabIndex = 81
        Me.lnkCopyToExp.TabStop = True
        Me.lnkCopyToExp.Text = "Copy Settings To"
        '
        'cmbExpClientID
        '
        Me.cmbExpClientID.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbExpClientID.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance33.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbExpClientID.DisplayLayout.GroupByBox.Appearance = Appearance33
        Appearance34.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbExpClientID.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance34
        Me.cmbExpClientID.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance35.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance35.BackColor2 = System.Drawing.SystemColors.Control
        Appearance35.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance35.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbExpClientID.DisplayLayout.GroupByBox.PromptAppearance = Appearance35
        Me.cmbExpClientID.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbExpClientID.DisplayLayout.MaxRowScrollRegions = 1
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Appearance36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbExpClientID.DisplayLayout.Override.ActiveCellAppearance = Appearance36
        Appearance11.BackColor = System.Drawing.SystemColors.Highlight
        Appearance11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbExpClientID.DisplayLayout.Override.ActiveRowAppearance = Appearance11
        Me.cmbExpClientID.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbExpClientID.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Me.cmbExpClientID.DisplayLayout.Override.CardAreaAppearance = Appearance37
        Appearance38.BorderColor = System.Drawing.Color.Silver
        Appearance38.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbExpClientID.DisplayLayout.Override.CellAppearance = Appearance38
        Me.cmbExpClientID.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbExpClientID.DisplayLayout.Override.CellPadding = 0
        Appearance39.BackColor = System.Drawing.SystemColors.Control
        Appearance39.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance39.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance39.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbExpClientID.DisplayLayout.Override.GroupByRowAppearance = Appearance39
        Appearance40.TextHAlignAsString = "Left"
        Me.cmbExpClientID.DisplayLayout.Override.HeaderAppearance = Appearance40
        Me.cmbExpClientID.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbExpClientID.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Me.cmbExpClientID.DisplayLayout.Override.RowAppearance = Appearance1
        Me.cmbExpClientID.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbExpClientID.DisplayLayout.Override.TemplateAddRowAppearance = Appearance15
        Me.cmbExpClientID.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbExpClientID.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbExpClientID.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbExpClientID.LimitToList = True
        Me.cmbExpClientID.Location = New System.Drawing.Point(243, 73)
        Me.cmbExpClientID.Name = "cmbExpClientID"
        Me.cmbExpClientID.Size = New System.Drawing.Size(248, 22)
        Me.cmbExpClientID.TabIndex = 80
        Me.PictureBox11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox11.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(1, 3)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(138, 452)
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox11.TabIndex = 79
        Me.PictureBox11.TabStop = False
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label26.Location = New System.Drawing.Point(152, 73)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(85, 23)
        Me.Label26.TabIndex = 76
        Me.Label26.Tag = ""
        Me.Label26.Text = "Client ID :"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label28.Location = New System.Drawing.Point(155, 41)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(525, 23)
        Me.Label28.TabIndex = 75
        Me.Label28.Tag = ""
        Me.Label28.Text = "Please map Expense Codes with the Custom Codes"
        Me.Label29.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(139, 14)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(578, 24)
        Me.Label29.TabIndex = 74
        Me.Label29.Tag = "1000"
        Me.Label29.Text = "Map Expense Codes with Custom Code"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GroupBox7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.cmbExpenseID)
        Me.GroupBox7.Controls.Add(Me.gridExpenseMapping)
        Me.GroupBox7.Location = New System.Drawing.Point(152, 101)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(563, 287)
        Me.GroupBox7.TabIndex = 78
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Mapping Grid"
        Me.cmbExpenseID.LimitToList = True
        Me.cmbExpenseID.Location = New System.Drawing.Point(91, 70)
        Me.cmbExpenseID.Name = "cmbExpenseID"
        Me.cmbExpenseID.Size = New System.Drawing.Size(175, 22)
        Me.cmbExpenseID.TabIndex = 74
        Me.cmbExpenseID.Visible = False
        Me.gridExpenseMapping.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance28.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance28.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.BorderColor = System.Drawing.SystemColors.Window
        Me.gridExpenseMapping.DisplayLayout.GroupByBox.Appearance = Appearance28
        Appearance41.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridExpenseMapping.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance41
        Me.gridExpenseMapping.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance42.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance42.BackColor2 = System.Drawing.SystemColors.Control
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance42.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridExpenseMapping.DisplayLayout.GroupByBox.PromptAppearance = Appearance42
        Me.gridExpenseMapping.DisplayLayout.MaxColScrollRegions = 1
        Me.gridExpenseMapping.DisplayLayout.MaxRowScrollRegions = 1
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gridExpenseMapping.DisplayLayout.Override.ActiveCellAppearance = Appearance43
    End Sub

End Class
