Partial Class frmAPDeposits
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.utpcMakeDeposit = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDepositTo = New System.Windows.Forms.Label
        Me.txtBankBalance = New System.Windows.Forms.TextBox
        Me.cmbBankAccount = New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.dtpDepositDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.lblMemo = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        Me.txtMemoFake = New System.Windows.Forms.TextBox
        Me.pnlUnDepositedGrid = New System.Windows.Forms.Panel
        Me.cmbGridPayMethod = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbGridDepositor = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbGridAccounts = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.gridUnDepositedPayments = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.lblDepositTotal = New System.Windows.Forms.Label
        Me.lblDeposit = New System.Windows.Forms.Label
        Me.utcpPreviousDeposits = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.gridPreviousDeposits = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.llblHowDoI = New System.Windows.Forms.LinkLabel
        Me.frmDeposits_Fill_Panel = New System.Windows.Forms.Panel
        Me.utcDeposits = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.utcpDepositGeneral = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me._frmDeposits_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmDeposits_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmDeposits_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmDeposits_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.cmnuHowDoI = New System.Windows.Forms.ContextMenu
        Me.mnuHowDoI2 = New System.Windows.Forms.MenuItem
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim componentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAPDeposits))
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kJournal")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kSelectDD")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kEdit")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kApply")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kApply")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kEdit")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kJournal")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kSelectDD")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelectAll")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUnSelectAll")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelectAll")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUnSelectAll")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("RightClickMenu")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kApply")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kSelectDD")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kJournal")
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Me.utpcMakeDeposit.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDepositDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUnDepositedGrid.SuspendLayout()
        CType(Me.cmbGridPayMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbGridDepositor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbGridAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridUnDepositedPayments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.utcpPreviousDeposits.SuspendLayout()
        CType(Me.gridPreviousDeposits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmDeposits_Fill_Panel.SuspendLayout()
        CType(Me.utcDeposits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.utcDeposits.SuspendLayout()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'utpcMakeDeposit
        '
        Me.utpcMakeDeposit.Controls.Add(Me.Panel1)
        Me.utpcMakeDeposit.Controls.Add(Me.pnlUnDepositedGrid)
        Me.utpcMakeDeposit.Controls.Add(Me.lblDepositTotal)
        Me.utpcMakeDeposit.Controls.Add(Me.lblDeposit)
        Me.utpcMakeDeposit.Location = New System.Drawing.Point(1, 23)
        Me.utpcMakeDeposit.Name = "utpcMakeDeposit"
        Me.utpcMakeDeposit.Size = New System.Drawing.Size(765, 459)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblDepositTo)
        Me.Panel1.Controls.Add(Me.txtBankBalance)
        Me.Panel1.Controls.Add(Me.cmbBankAccount)
        Me.Panel1.Controls.Add(Me.dtpDepositDate)
        Me.Panel1.Controls.Add(Me.lblMemo)
        Me.Panel1.Controls.Add(Me.lblDate)
        Me.Panel1.Controls.Add(Me.txtMemo)
        Me.Panel1.Controls.Add(Me.txtMemoFake)
        Me.Panel1.Location = New System.Drawing.Point(0, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(765, 166)
        Me.Panel1.TabIndex = 18
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 17)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Balance:"
        '
        'lblDepositTo
        '
        Me.lblDepositTo.BackColor = System.Drawing.Color.Transparent
        Me.lblDepositTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepositTo.Location = New System.Drawing.Point(17, 10)
        Me.lblDepositTo.Name = "lblDepositTo"
        Me.lblDepositTo.Size = New System.Drawing.Size(72, 13)
        Me.lblDepositTo.TabIndex = 10
        Me.lblDepositTo.Text = "Deposit To:"
        '
        'txtBankBalance
        '
        Me.txtBankBalance.ForeColor = System.Drawing.Color.Silver
        Me.txtBankBalance.Location = New System.Drawing.Point(95, 48)
        Me.txtBankBalance.Name = "txtBankBalance"
        Me.txtBankBalance.ReadOnly = True
        Me.txtBankBalance.Size = New System.Drawing.Size(219, 20)
        Me.txtBankBalance.TabIndex = 15
        Me.txtBankBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbBankAccount
        '
        Appearance31.BackColor = System.Drawing.Color.White
        Me.cmbBankAccount.Appearance = Appearance31
        Me.cmbBankAccount.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbBankAccount.Location = New System.Drawing.Point(95, 6)
        Me.cmbBankAccount.Name = "cmbBankAccount"
        Me.cmbBankAccount.Size = New System.Drawing.Size(219, 22)
        Me.cmbBankAccount.TabIndex = 0
        Me.cmbBankAccount.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'dtpDepositDate
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.dtpDepositDate.Appearance = Appearance1
        Me.dtpDepositDate.BackColor = System.Drawing.Color.White
        Me.dtpDepositDate.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.dtpDepositDate.Location = New System.Drawing.Point(404, 7)
        Me.dtpDepositDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpDepositDate.Name = "dtpDepositDate"
        Me.dtpDepositDate.Size = New System.Drawing.Size(160, 21)
        Me.dtpDepositDate.TabIndex = 2
        '
        'lblMemo
        '
        Me.lblMemo.AutoSize = True
        Me.lblMemo.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMemo.Location = New System.Drawing.Point(17, 86)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(39, 13)
        Me.lblMemo.TabIndex = 13
        Me.lblMemo.Text = "Memo:"
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.Color.Transparent
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(357, 10)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(42, 13)
        Me.lblDate.TabIndex = 11
        Me.lblDate.Text = "Date:"
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsTab = True
        Me.txtMemo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMemo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMemo.HideSelection = False
        Me.txtMemo.Location = New System.Drawing.Point(96, 86)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(657, 77)
        Me.txtMemo.TabIndex = 3
        Me.txtMemo.Text = ""
        '
        'txtMemoFake
        '
        Me.txtMemoFake.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemoFake.Location = New System.Drawing.Point(95, 85)
        Me.txtMemoFake.Multiline = True
        Me.txtMemoFake.Name = "txtMemoFake"
        Me.txtMemoFake.Size = New System.Drawing.Size(659, 79)
        Me.txtMemoFake.TabIndex = 18
        '
        'pnlUnDepositedGrid
        '
        Me.pnlUnDepositedGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUnDepositedGrid.Controls.Add(Me.cmbGridPayMethod)
        Me.pnlUnDepositedGrid.Controls.Add(Me.cmbGridDepositor)
        Me.pnlUnDepositedGrid.Controls.Add(Me.cmbGridAccounts)
        Me.pnlUnDepositedGrid.Controls.Add(Me.gridUnDepositedPayments)
        Me.pnlUnDepositedGrid.Location = New System.Drawing.Point(0, 186)
        Me.pnlUnDepositedGrid.Name = "pnlUnDepositedGrid"
        Me.pnlUnDepositedGrid.Size = New System.Drawing.Size(765, 237)
        Me.pnlUnDepositedGrid.TabIndex = 14
        '
        'cmbGridPayMethod
        '
        Me.cmbGridPayMethod.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbGridPayMethod.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbGridPayMethod.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbGridPayMethod.Location = New System.Drawing.Point(289, 154)
        Me.cmbGridPayMethod.Name = "cmbGridPayMethod"
        Me.cmbGridPayMethod.Size = New System.Drawing.Size(122, 20)
        Me.cmbGridPayMethod.TabIndex = 47
        Me.cmbGridPayMethod.Visible = False
        '
        'cmbGridDepositor
        '
        Me.cmbGridDepositor.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbGridDepositor.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbGridDepositor.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbGridDepositor.Location = New System.Drawing.Point(289, 113)
        Me.cmbGridDepositor.Name = "cmbGridDepositor"
        Me.cmbGridDepositor.Size = New System.Drawing.Size(122, 20)
        Me.cmbGridDepositor.TabIndex = 47
        Me.cmbGridDepositor.Visible = False
        '
        'cmbGridAccounts
        '
        Me.cmbGridAccounts.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbGridAccounts.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbGridAccounts.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbGridAccounts.Location = New System.Drawing.Point(289, 74)
        Me.cmbGridAccounts.Name = "cmbGridAccounts"
        Me.cmbGridAccounts.Size = New System.Drawing.Size(122, 20)
        Me.cmbGridAccounts.TabIndex = 46
        Me.cmbGridAccounts.Visible = False
        '
        'gridUnDepositedPayments
        '
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridUnDepositedPayments.DisplayLayout.Appearance = Appearance9
        Me.gridUnDepositedPayments.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridUnDepositedPayments.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.gridUnDepositedPayments.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridUnDepositedPayments.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.gridUnDepositedPayments.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridUnDepositedPayments.DisplayLayout.GroupByBox.Hidden = True
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance15.BackColor2 = System.Drawing.SystemColors.Control
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridUnDepositedPayments.DisplayLayout.GroupByBox.PromptAppearance = Appearance15
        Me.gridUnDepositedPayments.DisplayLayout.MaxColScrollRegions = 1
        Me.gridUnDepositedPayments.DisplayLayout.MaxRowScrollRegions = 1
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gridUnDepositedPayments.DisplayLayout.Override.ActiveCellAppearance = Appearance35
        Appearance37.BackColor = System.Drawing.SystemColors.Highlight
        Appearance37.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridUnDepositedPayments.DisplayLayout.Override.ActiveRowAppearance = Appearance37
        Me.gridUnDepositedPayments.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridUnDepositedPayments.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance34.BackColor = System.Drawing.SystemColors.Window
        Me.gridUnDepositedPayments.DisplayLayout.Override.CardAreaAppearance = Appearance34
        Appearance36.BorderColor = System.Drawing.Color.Silver
        Appearance36.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridUnDepositedPayments.DisplayLayout.Override.CellAppearance = Appearance36
        Me.gridUnDepositedPayments.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridUnDepositedPayments.DisplayLayout.Override.CellPadding = 0
        Appearance38.BackColor = System.Drawing.SystemColors.Control
        Appearance38.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance38.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance38.BorderColor = System.Drawing.SystemColors.Window
        Me.gridUnDepositedPayments.DisplayLayout.Override.GroupByRowAppearance = Appearance38
        Appearance5.TextHAlignAsString = "Left"
        Me.gridUnDepositedPayments.DisplayLayout.Override.HeaderAppearance = Appearance5
        Me.gridUnDepositedPayments.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridUnDepositedPayments.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Me.gridUnDepositedPayments.DisplayLayout.Override.RowAppearance = Appearance3
        Me.gridUnDepositedPayments.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridUnDepositedPayments.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.gridUnDepositedPayments.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridUnDepositedPayments.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridUnDepositedPayments.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gridUnDepositedPayments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridUnDepositedPayments.Location = New System.Drawing.Point(0, 0)
        Me.gridUnDepositedPayments.Name = "gridUnDepositedPayments"
        Me.gridUnDepositedPayments.Size = New System.Drawing.Size(765, 237)
        Me.gridUnDepositedPayments.TabIndex = 0
        Me.gridUnDepositedPayments.Text = "UltraGrid1"
        Me.gridUnDepositedPayments.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'lblDepositTotal
        '
        Me.lblDepositTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepositTotal.AutoSize = True
        Me.lblDepositTotal.BackColor = System.Drawing.Color.Transparent
        Me.lblDepositTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepositTotal.Location = New System.Drawing.Point(670, 433)
        Me.lblDepositTotal.Name = "lblDepositTotal"
        Me.lblDepositTotal.Size = New System.Drawing.Size(28, 13)
        Me.lblDepositTotal.TabIndex = 8
        Me.lblDepositTotal.Text = "0.00"
        Me.lblDepositTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDeposit
        '
        Me.lblDeposit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDeposit.AutoSize = True
        Me.lblDeposit.BackColor = System.Drawing.Color.Transparent
        Me.lblDeposit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeposit.Location = New System.Drawing.Point(596, 433)
        Me.lblDeposit.Name = "lblDeposit"
        Me.lblDeposit.Size = New System.Drawing.Size(73, 13)
        Me.lblDeposit.TabIndex = 9
        Me.lblDeposit.Text = "Deposit Total:"
        Me.lblDeposit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'utcpPreviousDeposits
        '
        Me.utcpPreviousDeposits.Controls.Add(Me.gridPreviousDeposits)
        Me.utcpPreviousDeposits.Location = New System.Drawing.Point(-10000, -10000)
        Me.utcpPreviousDeposits.Name = "utcpPreviousDeposits"
        Me.utcpPreviousDeposits.Size = New System.Drawing.Size(765, 437)
        '
        'gridPreviousDeposits
        '
        Me.gridPreviousDeposits.DisplayLayout.MaxBandDepth = 2
        Me.gridPreviousDeposits.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridPreviousDeposits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridPreviousDeposits.Location = New System.Drawing.Point(0, 0)
        Me.gridPreviousDeposits.Name = "gridPreviousDeposits"
        Me.gridPreviousDeposits.Size = New System.Drawing.Size(765, 437)
        Me.gridPreviousDeposits.TabIndex = 43
        '
        'llblHowDoI
        '
        Me.llblHowDoI.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llblHowDoI.Image = My.Resources.Resources.HowDoI17x17
        Me.llblHowDoI.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llblHowDoI.Location = New System.Drawing.Point(684, 4)
        Me.llblHowDoI.Name = "llblHowDoI"
        Me.llblHowDoI.Size = New System.Drawing.Size(81, 16)
        Me.llblHowDoI.TabIndex = 19
        Me.llblHowDoI.TabStop = True
        Me.llblHowDoI.Text = "How Do I?"
        Me.llblHowDoI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.llblHowDoI.Visible = False
        '
        'frmDeposits_Fill_Panel
        '
        Me.frmDeposits_Fill_Panel.Controls.Add(Me.llblHowDoI)
        Me.frmDeposits_Fill_Panel.Controls.Add(Me.utcDeposits)
        Me.frmDeposits_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmDeposits_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmDeposits_Fill_Panel.Location = New System.Drawing.Point(0, 55)
        Me.frmDeposits_Fill_Panel.Name = "frmDeposits_Fill_Panel"
        Me.frmDeposits_Fill_Panel.Size = New System.Drawing.Size(769, 488)
        Me.frmDeposits_Fill_Panel.TabIndex = 0
        '
        'utcDeposits
        '
        Me.utcDeposits.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.utcDeposits.Controls.Add(Me.utcpDepositGeneral)
        Me.utcDeposits.Controls.Add(Me.utpcMakeDeposit)
        Me.utcDeposits.Controls.Add(Me.utcpPreviousDeposits)
        Me.utcDeposits.Location = New System.Drawing.Point(0, 3)
        Me.utcDeposits.Name = "utcDeposits"
        Me.utcDeposits.SharedControlsPage = Me.utcpDepositGeneral
        Me.utcDeposits.Size = New System.Drawing.Size(769, 485)
        Me.utcDeposits.TabIndex = 18
        UltraTab1.Key = "kDeposits"
        UltraTab1.TabPage = Me.utpcMakeDeposit
        UltraTab1.Text = "Make Deposit"
        UltraTab2.Key = "kPreviousDeposits"
        UltraTab2.TabPage = Me.utcpPreviousDeposits
        UltraTab2.Text = "Previous Deposits"
        Me.utcDeposits.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'utcpDepositGeneral
        '
        Me.utcpDepositGeneral.Location = New System.Drawing.Point(-10000, -10000)
        Me.utcpDepositGeneral.Name = "utcpDepositGeneral"
        Me.utcpDepositGeneral.Size = New System.Drawing.Size(765, 459)
        '
        '_frmDeposits_Toolbars_Dock_Area_Left
        '
        Me._frmDeposits_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDeposits_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDeposits_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmDeposits_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDeposits_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 55)
        Me._frmDeposits_Toolbars_Dock_Area_Left.Name = "_frmDeposits_Toolbars_Dock_Area_Left"
        Me._frmDeposits_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 488)
        Me._frmDeposits_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        'TB
        '
        Me.TB.DesignerFlags = 1
        Me.TB.DockWithinContainer = Me
        Me.TB.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.TB.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.TB.MdiMergeable = False
        Me.TB.ShowFullMenusDelay = 500
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingSize = New System.Drawing.Size(948, 32)
        ButtonTool11.InstanceProps.IsFirstInGroup = True
        ButtonTool22.InstanceProps.IsFirstInGroup = True
        PopupMenuTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool8.InstanceProps.IsFirstInGroup = True
        ButtonTool3.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool11, ButtonTool22, ButtonTool20, PopupMenuTool1, ButtonTool8, ButtonTool15, ButtonTool3, ButtonTool2, ButtonTool5})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.[After]
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Appearance58.Image = componentResourceManager.GetObject("Appearance58.Image")
        ButtonTool1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance58
        ButtonTool1.SharedPropsInternal.Caption = "&Help"
        ButtonTool1.SharedPropsInternal.Category = "Buttons"
        ButtonTool1.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F1
        Appearance63.Image = componentResourceManager.GetObject("Appearance63.Image")
        ButtonTool18.SharedPropsInternal.AppearancesSmall.Appearance = Appearance63
        ButtonTool18.SharedPropsInternal.Caption = "&Close"
        ButtonTool18.SharedPropsInternal.Category = "Buttons"
        Appearance59.Image = My.Resources.Resources.Save
        ButtonTool12.SharedPropsInternal.AppearancesSmall.Appearance = Appearance59
        ButtonTool12.SharedPropsInternal.Caption = "Save"
        Appearance64.Image = My.Resources.Resources.PrintReport
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance64
        ButtonTool7.SharedPropsInternal.Caption = "Print"
        Appearance46.Image = My.Resources.Resources.edit
        ButtonTool19.SharedPropsInternal.AppearancesLarge.Appearance = Appearance46
        Appearance50.Image = My.Resources.Resources.edit
        ButtonTool19.SharedPropsInternal.AppearancesSmall.Appearance = Appearance50
        ButtonTool19.SharedPropsInternal.Caption = "Edit"
        Appearance52.Image = My.Resources.Resources.AddNew
        ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance52
        ButtonTool13.SharedPropsInternal.Caption = "New"
        Appearance49.Image = My.Resources.Resources.Delete
        ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance49
        ButtonTool14.SharedPropsInternal.Caption = "Delete"
        Appearance47.Image = My.Resources.Resources.Journalentries
        ButtonTool17.SharedPropsInternal.AppearancesSmall.Appearance = Appearance47
        ButtonTool17.SharedPropsInternal.Caption = "Journal"
        Appearance51.Image = My.Resources.Resources.Select1
        PopupMenuTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance51
        PopupMenuTool2.SharedPropsInternal.Caption = "Select"
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool4, ButtonTool6})
        Appearance45.Image = My.Resources.Resources.SelectAll
        ButtonTool10.SharedPropsInternal.AppearancesSmall.Appearance = Appearance45
        ButtonTool10.SharedPropsInternal.Caption = "Select All"
        ButtonTool10.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Appearance40.Image = My.Resources.Resources.UnSelectAll
        ButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance40
        ButtonTool9.SharedPropsInternal.Caption = "Un Select All"
        PopupMenuTool3.SharedPropsInternal.Caption = "PopupMenuTool1"
        Appearance39.Image = My.Resources.Resources.Refresh
        ButtonTool16.SharedPropsInternal.AppearancesSmall.Appearance = Appearance39
        ButtonTool16.SharedPropsInternal.Caption = "Refresh"
        PopupMenuTool4.SharedPropsInternal.Caption = "RightClickMenu"
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool26, ButtonTool32, ButtonTool31, ButtonTool28, ButtonTool27, PopupMenuTool5, ButtonTool25, ButtonTool30, ButtonTool29})
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool18, ButtonTool12, ButtonTool7, ButtonTool19, ButtonTool13, ButtonTool14, ButtonTool17, PopupMenuTool2, ButtonTool10, ButtonTool9, PopupMenuTool3, ButtonTool16, PopupMenuTool4})
        '
        '_frmDeposits_Toolbars_Dock_Area_Right
        '
        Me._frmDeposits_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDeposits_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDeposits_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmDeposits_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDeposits_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(769, 55)
        Me._frmDeposits_Toolbars_Dock_Area_Right.Name = "_frmDeposits_Toolbars_Dock_Area_Right"
        Me._frmDeposits_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 488)
        Me._frmDeposits_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        '_frmDeposits_Toolbars_Dock_Area_Top
        '
        Me._frmDeposits_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDeposits_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDeposits_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmDeposits_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDeposits_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmDeposits_Toolbars_Dock_Area_Top.Name = "_frmDeposits_Toolbars_Dock_Area_Top"
        Me._frmDeposits_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(769, 55)
        Me._frmDeposits_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmDeposits_Toolbars_Dock_Area_Bottom
        '
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 543)
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.Name = "_frmDeposits_Toolbars_Dock_Area_Bottom"
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(769, 0)
        Me._frmDeposits_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
        '
        'cmnuHowDoI
        '
        Me.cmnuHowDoI.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHowDoI2})
        '
        'mnuHowDoI2
        '
        Me.mnuHowDoI2.Index = 0
        Me.mnuHowDoI2.Text = "Make Deposit"
        '
        'frmAPDeposits
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(769, 543)
        Me.TB.SetContextMenuUltra(Me, "RightClickMenu")
        Me.Controls.Add(Me.frmDeposits_Fill_Panel)
        Me.Controls.Add(Me._frmDeposits_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmDeposits_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmDeposits_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmDeposits_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(777, 577)
        Me.Name = "frmAPDeposits"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Make Deposits"
        Me.utpcMakeDeposit.ResumeLayout(False)
        Me.utpcMakeDeposit.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cmbBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDepositDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUnDepositedGrid.ResumeLayout(False)
        Me.pnlUnDepositedGrid.PerformLayout()
        CType(Me.cmbGridPayMethod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbGridDepositor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbGridAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridUnDepositedPayments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.utcpPreviousDeposits.ResumeLayout(False)
        CType(Me.gridPreviousDeposits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmDeposits_Fill_Panel.ResumeLayout(False)
        CType(Me.utcDeposits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.utcDeposits.ResumeLayout(False)
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
