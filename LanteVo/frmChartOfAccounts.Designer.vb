Partial Class frmChartOfAccounts
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim _keyTB_Toolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("keyTB")
        Dim kSearch As Infragistics.Win.UltraWinToolbars.TextBoxTool = New Infragistics.Win.UltraWinToolbars.TextBoxTool("kSearch")
        Dim kGo As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGo")
        Dim kHelp As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim kPrint As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim kTools As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kTools")
        Dim kOpenRegister As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOpenRegister")
        Dim kReconcile As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReconcile")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kEdit")
        Dim kDelete As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim kCancel As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim kTBNew As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kTBNew")
        Dim kSave As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim kBack As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBack")
        Dim kRefresh As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim kClose As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim kHelp9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kPrint11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kSave1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kDelete9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kShowDetailTab As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kShowDetailTab")
        Dim kClose1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kSearch6 As Infragistics.Win.UltraWinToolbars.TextBoxTool = New Infragistics.Win.UltraWinToolbars.TextBoxTool("kSearch")
        Dim kSendTo As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kSendTo")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kQuickBooks As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kQuickBooks")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kResetQB")
        Dim kQuickBooks4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kQuickBooks")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kAutofit As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kCancel12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kGo14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGo")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kResetQB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kResetQB")
        Dim kSetFilter As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSetFilter")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kFilter As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kFilter")
        Dim kGridFit As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kGridFit")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kAutofit20 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim kBestFit As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBestFit", "")
        Dim kTBNew1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kTBNew")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kBack2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBack")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kEdit As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kEdit")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kPopupTB As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kPopupTB")
        Dim kClose8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim kRefresh9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim kBack10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBack")
        Dim kSave11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim kTBNew12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kTBNew")
        Dim kCancel13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim kDelete15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim kEdit16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kEdit")
        Dim kOpenRegister18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOpenRegister")
        Dim kReconcile19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReconcile")
        Dim kGridFit21 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kGridFit")
        Dim kPrint22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim kHelp23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim kBestFit24 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBestFit", "")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kResetFilter As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kResetFilter")
        Dim kTools36 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kTools")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kGridFit39 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kGridFit")
        Dim kChange As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kChange")
        Dim kMerge As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kMerge")
        Dim kOpenRegister25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOpenRegister")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kRefresh26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kReconcile27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReconcile")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kChange287 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kChange")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim kMerge305 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kMerge")
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChartOfAccounts))
        Me.TabPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.chkShowActiveOnly = New System.Windows.Forms.CheckBox()
        Me.gridChartOfAccounts = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.TabPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.TabPage2_Fill_Panel = New System.Windows.Forms.Panel()
        Me.grpOpeningBalance = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtOpeningBalance = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbBalanceDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkIsActive = New System.Windows.Forms.CheckBox()
        Me.txtAccountName = New System.Windows.Forms.TextBox()
        Me.txtAccountNo = New System.Windows.Forms.TextBox()
        Me.lblAccName = New System.Windows.Forms.Label()
        Me.cmbSubAccount = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.cmbAccountType = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblAccNo = New System.Windows.Forms.Label()
        Me.lblAccType = New System.Windows.Forms.Label()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.frmChartOfAccounts_Fill_Panel = New System.Windows.Forms.Panel()
        Me.frmChartOfAccounts_Fill_Panel_Fill_Panel = New System.Windows.Forms.Panel()
        Me.TabChartOfAccounts = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.cmdSelectChartOfAcc = New System.Data.OleDb.OleDbCommand()
        Me.cmdInsertChartOfAcc = New System.Data.OleDb.OleDbCommand()
        Me.cmdUpdateChartOfAcc = New System.Data.OleDb.OleDbCommand()
        Me.cmdDeleteChartOfAcc = New System.Data.OleDb.OleDbCommand()
        Me.daChartOfAcc = New System.Data.OleDb.OleDbDataAdapter()
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.TabPage1.SuspendLayout()
        CType(Me.gridChartOfAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage2_Fill_Panel.SuspendLayout()
        Me.grpOpeningBalance.SuspendLayout()
        CType(Me.cmbBalanceDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSubAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAccountType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmChartOfAccounts_Fill_Panel.SuspendLayout()
        CType(Me.TabChartOfAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabChartOfAccounts.SuspendLayout()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkShowActiveOnly)
        Me.TabPage1.Controls.Add(Me.gridChartOfAccounts)
        Me.TabPage1.Location = New System.Drawing.Point(0, 0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(740, 459)
        '
        'chkShowActiveOnly
        '
        Me.chkShowActiveOnly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowActiveOnly.Checked = True
        Me.chkShowActiveOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowActiveOnly.Location = New System.Drawing.Point(8, 439)
        Me.chkShowActiveOnly.Name = "chkShowActiveOnly"
        Me.chkShowActiveOnly.Size = New System.Drawing.Size(685, 17)
        Me.chkShowActiveOnly.TabIndex = 2
        Me.chkShowActiveOnly.Text = "Show Active Accounts Only"
        '
        'gridChartOfAccounts
        '
        Me.gridChartOfAccounts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB.SetContextMenuUltra(Me.gridChartOfAccounts, "kPopupTB")
        Me.gridChartOfAccounts.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridChartOfAccounts.Location = New System.Drawing.Point(3, 5)
        Me.gridChartOfAccounts.Name = "gridChartOfAccounts"
        Me.gridChartOfAccounts.Size = New System.Drawing.Size(734, 428)
        Me.gridChartOfAccounts.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TabPage2_Fill_Panel)
        Me.TabPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(740, 386)
        '
        'TabPage2_Fill_Panel
        '
        Me.TabPage2_Fill_Panel.Controls.Add(Me.grpOpeningBalance)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.Label5)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.chkIsActive)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.txtAccountName)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.txtAccountNo)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.lblAccName)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.cmbSubAccount)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.cmbAccountType)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.Label7)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.lblAccNo)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.lblAccType)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.txtMemo)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.Label79)
        Me.TabPage2_Fill_Panel.Controls.Add(Me.Label78)
        Me.TabPage2_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabPage2_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage2_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.TabPage2_Fill_Panel.Name = "TabPage2_Fill_Panel"
        Me.TabPage2_Fill_Panel.Size = New System.Drawing.Size(740, 386)
        Me.TabPage2_Fill_Panel.TabIndex = 0
        '
        'grpOpeningBalance
        '
        Me.grpOpeningBalance.Controls.Add(Me.Label8)
        Me.grpOpeningBalance.Controls.Add(Me.txtOpeningBalance)
        Me.grpOpeningBalance.Controls.Add(Me.Label9)
        Me.grpOpeningBalance.Controls.Add(Me.cmbBalanceDate)
        Me.grpOpeningBalance.Location = New System.Drawing.Point(38, 327)
        Me.grpOpeningBalance.Name = "grpOpeningBalance"
        Me.grpOpeningBalance.Size = New System.Drawing.Size(495, 86)
        Me.grpOpeningBalance.TabIndex = 534
        Me.grpOpeningBalance.TabStop = False
        Me.grpOpeningBalance.Text = "Opening Balance"
        Me.grpOpeningBalance.Visible = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(30, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 19)
        Me.Label8.TabIndex = 532
        Me.Label8.Text = "Balance:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOpeningBalance
        '
        Me.txtOpeningBalance.BackColor = System.Drawing.Color.White
        Me.txtOpeningBalance.Location = New System.Drawing.Point(159, 19)
        Me.txtOpeningBalance.MaxLength = 15
        Me.txtOpeningBalance.Name = "txtOpeningBalance"
        Me.txtOpeningBalance.Size = New System.Drawing.Size(275, 20)
        Me.txtOpeningBalance.TabIndex = 530
        Me.txtOpeningBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(30, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(116, 19)
        Me.Label9.TabIndex = 533
        Me.Label9.Text = "As of:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbBalanceDate
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Me.cmbBalanceDate.Appearance = Appearance1
        Me.cmbBalanceDate.BackColor = System.Drawing.Color.White
        Me.cmbBalanceDate.DateTime = New Date(2005, 1, 31, 0, 0, 0, 0)
        Me.cmbBalanceDate.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbBalanceDate.Location = New System.Drawing.Point(159, 53)
        Me.cmbBalanceDate.Name = "cmbBalanceDate"
        Me.cmbBalanceDate.Size = New System.Drawing.Size(275, 19)
        Me.cmbBalanceDate.TabIndex = 531
        Me.cmbBalanceDate.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmbBalanceDate.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmbBalanceDate.Value = New Date(2005, 1, 31, 0, 0, 0, 0)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(52, 220)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 19)
        Me.Label5.TabIndex = 530
        Me.Label5.Text = "Account Description:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkIsActive
        '
        Me.chkIsActive.AutoSize = True
        Me.chkIsActive.BackColor = System.Drawing.Color.Transparent
        Me.chkIsActive.Location = New System.Drawing.Point(197, 191)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(64, 17)
        Me.chkIsActive.TabIndex = 6
        Me.chkIsActive.Text = "Inactive"
        Me.chkIsActive.UseVisualStyleBackColor = False
        '
        'txtAccountName
        '
        Me.txtAccountName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtAccountName.Location = New System.Drawing.Point(197, 83)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(275, 20)
        Me.txtAccountName.TabIndex = 1
        '
        'txtAccountNo
        '
        Me.txtAccountNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtAccountNo.Location = New System.Drawing.Point(197, 119)
        Me.txtAccountNo.Name = "txtAccountNo"
        Me.txtAccountNo.Size = New System.Drawing.Size(275, 20)
        Me.txtAccountNo.TabIndex = 2
        '
        'lblAccName
        '
        Me.lblAccName.BackColor = System.Drawing.Color.Transparent
        Me.lblAccName.Location = New System.Drawing.Point(87, 84)
        Me.lblAccName.Name = "lblAccName"
        Me.lblAccName.Size = New System.Drawing.Size(101, 19)
        Me.lblAccName.TabIndex = 525
        Me.lblAccName.Text = "Account Name:"
        Me.lblAccName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbSubAccount
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Me.cmbSubAccount.Appearance = Appearance2
        Me.cmbSubAccount.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbSubAccount.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbSubAccount.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbSubAccount.Location = New System.Drawing.Point(197, 156)
        Me.cmbSubAccount.Name = "cmbSubAccount"
        Me.cmbSubAccount.Size = New System.Drawing.Size(275, 20)
        Me.cmbSubAccount.TabIndex = 3
        Me.cmbSubAccount.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmbAccountType
        '
        Me.cmbAccountType.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.Info
        Me.cmbAccountType.DisplayLayout.Appearance = Appearance3
        Me.cmbAccountType.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbAccountType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbAccountType.Location = New System.Drawing.Point(197, 47)
        Me.cmbAccountType.Name = "cmbAccountType"
        Me.cmbAccountType.Size = New System.Drawing.Size(275, 20)
        Me.cmbAccountType.TabIndex = 0
        Me.cmbAccountType.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(102, 157)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(86, 19)
        Me.Label7.TabIndex = 525
        Me.Label7.Text = "Sub Account of:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccNo
        '
        Me.lblAccNo.BackColor = System.Drawing.Color.Transparent
        Me.lblAccNo.Location = New System.Drawing.Point(41, 120)
        Me.lblAccNo.Name = "lblAccNo"
        Me.lblAccNo.Size = New System.Drawing.Size(147, 19)
        Me.lblAccNo.TabIndex = 525
        Me.lblAccNo.Text = "Account Number:"
        Me.lblAccNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccType
        '
        Me.lblAccType.BackColor = System.Drawing.Color.Transparent
        Me.lblAccType.Location = New System.Drawing.Point(109, 48)
        Me.lblAccType.Name = "lblAccType"
        Me.lblAccType.Size = New System.Drawing.Size(79, 19)
        Me.lblAccType.TabIndex = 525
        Me.lblAccType.Text = "Account Type:"
        Me.lblAccType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsReturn = True
        Me.txtMemo.BackColor = System.Drawing.Color.White
        Me.txtMemo.Location = New System.Drawing.Point(197, 221)
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMemo.Size = New System.Drawing.Size(275, 94)
        Me.txtMemo.TabIndex = 7
        '
        'Label79
        '
        Me.Label79.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label79.Location = New System.Drawing.Point(145, 28)
        Me.Label79.Name = "Label79"
        Me.Label79.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label79.Size = New System.Drawing.Size(400, 2)
        Me.Label79.TabIndex = 523
        Me.Label79.Tag = ""
        Me.Label79.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label78
        '
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label78.Location = New System.Drawing.Point(38, 21)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(124, 16)
        Me.Label78.TabIndex = 522
        Me.Label78.Text = "Account Information"
        '
        'frmChartOfAccounts_Fill_Panel
        '
        Me.frmChartOfAccounts_Fill_Panel.Controls.Add(Me.frmChartOfAccounts_Fill_Panel_Fill_Panel)
        Me.frmChartOfAccounts_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmChartOfAccounts_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmChartOfAccounts_Fill_Panel.Location = New System.Drawing.Point(0, 52)
        Me.frmChartOfAccounts_Fill_Panel.Name = "frmChartOfAccounts_Fill_Panel"
        Me.frmChartOfAccounts_Fill_Panel.Size = New System.Drawing.Size(740, 459)
        Me.frmChartOfAccounts_Fill_Panel.TabIndex = 0
        '
        'frmChartOfAccounts_Fill_Panel_Fill_Panel
        '
        Me.frmChartOfAccounts_Fill_Panel_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmChartOfAccounts_Fill_Panel_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmChartOfAccounts_Fill_Panel_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.frmChartOfAccounts_Fill_Panel_Fill_Panel.Name = "frmChartOfAccounts_Fill_Panel_Fill_Panel"
        Me.frmChartOfAccounts_Fill_Panel_Fill_Panel.Size = New System.Drawing.Size(740, 459)
        Me.frmChartOfAccounts_Fill_Panel_Fill_Panel.TabIndex = 0
        '
        'TabChartOfAccounts
        '
        Me.TabChartOfAccounts.BackColorInternal = System.Drawing.Color.Transparent
        Me.TabChartOfAccounts.Controls.Add(Me.TabPage1)
        Me.TabChartOfAccounts.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TabChartOfAccounts.Controls.Add(Me.TabPage2)
        Me.TabChartOfAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabChartOfAccounts.Location = New System.Drawing.Point(0, 52)
        Me.TabChartOfAccounts.Name = "TabChartOfAccounts"
        Me.TabChartOfAccounts.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TabChartOfAccounts.Size = New System.Drawing.Size(740, 459)
        Me.TabChartOfAccounts.Style = CType(8, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.TabChartOfAccounts.TabIndex = 506
        Me.TabChartOfAccounts.TabLayoutStyle = CType(1, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
        Me.TabChartOfAccounts.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft
        UltraTab1.Key = "kGeneral"
        UltraTab1.TabPage = Me.TabPage1
        UltraTab1.Text = "General"
        UltraTab2.Key = "kNewAccount"
        UltraTab2.TabPage = Me.TabPage2
        UltraTab2.Text = "New Chart of Account"
        Me.TabChartOfAccounts.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.TabChartOfAccounts.ViewStyle = CType(4, Infragistics.Win.UltraWinTabControl.ViewStyle)
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(740, 459)
        '
        'cmdSelectChartOfAcc
        '
        Me.cmdSelectChartOfAcc.CommandText = "SELECT AccountList.* FROM AccountList"
        '
        'cmdInsertChartOfAcc
        '
        Me.cmdInsertChartOfAcc.CommandText = resources.GetString("cmdInsertChartOfAcc.CommandText")
        Me.cmdInsertChartOfAcc.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("AccountID", System.Data.OleDb.OleDbType.VarWChar, 0, "AccountID"), New System.Data.OleDb.OleDbParameter("AccountTypeID", System.Data.OleDb.OleDbType.SmallInt, 0, "AccountTypeID"), New System.Data.OleDb.OleDbParameter("AccountName", System.Data.OleDb.OleDbType.VarWChar, 0, "AccountName"), New System.Data.OleDb.OleDbParameter("ParentAccountID", System.Data.OleDb.OleDbType.VarWChar, 0, "ParentAccountID"), New System.Data.OleDb.OleDbParameter("AccountDesc", System.Data.OleDb.OleDbType.VarWChar, 0, "AccountDesc"), New System.Data.OleDb.OleDbParameter("OpenBalance", System.Data.OleDb.OleDbType.[Currency], 0, "OpenBalance"), New System.Data.OleDb.OleDbParameter("OpenBalanceDate", System.Data.OleDb.OleDbType.[Date], 0, "OpenBalanceDate"), New System.Data.OleDb.OleDbParameter("IsInActive", System.Data.OleDb.OleDbType.SmallInt, 0, "IsInActive"), New System.Data.OleDb.OleDbParameter("LastUpdated", System.Data.OleDb.OleDbType.[Date], 0, "LastUpdated"), New System.Data.OleDb.OleDbParameter("QBLinkID", System.Data.OleDb.OleDbType.VarWChar, 0, "QBLinkID"), New System.Data.OleDb.OleDbParameter("SBALinkID", System.Data.OleDb.OleDbType.Guid, 0, "SBALinkID"), New System.Data.OleDb.OleDbParameter("PTLinkID", System.Data.OleDb.OleDbType.Guid, 0, "PTLinkID"), New System.Data.OleDb.OleDbParameter("MYOBLinkID", System.Data.OleDb.OleDbType.[Integer], 0, "MYOBLinkID"), New System.Data.OleDb.OleDbParameter("AccountLevel", System.Data.OleDb.OleDbType.SmallInt, 0, "AccountLevel"), New System.Data.OleDb.OleDbParameter("ExcludeFromBalanceSheet", System.Data.OleDb.OleDbType.SmallInt, 0, "ExcludeFromBalanceSheet")})
        '
        'cmdUpdateChartOfAcc
        '
        Me.cmdUpdateChartOfAcc.CommandText = resources.GetString("cmdUpdateChartOfAcc.CommandText")
        Me.cmdUpdateChartOfAcc.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("AccountID", System.Data.OleDb.OleDbType.VarWChar, 0, "AccountID"), New System.Data.OleDb.OleDbParameter("AccountTypeID", System.Data.OleDb.OleDbType.SmallInt, 0, "AccountTypeID"), New System.Data.OleDb.OleDbParameter("AccountName", System.Data.OleDb.OleDbType.VarWChar, 0, "AccountName"), New System.Data.OleDb.OleDbParameter("ParentAccountID", System.Data.OleDb.OleDbType.VarWChar, 0, "ParentAccountID"), New System.Data.OleDb.OleDbParameter("AccountDesc", System.Data.OleDb.OleDbType.VarWChar, 0, "AccountDesc"), New System.Data.OleDb.OleDbParameter("OpenBalance", System.Data.OleDb.OleDbType.[Currency], 0, "OpenBalance"), New System.Data.OleDb.OleDbParameter("OpenBalanceDate", System.Data.OleDb.OleDbType.[Date], 0, "OpenBalanceDate"), New System.Data.OleDb.OleDbParameter("IsInActive", System.Data.OleDb.OleDbType.SmallInt, 0, "IsInActive"), New System.Data.OleDb.OleDbParameter("LastUpdated", System.Data.OleDb.OleDbType.[Date], 0, "LastUpdated"), New System.Data.OleDb.OleDbParameter("QBLinkID", System.Data.OleDb.OleDbType.VarWChar, 0, "QBLinkID"), New System.Data.OleDb.OleDbParameter("SBALinkID", System.Data.OleDb.OleDbType.Guid, 0, "SBALinkID"), New System.Data.OleDb.OleDbParameter("PTLinkID", System.Data.OleDb.OleDbType.Guid, 0, "PTLinkID"), New System.Data.OleDb.OleDbParameter("MYOBLinkID", System.Data.OleDb.OleDbType.[Integer], 0, "MYOBLinkID"), New System.Data.OleDb.OleDbParameter("Original_AccountID", System.Data.OleDb.OleDbType.VarWChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AccountID", System.Data.DataRowVersion.Original, Nothing), New System.Data.OleDb.OleDbParameter("AccountLevel", System.Data.OleDb.OleDbType.SmallInt, 0, "AccountLevel"), New System.Data.OleDb.OleDbParameter("ExcludeFromBalanceSheet", System.Data.OleDb.OleDbType.SmallInt, 0, "ExcludeFromBalanceSheet")})
        '
        'cmdDeleteChartOfAcc
        '
        Me.cmdDeleteChartOfAcc.CommandText = "DELETE FROM AccountList WHERE ((AccountID = ?))"
        Me.cmdDeleteChartOfAcc.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("Original_AccountID", System.Data.OleDb.OleDbType.VarWChar, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "AccountID", System.Data.DataRowVersion.Original, Nothing)})
        '
        'daChartOfAcc
        '
        Me.daChartOfAcc.DeleteCommand = Me.cmdDeleteChartOfAcc
        Me.daChartOfAcc.InsertCommand = Me.cmdInsertChartOfAcc
        Me.daChartOfAcc.SelectCommand = Me.cmdSelectChartOfAcc
        Me.daChartOfAcc.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "AccountList", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("AccountID", "AccountID"), New System.Data.Common.DataColumnMapping("AccountTypeID", "AccountTypeID"), New System.Data.Common.DataColumnMapping("AccountName", "AccountName"), New System.Data.Common.DataColumnMapping("ParentAccountID", "ParentAccountID"), New System.Data.Common.DataColumnMapping("AccountDesc", "AccountDesc"), New System.Data.Common.DataColumnMapping("OpenBalance", "OpenBalance"), New System.Data.Common.DataColumnMapping("OpenBalanceDate", "OpenBalanceDate"), New System.Data.Common.DataColumnMapping("IsInActive", "IsInActive"), New System.Data.Common.DataColumnMapping("LastUpdated", "LastUpdated"), New System.Data.Common.DataColumnMapping("QBLinkID", "QBLinkID"), New System.Data.Common.DataColumnMapping("SBALinkID", "SBALinkID"), New System.Data.Common.DataColumnMapping("PTLinkID", "PTLinkID"), New System.Data.Common.DataColumnMapping("MYOBLinkID", "MYOBLinkID"), New System.Data.Common.DataColumnMapping("AccountLevel", "AccountLevel"), New System.Data.Common.DataColumnMapping("ExcludeFromBalanceSheet", "ExcludeFromBalanceSheet")})})
        Me.daChartOfAcc.UpdateCommand = Me.cmdUpdateChartOfAcc
        '
        '_frmChartOfAccounts_Toolbars_Dock_Area_Left
        '
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 52)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.Name = "_frmChartOfAccounts_Toolbars_Dock_Area_Left"
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 459)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        'TB
        '
        Me.TB.DesignerFlags = 1
        Me.TB.DockWithinContainer = Me
        Me.TB.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.TB.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.TB.MdiMergeable = False
        Me.TB.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
        Me.TB.SaveSettingsFormat = CType(1, Infragistics.Win.SaveSettingsFormat)
        Me.TB.ShowFullMenusDelay = 500
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        _keyTB_Toolbar.DockedColumn = 0
        _keyTB_Toolbar.DockedRow = 0
        _keyTB_Toolbar.FloatingSize = New System.Drawing.Size(948, 32)
        kSearch.InstanceProps.Width = 156
        kHelp.InstanceProps.IsFirstInGroup = True
        kTools.InstanceProps.IsFirstInGroup = True
        kOpenRegister.InstanceProps.IsFirstInGroup = True
        kDelete.InstanceProps.IsFirstInGroup = True
        kDelete.InstanceProps.RecentlyUsed = False
        kBack.InstanceProps.IsFirstInGroup = True
        kClose.InstanceProps.IsFirstInGroup = True
        _keyTB_Toolbar.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {kSearch, kGo, kHelp, kPrint, kTools, kOpenRegister, kReconcile, ButtonTool1, kDelete, kCancel, kTBNew, kSave, kBack, kRefresh, kClose})
        _keyTB_Toolbar.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        _keyTB_Toolbar.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        _keyTB_Toolbar.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        _keyTB_Toolbar.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        _keyTB_Toolbar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        _keyTB_Toolbar.Settings.CaptionPlacement = CType(2, Infragistics.Win.TextPlacement)
        _keyTB_Toolbar.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        _keyTB_Toolbar.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {_keyTB_Toolbar})
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance4.Image = Global.LanteVo.My.Resources.Resources.Help
        kHelp9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        kHelp9.SharedPropsInternal.Caption = "&Help"
        kHelp9.SharedPropsInternal.Category = "Buttons"
        kHelp9.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F1
        Appearance5.Image = Global.LanteVo.My.Resources.Resources.PrintReport
        kPrint11.SharedPropsInternal.AppearancesSmall.Appearance = Appearance5
        kPrint11.SharedPropsInternal.Caption = "&Print"
        kPrint11.SharedPropsInternal.Category = "Buttons"
        Appearance6.Image = Global.LanteVo.My.Resources.Resources.Save
        kSave1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        kSave1.SharedPropsInternal.Caption = "&Save"
        kSave1.SharedPropsInternal.Category = "Buttons"
        kSave1.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        kSave1.SharedPropsInternal.ToolTipText = "Save"
        Appearance7.Image = Global.LanteVo.My.Resources.Resources.Delete
        kDelete9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        kDelete9.SharedPropsInternal.Caption = "&Delete"
        kDelete9.SharedPropsInternal.Category = "Buttons"
        kShowDetailTab.SharedPropsInternal.Caption = "&Details"
        kShowDetailTab.SharedPropsInternal.Category = "Buttons"
        kShowDetailTab.SharedPropsInternal.Visible = False
        Appearance8.Image = Global.LanteVo.My.Resources.Resources.Close
        kClose1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance8
        kClose1.SharedPropsInternal.Caption = "&Close"
        kClose1.SharedPropsInternal.Category = "Buttons"
        kSearch6.Text = "Search Item..."
        kSendTo.Settings.ShowToolTips = Infragistics.Win.DefaultableBoolean.[True]
        kSendTo.Settings.SideStripText = "Integrations"
        kSendTo.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance9.Image = Global.LanteVo.My.Resources.Resources.SendTo
        kSendTo.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        kSendTo.SharedPropsInternal.Caption = "Send To"
        kSendTo.SharedPropsInternal.Category = "Buttons"
        kSendTo.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        kSendTo.SharedPropsInternal.ToolTipText = "Send Selected Record to . . ."
        ButtonTool5.InstanceProps.IsFirstInGroup = True
        kSendTo.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {kQuickBooks, ButtonTool5})
        Appearance10.Image = Global.LanteVo.My.Resources.Resources.SendToQB
        kQuickBooks4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        kQuickBooks4.SharedPropsInternal.Caption = "&QuickBooks"
        kQuickBooks4.SharedPropsInternal.Category = "Buttons"
        Appearance11.Image = Global.LanteVo.My.Resources.Resources.AutoFit
        kAutofit.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        kAutofit.SharedPropsInternal.Caption = "Auto Fit"
        kAutofit.SharedPropsInternal.Category = "Buttons"
        kAutofit.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        kAutofit.SharedPropsInternal.ToolTipText = "Auto Fit Columns"
        kAutofit.ToolbarDisplayStyle = CType(1, Infragistics.Win.UltraWinToolbars.StateButtonToolbarDisplayStyle)
        Appearance12.Image = Global.LanteVo.My.Resources.Resources.Cancel
        kCancel12.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        kCancel12.SharedPropsInternal.Caption = "Canc&el"
        kCancel12.SharedPropsInternal.Category = "Buttons"
        Appearance13.Image = Global.LanteVo.My.Resources.Resources.Find16x16
        kGo14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance13
        kGo14.SharedPropsInternal.Category = "Buttons"
        kResetQB.SharedPropsInternal.Caption = "Unlink with QB"
        kResetQB.SharedPropsInternal.Category = "Buttons"
        Appearance14.Image = Global.LanteVo.My.Resources.Resources.Filter
        kSetFilter.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
        kSetFilter.SharedPropsInternal.Caption = "Filter"
        kSetFilter.SharedPropsInternal.Category = "Buttons"
        kSetFilter.SharedPropsInternal.Enabled = False
        kSetFilter.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F6
        kSetFilter.SharedPropsInternal.ToolTipText = "Set Data Filters . . . "
        kSetFilter.SharedPropsInternal.Visible = False
        Appearance15.Image = Global.LanteVo.My.Resources.Resources.Layout
        kGridFit.SharedPropsInternal.AppearancesSmall.Appearance = Appearance15
        kGridFit.SharedPropsInternal.Caption = "Layout"
        kGridFit.SharedPropsInternal.Category = "Buttons"
        kGridFit.SharedPropsInternal.ToolTipText = "Grid Layout"
        kAutofit20.ToolbarDisplayStyle = CType(1, Infragistics.Win.UltraWinToolbars.StateButtonToolbarDisplayStyle)
        kBestFit.ToolbarDisplayStyle = CType(1, Infragistics.Win.UltraWinToolbars.StateButtonToolbarDisplayStyle)
        kGridFit.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {kAutofit20, kBestFit})
        Appearance16.Image = Global.LanteVo.My.Resources.Resources.AddNew
        kTBNew1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance16
        kTBNew1.SharedPropsInternal.Caption = "&New"
        kTBNew1.SharedPropsInternal.Category = "Buttons"
        kTBNew1.SharedPropsInternal.ToolTipText = "Create New Account"
        Appearance17.Image = Global.LanteVo.My.Resources.Resources.Back
        kBack2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance17
        kBack2.SharedPropsInternal.Caption = "&Back"
        kBack2.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance18.Image = Global.LanteVo.My.Resources.Resources.Details
        kEdit.SharedPropsInternal.AppearancesSmall.Appearance = Appearance18
        kEdit.SharedPropsInternal.Caption = "D&etails"
        kEdit.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        kPopupTB.SharedPropsInternal.Caption = "kPopupTB"
        kPopupTB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {kClose8, kRefresh9, kBack10, kSave11, kTBNew12, kCancel13, kDelete15, kEdit16, kOpenRegister18, kReconcile19, kGridFit21, kPrint22, kHelp23})
        Appearance19.Image = Global.LanteVo.My.Resources.Resources.BestFit
        kBestFit24.SharedPropsInternal.AppearancesSmall.Appearance = Appearance19
        kBestFit24.SharedPropsInternal.Caption = "Best Fit"
        kBestFit24.SharedPropsInternal.Category = "Buttons"
        kBestFit24.ToolbarDisplayStyle = CType(1, Infragistics.Win.UltraWinToolbars.StateButtonToolbarDisplayStyle)
        Appearance20.Image = Global.LanteVo.My.Resources.Resources.Tools
        kTools36.SharedPropsInternal.AppearancesSmall.Appearance = Appearance20
        kTools36.SharedPropsInternal.Caption = "Tools"
        kTools36.SharedPropsInternal.Category = "Tools"
        kTools36.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {kGridFit39, kChange, kMerge})
        Appearance21.Image = Global.LanteVo.My.Resources.Resources.CheckRegister
        kOpenRegister25.SharedPropsInternal.AppearancesSmall.Appearance = Appearance21
        kOpenRegister25.SharedPropsInternal.Caption = "Use &Register"
        kOpenRegister25.SharedPropsInternal.Category = "Buttons"
        Appearance22.Image = Global.LanteVo.My.Resources.Resources.Refresh
        kRefresh26.SharedPropsInternal.AppearancesSmall.Appearance = Appearance22
        kRefresh26.SharedPropsInternal.Caption = "Refresh"
        Appearance23.Image = Global.LanteVo.My.Resources.Resources.reconcile
        kReconcile27.SharedPropsInternal.AppearancesSmall.Appearance = Appearance23
        kReconcile27.SharedPropsInternal.Caption = "Reconci&le"
        Appearance24.Image = Global.LanteVo.My.Resources.Resources.Change
        kChange287.SharedPropsInternal.AppearancesSmall.Appearance = Appearance24
        kChange287.SharedPropsInternal.Caption = "Change"
        kChange287.SharedPropsInternal.Enabled = False
        Appearance25.Image = Global.LanteVo.My.Resources.Resources.Merge
        kMerge305.SharedPropsInternal.AppearancesLarge.Appearance = Appearance25
        Appearance26.Image = Global.LanteVo.My.Resources.Resources.Merge
        kMerge305.SharedPropsInternal.AppearancesSmall.Appearance = Appearance26
        kMerge305.SharedPropsInternal.Caption = "Merge"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {kHelp9, kPrint11, kSave1, kDelete9, kShowDetailTab, kClose1, kSearch6, kSendTo, kQuickBooks4, kAutofit, kCancel12, kGo14, kResetQB, kSetFilter, kFilter, kGridFit, kTBNew1, kBack2, kEdit, kPopupTB, kBestFit24, kResetFilter, kTools36, kOpenRegister25, kRefresh26, kReconcile27, kChange287, kMerge305})
        '
        '_frmChartOfAccounts_Toolbars_Dock_Area_Right
        '
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(740, 52)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.Name = "_frmChartOfAccounts_Toolbars_Dock_Area_Right"
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 459)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        '_frmChartOfAccounts_Toolbars_Dock_Area_Top
        '
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.Name = "_frmChartOfAccounts_Toolbars_Dock_Area_Top"
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(740, 52)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmChartOfAccounts_Toolbars_Dock_Area_Bottom
        '
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 511)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.Name = "_frmChartOfAccounts_Toolbars_Dock_Area_Bottom"
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(740, 0)
        Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
        '
        'frmChartOfAccounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 511)
        Me.TB.SetContextMenuUltra(Me, "kPopupTB")
        Me.Controls.Add(Me.TabChartOfAccounts)
        Me.Controls.Add(Me.frmChartOfAccounts_Fill_Panel)
        Me.Controls.Add(Me._frmChartOfAccounts_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmChartOfAccounts_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmChartOfAccounts_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmChartOfAccounts_Toolbars_Dock_Area_Top)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 545)
        Me.Name = "frmChartOfAccounts"
        Me.Text = "Chart of Accounts"
        Me.TabPage1.ResumeLayout(False)
        CType(Me.gridChartOfAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2_Fill_Panel.ResumeLayout(False)
        Me.TabPage2_Fill_Panel.PerformLayout()
        Me.grpOpeningBalance.ResumeLayout(False)
        Me.grpOpeningBalance.PerformLayout()
        CType(Me.cmbBalanceDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSubAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAccountType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmChartOfAccounts_Fill_Panel.ResumeLayout(False)
        CType(Me.TabChartOfAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabChartOfAccounts.ResumeLayout(False)
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
