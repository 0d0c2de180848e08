Partial Class frmBilllQuickInvoicesToLedesExportMainWiz
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBilllQuickInvoicesToLedesExportMainWiz))
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lg_gridInvoices = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBQDatabase = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtLedesExportDatafile = New System.Windows.Forms.TextBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnVelroVio = New System.Windows.Forms.Button()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtEmployerID = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCoName = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmbChronological = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chkChronological = New System.Windows.Forms.CheckBox()
        Me.grbAssign = New System.Windows.Forms.GroupBox()
        Me.optClient = New System.Windows.Forms.RadioButton()
        Me.optProject = New System.Windows.Forms.RadioButton()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtSeperator = New System.Windows.Forms.TextBox()
        Me.uchkDisplayTimeKeeper = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmbClientMatterID = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chkSalesTaxasSeperate = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ddtEndDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.ddtStartDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.chkInvDate = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkJtInvOnly = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.gridInvoices = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.chkInvNo = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtInv = New System.Windows.Forms.TextBox()
        Me.cmdInvShow = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkMapBQExpCode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkMapInvoiceCustom1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkUseMinMaxDatesInstead = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkMapBQActCode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkFixedFeePer = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ChkActivityCodeTaskCode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkMapCustomSettings = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.lnkCopyToActivity = New System.Windows.Forms.LinkLabel()
        Me.cmbClientID = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.lblClientID = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmbActivityID = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.gridMapping = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.lnkCopyToExp = New System.Windows.Forms.LinkLabel()
        Me.cmbExpClientID = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cmbExpenseID = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.gridExpenseMapping = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cmdSaveExp = New System.Windows.Forms.Button()
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.chkFixedProjects = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmbProjectID = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnClone = New System.Windows.Forms.Button()
        Me.btnSaveProjectEntry = New System.Windows.Forms.Button()
        Me.grbSuppressTE = New System.Windows.Forms.GroupBox()
        Me.chkSuppressTE = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtTKName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraCheckEditor1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtTotalAmount = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.uchkTotalAmt = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtTimeKeeperID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtTaskCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtAdjustmentAmount = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.txtAmount = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.txtUnits = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.cmbUseDate = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbCustomFields = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chkSalesTax = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.uchkCategory = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.uchkUnits = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.uchkAmount = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.uchkAdjustmentAmount = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.optExpense = New System.Windows.Forms.RadioButton()
        Me.uchkDate = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.optFee = New System.Windows.Forms.RadioButton()
        Me.uchkTaskCode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.uchkProjectId = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.uchkTimeKeeperID = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.uchkDescription = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.rd2kXML = New System.Windows.Forms.RadioButton()
        Me.rd19998B = New System.Windows.Forms.RadioButton()
        Me.lblBQExportDataFilePath = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.lblFinishMessage = New System.Windows.Forms.Label()
        Me.lblFinishMessageBody = New System.Windows.Forms.Label()
        Me.lblDoneMessage = New System.Windows.Forms.Label()
        Me.localGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tabBQTSWizard = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.UltraCombo2 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.UltraGrid1 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UT = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lg_gridInvoices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl8.SuspendLayout()
        CType(Me.cmbChronological, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbAssign.SuspendLayout()
        CType(Me.uchkDisplayTimeKeeper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbClientMatterID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSalesTaxasSeperate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ddtEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddtStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkInvDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.chkJtInvOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridInvoices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkInvNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.chkMapBQExpCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMapInvoiceCustom1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUseMinMaxDatesInstead, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMapBQActCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkActivityCodeTaskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMapCustomSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl6.SuspendLayout()
        CType(Me.cmbClientID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.cmbActivityID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.cmbExpClientID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.cmbExpenseID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridExpenseMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.UltraTabPageControl7.SuspendLayout()
        CType(Me.chkFixedProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProjectID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.grbSuppressTE.SuspendLayout()
        CType(Me.chkSuppressTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTKName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraCheckEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotalAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkTotalAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTimeKeeperID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTaskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdjustmentAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbUseDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCustomFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSalesTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkAdjustmentAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkTaskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkProjectId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkTimeKeeperID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uchkDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.localGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabBQTSWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBQTSWizard.SuspendLayout()
        CType(Me.UltraCombo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.Label4)
        Me.UltraTabPageControl1.Controls.Add(Me.Label9)
        Me.UltraTabPageControl1.Controls.Add(Me.Label8)
        Me.UltraTabPageControl1.Controls.Add(Me.PictureBox1)
        Me.UltraTabPageControl1.Controls.Add(Me.Label7)
        Me.UltraTabPageControl1.Controls.Add(Me.lg_gridInvoices)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(718, 458)
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(621, 430)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 15)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "Step 1 of 6"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Location = New System.Drawing.Point(149, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(562, 88)
        Me.Label9.TabIndex = 50
        Me.Label9.Tag = ""
        Me.Label9.Text = "This wizard walks you through the steps to export your VelroVio Invoices to LEDE" & _
            "S  file format."
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(148, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(308, 22)
        Me.Label8.TabIndex = 49
        Me.Label8.Tag = ""
        Me.Label8.Text = "Thank you for choosing VelroVio."
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(138, 452)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 48
        Me.PictureBox1.TabStop = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(180, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(460, 24)
        Me.Label7.TabIndex = 47
        Me.Label7.Tag = "1000"
        Me.Label7.Text = "Welcome!"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lg_gridInvoices
        '
        Me.lg_gridInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.lg_gridInvoices.Location = New System.Drawing.Point(361, 254)
        Me.lg_gridInvoices.Name = "lg_gridInvoices"
        Me.lg_gridInvoices.Size = New System.Drawing.Size(339, 92)
        Me.lg_gridInvoices.TabIndex = 52
        Me.lg_gridInvoices.Text = "UltraGrid1"
        Me.lg_gridInvoices.Visible = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.Label10)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdBrowse)
        Me.UltraTabPageControl2.Controls.Add(Me.Label1)
        Me.UltraTabPageControl2.Controls.Add(Me.Label2)
        Me.UltraTabPageControl2.Controls.Add(Me.txtBQDatabase)
        Me.UltraTabPageControl2.Controls.Add(Me.Label16)
        Me.UltraTabPageControl2.Controls.Add(Me.txtLedesExportDatafile)
        Me.UltraTabPageControl2.Controls.Add(Me.PictureBox6)
        Me.UltraTabPageControl2.Controls.Add(Me.PictureBox7)
        Me.UltraTabPageControl2.Controls.Add(Me.PictureBox2)
        Me.UltraTabPageControl2.Controls.Add(Me.Label3)
        Me.UltraTabPageControl2.Controls.Add(Me.btnVelroVio)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(718, 458)
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(621, 430)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 15)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "Step 2 of 6"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.BackColor = System.Drawing.Color.Transparent
        Me.cmdBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowse.Location = New System.Drawing.Point(642, 208)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(27, 20)
        Me.cmdBrowse.TabIndex = 58
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(152, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(528, 49)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "This wizard will export Invoices from VelroVio to LEDES™  format. Please specify" & _
            " the name and location for your export file. "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(180, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 14)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "VelroVio Data File:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBQDatabase
        '
        Me.txtBQDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBQDatabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBQDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBQDatabase.Location = New System.Drawing.Point(183, 152)
        Me.txtBQDatabase.Name = "txtBQDatabase"
        Me.txtBQDatabase.ReadOnly = True
        Me.txtBQDatabase.Size = New System.Drawing.Size(485, 20)
        Me.txtBQDatabase.TabIndex = 53
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(182, 188)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(263, 14)
        Me.Label16.TabIndex = 59
        Me.Label16.Text = "VelroVio Invoices Export Data File Name:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLedesExportDatafile
        '
        Me.txtLedesExportDatafile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLedesExportDatafile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLedesExportDatafile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLedesExportDatafile.Location = New System.Drawing.Point(183, 208)
        Me.txtLedesExportDatafile.Name = "txtLedesExportDatafile"
        Me.txtLedesExportDatafile.ReadOnly = True
        Me.txtLedesExportDatafile.Size = New System.Drawing.Size(455, 20)
        Me.txtLedesExportDatafile.TabIndex = 56
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(155, 196)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 32)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.TabIndex = 57
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(155, 140)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(23, 32)
        Me.PictureBox7.TabIndex = 55
        Me.PictureBox7.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(138, 452)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 52
        Me.PictureBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(139, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(578, 24)
        Me.Label3.TabIndex = 51
        Me.Label3.Tag = "1000"
        Me.Label3.Text = "Select File Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnVelroVio
        '
        Me.btnVelroVio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVelroVio.BackColor = System.Drawing.Color.Transparent
        Me.btnVelroVio.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnVelroVio.Image = CType(resources.GetObject("btnVelroVio.Image"), System.Drawing.Image)
        Me.btnVelroVio.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVelroVio.Location = New System.Drawing.Point(596, 152)
        Me.btnVelroVio.Name = "btnVelroVio"
        Me.btnVelroVio.Size = New System.Drawing.Size(72, 20)
        Me.btnVelroVio.TabIndex = 54
        Me.btnVelroVio.Text = "&Browse"
        Me.btnVelroVio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVelroVio.UseVisualStyleBackColor = False
        Me.btnVelroVio.Visible = False
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.Label18)
        Me.UltraTabPageControl5.Controls.Add(Me.GroupBox1)
        Me.UltraTabPageControl5.Controls.Add(Me.Label14)
        Me.UltraTabPageControl5.Controls.Add(Me.PictureBox5)
        Me.UltraTabPageControl5.Controls.Add(Me.Label15)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(718, 458)
        Me.UltraTabPageControl5.Tag = ""
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(621, 430)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(85, 15)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "Step 3 of 6"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.txtEmployerID)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.txtCoName)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(144, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(570, 184)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Company Info:"
        '
        'txtEmployerID
        '
        Me.txtEmployerID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmployerID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmployerID.Location = New System.Drawing.Point(14, 131)
        Me.txtEmployerID.Name = "txtEmployerID"
        Me.txtEmployerID.Size = New System.Drawing.Size(544, 22)
        Me.txtEmployerID.TabIndex = 66
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(10, 106)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(242, 14)
        Me.Label11.TabIndex = 64
        Me.Label11.Text = "VelroVio Employer ID (Company ID) : "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(10, 33)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(170, 14)
        Me.Label13.TabIndex = 62
        Me.Label13.Text = "VelroVio Company Name :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCoName
        '
        Me.txtCoName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCoName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCoName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCoName.Location = New System.Drawing.Point(14, 57)
        Me.txtCoName.MaxLength = 25
        Me.txtCoName.Name = "txtCoName"
        Me.txtCoName.Size = New System.Drawing.Size(542, 20)
        Me.txtCoName.TabIndex = 61
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label14.Location = New System.Drawing.Point(147, 91)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(526, 36)
        Me.Label14.TabIndex = 57
        Me.Label14.Tag = ""
        Me.Label14.Text = "Company name and Company ID are required fields for LEDES export format. Please m" & _
            "ake sure they are correct as shown here."
        '
        'PictureBox5
        '
        Me.PictureBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(138, 452)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 56
        Me.PictureBox5.TabStop = False
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(139, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(578, 24)
        Me.Label15.TabIndex = 55
        Me.Label15.Tag = "1000"
        Me.Label15.Text = "Company Information"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Controls.Add(Me.cmbChronological)
        Me.UltraTabPageControl8.Controls.Add(Me.chkChronological)
        Me.UltraTabPageControl8.Controls.Add(Me.grbAssign)
        Me.UltraTabPageControl8.Controls.Add(Me.Label25)
        Me.UltraTabPageControl8.Controls.Add(Me.Label24)
        Me.UltraTabPageControl8.Controls.Add(Me.txtSeperator)
        Me.UltraTabPageControl8.Controls.Add(Me.uchkDisplayTimeKeeper)
        Me.UltraTabPageControl8.Controls.Add(Me.cmbClientMatterID)
        Me.UltraTabPageControl8.Controls.Add(Me.chkSalesTaxasSeperate)
        Me.UltraTabPageControl8.Controls.Add(Me.Label23)
        Me.UltraTabPageControl8.Controls.Add(Me.Label22)
        Me.UltraTabPageControl8.Controls.Add(Me.PictureBox10)
        Me.UltraTabPageControl8.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Size = New System.Drawing.Size(718, 458)
        '
        'cmbChronological
        '
        Me.cmbChronological.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem9.DataValue = "DESC"
        ValueListItem9.DisplayText = "Descending"
        ValueListItem10.DataValue = "ASC"
        ValueListItem10.DisplayText = "Ascending"
        Me.cmbChronological.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem9, ValueListItem10})
        Me.cmbChronological.LimitToList = True
        Me.cmbChronological.Location = New System.Drawing.Point(554, 305)
        Me.cmbChronological.Name = "cmbChronological"
        Me.cmbChronological.Size = New System.Drawing.Size(139, 21)
        Me.cmbChronological.TabIndex = 78
        '
        'chkChronological
        '
        Me.chkChronological.BackColor = System.Drawing.Color.Transparent
        Me.chkChronological.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChronological.Location = New System.Drawing.Point(161, 302)
        Me.chkChronological.Name = "chkChronological"
        Me.chkChronological.Size = New System.Drawing.Size(351, 35)
        Me.chkChronological.TabIndex = 77
        Me.chkChronological.Text = "Export time and expense details of the invoices in chronological order"
        Me.chkChronological.UseVisualStyleBackColor = False
        '
        'grbAssign
        '
        Me.grbAssign.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbAssign.BackColor = System.Drawing.Color.Transparent
        Me.grbAssign.Controls.Add(Me.optClient)
        Me.grbAssign.Controls.Add(Me.optProject)
        Me.grbAssign.Location = New System.Drawing.Point(365, 227)
        Me.grbAssign.Name = "grbAssign"
        Me.grbAssign.Size = New System.Drawing.Size(157, 60)
        Me.grbAssign.TabIndex = 76
        Me.grbAssign.TabStop = False
        '
        'optClient
        '
        Me.optClient.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.optClient.AutoSize = True
        Me.optClient.BackColor = System.Drawing.Color.Transparent
        Me.optClient.Checked = True
        Me.optClient.Location = New System.Drawing.Point(21, 13)
        Me.optClient.Name = "optClient"
        Me.optClient.Size = New System.Drawing.Size(88, 17)
        Me.optClient.TabIndex = 75
        Me.optClient.TabStop = True
        Me.optClient.Text = "Client Screen"
        Me.optClient.UseVisualStyleBackColor = False
        '
        'optProject
        '
        Me.optProject.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.optProject.AutoSize = True
        Me.optProject.BackColor = System.Drawing.Color.Transparent
        Me.optProject.Location = New System.Drawing.Point(21, 35)
        Me.optProject.Name = "optProject"
        Me.optProject.Size = New System.Drawing.Size(95, 17)
        Me.optProject.TabIndex = 74
        Me.optProject.Text = "Project Screen"
        Me.optProject.UseVisualStyleBackColor = False
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(158, 246)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(227, 31)
        Me.Label25.TabIndex = 73
        Me.Label25.Text = "Map Client Matter ID with the custom field in "
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(161, 120)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(471, 68)
        Me.Label24.TabIndex = 72
        Me.Label24.Text = resources.GetString("Label24.Text")
        '
        'txtSeperator
        '
        Me.txtSeperator.AcceptsReturn = True
        Me.txtSeperator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSeperator.Location = New System.Drawing.Point(638, 135)
        Me.txtSeperator.MaxLength = 1
        Me.txtSeperator.Name = "txtSeperator"
        Me.txtSeperator.Size = New System.Drawing.Size(42, 20)
        Me.txtSeperator.TabIndex = 71
        Me.txtSeperator.Text = " "
        '
        'uchkDisplayTimeKeeper
        '
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Appearance2.BackColor2 = System.Drawing.Color.Transparent
        Appearance2.FontData.Name = "Verdana"
        Appearance2.FontData.SizeInPoints = 9.0!
        Me.uchkDisplayTimeKeeper.Appearance = Appearance2
        Me.uchkDisplayTimeKeeper.BackColor = System.Drawing.Color.Transparent
        Me.uchkDisplayTimeKeeper.BackColorInternal = System.Drawing.Color.Transparent
        Me.uchkDisplayTimeKeeper.Location = New System.Drawing.Point(161, 46)
        Me.uchkDisplayTimeKeeper.Name = "uchkDisplayTimeKeeper"
        Me.uchkDisplayTimeKeeper.Size = New System.Drawing.Size(517, 58)
        Me.uchkDisplayTimeKeeper.TabIndex = 69
        Me.uchkDisplayTimeKeeper.Text = resources.GetString("uchkDisplayTimeKeeper.Text")
        Me.uchkDisplayTimeKeeper.UseMnemonics = True
        '
        'cmbClientMatterID
        '
        Me.cmbClientMatterID.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem1.DataValue = "Client ID"
        ValueListItem1.DisplayText = "Client ID"
        ValueListItem2.DataValue = "ValueListItem2"
        ValueListItem2.DisplayText = "Custom 1"
        ValueListItem3.DataValue = "ValueListItem3"
        ValueListItem3.DisplayText = "Custom 2"
        ValueListItem4.DataValue = "ValueListItem4"
        ValueListItem4.DisplayText = "Custom 3"
        ValueListItem5.DataValue = "ValueListItem5"
        ValueListItem5.DisplayText = "Custom 4"
        ValueListItem6.DataValue = "ValueListItem6"
        ValueListItem6.DisplayText = "Custom 5"
        Me.cmbClientMatterID.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6})
        Me.cmbClientMatterID.Location = New System.Drawing.Point(554, 244)
        Me.cmbClientMatterID.Name = "cmbClientMatterID"
        Me.cmbClientMatterID.Size = New System.Drawing.Size(139, 21)
        Me.cmbClientMatterID.TabIndex = 64
        Me.cmbClientMatterID.Text = "Client ID"
        '
        'chkSalesTaxasSeperate
        '
        Appearance7.BackColor = System.Drawing.Color.Transparent
        Appearance7.BackColor2 = System.Drawing.Color.Transparent
        Appearance7.FontData.Name = "Verdana"
        Appearance7.FontData.SizeInPoints = 9.0!
        Me.chkSalesTaxasSeperate.Appearance = Appearance7
        Me.chkSalesTaxasSeperate.AutoSize = True
        Me.chkSalesTaxasSeperate.BackColor = System.Drawing.Color.Transparent
        Me.chkSalesTaxasSeperate.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkSalesTaxasSeperate.Location = New System.Drawing.Point(161, 197)
        Me.chkSalesTaxasSeperate.Name = "chkSalesTaxasSeperate"
        Me.chkSalesTaxasSeperate.Size = New System.Drawing.Size(274, 20)
        Me.chkSalesTaxasSeperate.TabIndex = 62
        Me.chkSalesTaxasSeperate.Text = "Export Sales tax as a separate line item."
        Me.chkSalesTaxasSeperate.UseMnemonics = True
        '
        'Label23
        '
        Me.Label23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(140, 12)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(578, 24)
        Me.Label23.TabIndex = 61
        Me.Label23.Tag = "1000"
        Me.Label23.Text = "Global Options"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(621, 430)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(85, 15)
        Me.Label22.TabIndex = 60
        Me.Label22.Text = "Step 4 of 6"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox10
        '
        Me.PictureBox10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox10.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(138, 452)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox10.TabIndex = 57
        Me.PictureBox10.TabStop = False
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.GroupBox4)
        Me.UltraTabPageControl3.Controls.Add(Me.Label5)
        Me.UltraTabPageControl3.Controls.Add(Me.PictureBox3)
        Me.UltraTabPageControl3.Controls.Add(Me.Label6)
        Me.UltraTabPageControl3.Controls.Add(Me.GroupBox2)
        Me.UltraTabPageControl3.Controls.Add(Me.Panel1)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(718, 458)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()

    End Sub
End Class
