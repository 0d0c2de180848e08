Partial Public Class frmGenDialog
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("kTB")
		Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSpell")
		Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCut")
		Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCopy")
		Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPaste")
		Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUndo")
		Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRedo")
		Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBold", "")
		Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kItalics", "")
		Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kUnderline", "")
		Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kStrikeout", "")
		Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLeft")
		Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCenter")
		Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRight")
		Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBullet")
		Dim FontListTool1 As Infragistics.Win.UltraWinToolbars.FontListTool = New Infragistics.Win.UltraWinToolbars.FontListTool("kFontList")
		Dim ComboBoxTool1 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("kFontSize")
		Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDateTime")
		Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNewAC")
		Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBold", "")
		Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kItalics", "")
		Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kUnderline", "")
		Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kStrikeout", "")
		Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim FontListTool2 As Infragistics.Win.UltraWinToolbars.FontListTool = New Infragistics.Win.UltraWinToolbars.FontListTool("kFontList")
		Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ComboBoxTool2 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("kFontSize")
		Dim ValueList1 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
		Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
		Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSpell")
		Dim Appearance103 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCut")
		Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCopy")
		Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPaste")
		Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUndo")
		Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRedo")
		Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLeft")
		Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCenter")
		Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRight")
		Dim Appearance111 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBullet")
		Dim Appearance112 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDateTime")
		Dim Appearance113 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNewAC")
		Dim Appearance114 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
		Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
		Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
		Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
		Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
		Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
		Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("TBMerge")
		Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
		Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
		Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
		Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
		Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kTools")
		Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
		Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
		Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
		Dim Appearance115 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
		Dim Appearance116 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
		Dim Appearance117 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim StateButtonTool9 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutoFit", "")
		Dim Appearance118 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
		Dim Appearance119 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
		Dim Appearance120 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
		Dim Appearance121 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
		Dim Appearance122 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kTools")
		Dim Appearance123 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDeleteItem")
		Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
		Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDeleteItem")
		Dim Appearance124 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
		Me.TabManInvPay_Dialog = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
		Me.ExpandableGroupBoxMemo = New Infragistics.Win.Misc.UltraExpandableGroupBox
		Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
		Me.txtCliNotes = New System.Windows.Forms.RichTextBox
		Me.txtMemoFake = New System.Windows.Forms.TextBox
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.cmbRef = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.cmbMemo = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.cmbMethod = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.txtPayAmt = New System.Windows.Forms.TextBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.datePay = New System.Windows.Forms.DateTimePicker
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
		Me.lblListname = New System.Windows.Forms.Label
		Me.utxtListName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
		Me.cmbddList = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.gridCustomListDetail = New Infragistics.Win.UltraWinGrid.UltraGrid
		Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
		Me.pnlDCAAPassword = New System.Windows.Forms.Panel
		Me.txtCurrentPwd = New System.Windows.Forms.TextBox
		Me.txtNewPwd = New System.Windows.Forms.TextBox
		Me.txtNewPwdVerify = New System.Windows.Forms.TextBox
		Me.lblDCAAPassword = New System.Windows.Forms.Label
		Me.lblNewPwdVerify = New System.Windows.Forms.Label
		Me.lblNewPwd = New System.Windows.Forms.Label
		Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
		Me.grpOptions = New System.Windows.Forms.GroupBox
		Me.chkNotification = New System.Windows.Forms.CheckBox
		Me.chkPredecessor = New System.Windows.Forms.CheckBox
		Me.chkMemo = New System.Windows.Forms.CheckBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtAllocatePSIncStartDate = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.txtAllocatePSIncEndDate = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.lblPSEmployeeID = New System.Windows.Forms.Label
		Me.cmbAllocatePSEmployeeID = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.lblProjectID = New System.Windows.Forms.Label
		Me.cmbAllocateItemID = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.cmbAllocatePSProjectID = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.lblAllocateItemID = New System.Windows.Forms.Label
		Me.tbCOA = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
		Me.Label14 = New System.Windows.Forms.Label
		Me.cmbMergeAccountID = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.Label8 = New System.Windows.Forms.Label
		Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
		Me.pnlToDoTEMemo = New System.Windows.Forms.Panel
		Me.txtToDoTEMemo = New System.Windows.Forms.RichTextBox
		Me.txtToDoTEFakeMemo = New System.Windows.Forms.TextBox
		Me.dtpToDoTEDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
		Me.cmbToDoTEEmployeeID = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.cmbToDoTEActivityID = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.cmbToDoTEProjectID = New Infragistics.Win.UltraWinGrid.UltraCombo
		Me.txtToDoTEDescription = New System.Windows.Forms.TextBox
		Me.txtToDoTEHours = New System.Windows.Forms.TextBox
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label15 = New System.Windows.Forms.Label
		Me.lblToDoTEEmployeeID = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.lblToDoTEActivityID = New System.Windows.Forms.Label
		Me.lblToDoTEProjectID = New System.Windows.Forms.Label
		Me.pnlGenDlg = New System.Windows.Forms.Panel
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me.TBSpell = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me.tbGenDlg = New Infragistics.Win.UltraWinTabControl.UltraTabControl
		Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
		Me._frmProjDialog_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
		Me._frmProjDialog_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me._frmProjDialog_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
		Me.TabManInvPay_Dialog.SuspendLayout()
		CType(Me.ExpandableGroupBoxMemo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ExpandableGroupBoxMemo.SuspendLayout()
		Me.UltraExpandableGroupBoxPanel1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		CType(Me.cmbRef, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbMemo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbMethod, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.UltraTabPageControl1.SuspendLayout()
		CType(Me.utxtListName, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbddList, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridCustomListDetail, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.UltraTabPageControl2.SuspendLayout()
		Me.pnlDCAAPassword.SuspendLayout()
		Me.UltraTabPageControl3.SuspendLayout()
		Me.grpOptions.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		CType(Me.cmbAllocatePSEmployeeID, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbAllocateItemID, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbAllocatePSProjectID, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tbCOA.SuspendLayout()
		CType(Me.cmbMergeAccountID, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.UltraTabPageControl4.SuspendLayout()
		Me.pnlToDoTEMemo.SuspendLayout()
		CType(Me.dtpToDoTEDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbToDoTEEmployeeID, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbToDoTEActivityID, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbToDoTEProjectID, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlGenDlg.SuspendLayout()
		CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tbGenDlg, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tbGenDlg.SuspendLayout()
		CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'TabManInvPay_Dialog
		'
		Me.TabManInvPay_Dialog.Controls.Add(Me.ExpandableGroupBoxMemo)
		Me.TabManInvPay_Dialog.Controls.Add(Me.Panel1)
		Me.TabManInvPay_Dialog.Location = New System.Drawing.Point(0, 0)
		Me.TabManInvPay_Dialog.Margin = New System.Windows.Forms.Padding(4)
		Me.TabManInvPay_Dialog.Name = "TabManInvPay_Dialog"
		Me.TabManInvPay_Dialog.Size = New System.Drawing.Size(359, 345)
		'
		'ExpandableGroupBoxMemo
		'
		Appearance1.BackColor = System.Drawing.Color.Transparent
		Appearance1.BackColor2 = System.Drawing.Color.Transparent
		Me.ExpandableGroupBoxMemo.Appearance = Appearance1
		Me.ExpandableGroupBoxMemo.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
		Me.ExpandableGroupBoxMemo.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.ExpandableGroupBoxMemo.Expanded = False
		Me.ExpandableGroupBoxMemo.ExpandedSize = New System.Drawing.Size(359, 148)
		Me.ExpandableGroupBoxMemo.Location = New System.Drawing.Point(0, 324)
		Me.ExpandableGroupBoxMemo.Name = "ExpandableGroupBoxMemo"
		Me.ExpandableGroupBoxMemo.Size = New System.Drawing.Size(359, 21)
		Me.ExpandableGroupBoxMemo.TabIndex = 721
		Me.ExpandableGroupBoxMemo.Text = "Client Notes"
		Me.ExpandableGroupBoxMemo.UseAppStyling = False
		'
		'UltraExpandableGroupBoxPanel1
		'
		Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.txtCliNotes)
		Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.txtMemoFake)
		Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(-10000, -10000)
		Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
		Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(353, 126)
		Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
		Me.UltraExpandableGroupBoxPanel1.Visible = False
		'
		'txtCliNotes
		'
		Me.txtCliNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtCliNotes.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtCliNotes.HideSelection = False
		Me.txtCliNotes.Location = New System.Drawing.Point(4, 3)
		Me.txtCliNotes.Name = "txtCliNotes"
		Me.txtCliNotes.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
		Me.txtCliNotes.Size = New System.Drawing.Size(346, 115)
		Me.txtCliNotes.TabIndex = 6
		Me.txtCliNotes.Text = ""
		'
		'txtMemoFake
		'
		Me.txtMemoFake.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtMemoFake.Location = New System.Drawing.Point(3, 1)
		Me.txtMemoFake.Multiline = True
		Me.txtMemoFake.Name = "txtMemoFake"
		Me.txtMemoFake.Size = New System.Drawing.Size(350, 122)
		Me.txtMemoFake.TabIndex = 26
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.Transparent
		Me.Panel1.Controls.Add(Me.cmbRef)
		Me.Panel1.Controls.Add(Me.cmbMemo)
		Me.Panel1.Controls.Add(Me.cmbMethod)
		Me.Panel1.Controls.Add(Me.txtPayAmt)
		Me.Panel1.Controls.Add(Me.Label10)
		Me.Panel1.Controls.Add(Me.datePay)
		Me.Panel1.Controls.Add(Me.Label7)
		Me.Panel1.Controls.Add(Me.Label6)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Controls.Add(Me.Label9)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(359, 105)
		Me.Panel1.TabIndex = 722
		'
		'cmbRef
		'
		Appearance2.BackColor = System.Drawing.SystemColors.Window
		Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.cmbRef.DisplayLayout.Appearance = Appearance2
		Me.cmbRef.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbRef.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance3.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbRef.DisplayLayout.GroupByBox.Appearance = Appearance3
		Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbRef.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
		Me.cmbRef.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance5.BackColor2 = System.Drawing.SystemColors.Control
		Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbRef.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
		Me.cmbRef.DisplayLayout.MaxColScrollRegions = 1
		Me.cmbRef.DisplayLayout.MaxRowScrollRegions = 1
		Appearance6.BackColor = System.Drawing.SystemColors.Window
		Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbRef.DisplayLayout.Override.ActiveCellAppearance = Appearance6
		Appearance7.BackColor = System.Drawing.SystemColors.Highlight
		Appearance7.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.cmbRef.DisplayLayout.Override.ActiveRowAppearance = Appearance7
		Me.cmbRef.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.cmbRef.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance8.BackColor = System.Drawing.SystemColors.Window
		Me.cmbRef.DisplayLayout.Override.CardAreaAppearance = Appearance8
		Appearance9.BorderColor = System.Drawing.Color.Silver
		Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.cmbRef.DisplayLayout.Override.CellAppearance = Appearance9
		Me.cmbRef.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.cmbRef.DisplayLayout.Override.CellPadding = 0
		Appearance10.BackColor = System.Drawing.SystemColors.Control
		Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance10.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbRef.DisplayLayout.Override.GroupByRowAppearance = Appearance10
		Appearance11.TextHAlignAsString = "Left"
		Me.cmbRef.DisplayLayout.Override.HeaderAppearance = Appearance11
		Me.cmbRef.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.cmbRef.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance12.BackColor = System.Drawing.SystemColors.Window
		Appearance12.BorderColor = System.Drawing.Color.Silver
		Me.cmbRef.DisplayLayout.Override.RowAppearance = Appearance12
		Me.cmbRef.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
		Me.cmbRef.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
		Me.cmbRef.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.cmbRef.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.cmbRef.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.cmbRef.Location = New System.Drawing.Point(404, 81)
		Me.cmbRef.Name = "cmbRef"
		Me.cmbRef.Size = New System.Drawing.Size(107, 22)
		Me.cmbRef.TabIndex = 722
		'
		'cmbMemo
		'
		Appearance14.BackColor = System.Drawing.SystemColors.Window
		Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.cmbMemo.DisplayLayout.Appearance = Appearance14
		Me.cmbMemo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbMemo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance15.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbMemo.DisplayLayout.GroupByBox.Appearance = Appearance15
		Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbMemo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance16
		Me.cmbMemo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance17.BackColor2 = System.Drawing.SystemColors.Control
		Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbMemo.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
		Me.cmbMemo.DisplayLayout.MaxColScrollRegions = 1
		Me.cmbMemo.DisplayLayout.MaxRowScrollRegions = 1
		Appearance18.BackColor = System.Drawing.SystemColors.Window
		Appearance18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbMemo.DisplayLayout.Override.ActiveCellAppearance = Appearance18
		Appearance19.BackColor = System.Drawing.SystemColors.Highlight
		Appearance19.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.cmbMemo.DisplayLayout.Override.ActiveRowAppearance = Appearance19
		Me.cmbMemo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.cmbMemo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance20.BackColor = System.Drawing.SystemColors.Window
		Me.cmbMemo.DisplayLayout.Override.CardAreaAppearance = Appearance20
		Appearance21.BorderColor = System.Drawing.Color.Silver
		Appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.cmbMemo.DisplayLayout.Override.CellAppearance = Appearance21
		Me.cmbMemo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.cmbMemo.DisplayLayout.Override.CellPadding = 0
		Appearance22.BackColor = System.Drawing.SystemColors.Control
		Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance22.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbMemo.DisplayLayout.Override.GroupByRowAppearance = Appearance22
		Appearance23.TextHAlignAsString = "Left"
		Me.cmbMemo.DisplayLayout.Override.HeaderAppearance = Appearance23
		Me.cmbMemo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.cmbMemo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance24.BackColor = System.Drawing.SystemColors.Window
		Appearance24.BorderColor = System.Drawing.Color.Silver
		Me.cmbMemo.DisplayLayout.Override.RowAppearance = Appearance24
		Me.cmbMemo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance25.BackColor = System.Drawing.SystemColors.ControlLight
		Me.cmbMemo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance25
		Me.cmbMemo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.cmbMemo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.cmbMemo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.cmbMemo.Location = New System.Drawing.Point(94, 81)
		Me.cmbMemo.Name = "cmbMemo"
		Me.cmbMemo.Size = New System.Drawing.Size(222, 22)
		Me.cmbMemo.TabIndex = 721
		'
		'cmbMethod
		'
		Me.cmbMethod.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
		Me.cmbMethod.Location = New System.Drawing.Point(94, 50)
		Me.cmbMethod.MaxDropDownItems = 10
		Me.cmbMethod.Name = "cmbMethod"
		Me.cmbMethod.Size = New System.Drawing.Size(222, 20)
		Me.cmbMethod.TabIndex = 3
		Me.cmbMethod.Text = "Check"
		'
		'txtPayAmt
		'
		Me.txtPayAmt.Location = New System.Drawing.Point(94, 20)
		Me.txtPayAmt.Name = "txtPayAmt"
		Me.txtPayAmt.Size = New System.Drawing.Size(222, 20)
		Me.txtPayAmt.TabIndex = 1
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Location = New System.Drawing.Point(29, 86)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(60, 14)
		Me.Label10.TabIndex = 712
		Me.Label10.Text = "Memo:"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'datePay
		'
		Me.datePay.CustomFormat = "MM/dd/yyyy"
		Me.datePay.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.datePay.Location = New System.Drawing.Point(403, 50)
		Me.datePay.Name = "datePay"
		Me.datePay.Size = New System.Drawing.Size(108, 20)
		Me.datePay.TabIndex = 2
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Location = New System.Drawing.Point(5, 54)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(84, 14)
		Me.Label7.TabIndex = 711
		Me.Label7.Text = "Pay Method:"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Location = New System.Drawing.Point(354, 54)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(44, 14)
		Me.Label6.TabIndex = 720
		Me.Label6.Text = "Date:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(5, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(84, 14)
		Me.Label1.TabIndex = 711
		Me.Label1.Text = "Paid:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Location = New System.Drawing.Point(322, 86)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(76, 14)
		Me.Label9.TabIndex = 710
		Me.Label9.Text = "Reference:"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'UltraTabPageControl1
		'
		Me.UltraTabPageControl1.Controls.Add(Me.lblListname)
		Me.UltraTabPageControl1.Controls.Add(Me.utxtListName)
		Me.UltraTabPageControl1.Controls.Add(Me.cmbddList)
		Me.UltraTabPageControl1.Controls.Add(Me.gridCustomListDetail)
		Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
		Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
		Me.UltraTabPageControl1.Size = New System.Drawing.Size(359, 345)
		'
		'lblListname
		'
		Me.lblListname.AutoSize = True
		Me.lblListname.Location = New System.Drawing.Point(33, 22)
		Me.lblListname.Name = "lblListname"
		Me.lblListname.Size = New System.Drawing.Size(57, 13)
		Me.lblListname.TabIndex = 12
		Me.lblListname.Text = "List Name:"
		'
		'utxtListName
		'
		Me.utxtListName.Location = New System.Drawing.Point(96, 18)
		Me.utxtListName.Name = "utxtListName"
		Me.utxtListName.Size = New System.Drawing.Size(176, 21)
		Me.utxtListName.TabIndex = 11
		Me.utxtListName.Visible = False
		'
		'cmbddList
		'
		Appearance26.BackColor = System.Drawing.SystemColors.Window
		Appearance26.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.cmbddList.DisplayLayout.Appearance = Appearance26
		Me.cmbddList.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbddList.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance27.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance27.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance27.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbddList.DisplayLayout.GroupByBox.Appearance = Appearance27
		Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbddList.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance28
		Me.cmbddList.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance29.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance29.BackColor2 = System.Drawing.SystemColors.Control
		Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance29.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbddList.DisplayLayout.GroupByBox.PromptAppearance = Appearance29
		Me.cmbddList.DisplayLayout.MaxColScrollRegions = 1
		Me.cmbddList.DisplayLayout.MaxRowScrollRegions = 1
		Appearance30.BackColor = System.Drawing.SystemColors.Window
		Appearance30.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbddList.DisplayLayout.Override.ActiveCellAppearance = Appearance30
		Appearance31.BackColor = System.Drawing.SystemColors.Highlight
		Appearance31.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.cmbddList.DisplayLayout.Override.ActiveRowAppearance = Appearance31
		Me.cmbddList.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.cmbddList.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance32.BackColor = System.Drawing.SystemColors.Window
		Me.cmbddList.DisplayLayout.Override.CardAreaAppearance = Appearance32
		Appearance33.BorderColor = System.Drawing.Color.Silver
		Appearance33.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.cmbddList.DisplayLayout.Override.CellAppearance = Appearance33
		Me.cmbddList.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.cmbddList.DisplayLayout.Override.CellPadding = 0
		Appearance34.BackColor = System.Drawing.SystemColors.Control
		Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance34.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance34.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbddList.DisplayLayout.Override.GroupByRowAppearance = Appearance34
		Appearance35.TextHAlignAsString = "Left"
		Me.cmbddList.DisplayLayout.Override.HeaderAppearance = Appearance35
		Me.cmbddList.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.cmbddList.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance36.BackColor = System.Drawing.SystemColors.Window
		Appearance36.BorderColor = System.Drawing.Color.Silver
		Me.cmbddList.DisplayLayout.Override.RowAppearance = Appearance36
		Me.cmbddList.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance37.BackColor = System.Drawing.SystemColors.ControlLight
		Me.cmbddList.DisplayLayout.Override.TemplateAddRowAppearance = Appearance37
		Me.cmbddList.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.cmbddList.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.cmbddList.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.cmbddList.LimitToList = True
		Me.cmbddList.Location = New System.Drawing.Point(96, 18)
		Me.cmbddList.Name = "cmbddList"
		Me.cmbddList.Size = New System.Drawing.Size(176, 22)
		Me.cmbddList.TabIndex = 10
		'
		'gridCustomListDetail
		'
		Me.gridCustomListDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Appearance38.BackColor = System.Drawing.SystemColors.ControlLight
		Appearance38.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.gridCustomListDetail.DisplayLayout.Appearance = Appearance38
		Me.gridCustomListDetail.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.gridCustomListDetail.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance39.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance39.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance39.BorderColor = System.Drawing.SystemColors.Window
		Me.gridCustomListDetail.DisplayLayout.GroupByBox.Appearance = Appearance39
		Appearance40.ForeColor = System.Drawing.SystemColors.GrayText
		Me.gridCustomListDetail.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance40
		Me.gridCustomListDetail.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance41.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance41.BackColor2 = System.Drawing.SystemColors.Control
		Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance41.ForeColor = System.Drawing.SystemColors.GrayText
		Me.gridCustomListDetail.DisplayLayout.GroupByBox.PromptAppearance = Appearance41
		Me.gridCustomListDetail.DisplayLayout.MaxColScrollRegions = 1
		Me.gridCustomListDetail.DisplayLayout.MaxRowScrollRegions = 1
		Appearance42.BackColor = System.Drawing.SystemColors.Window
		Appearance42.ForeColor = System.Drawing.SystemColors.ControlText
		Me.gridCustomListDetail.DisplayLayout.Override.ActiveCellAppearance = Appearance42
		Me.gridCustomListDetail.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.gridCustomListDetail.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance43.BackColor = System.Drawing.SystemColors.Window
		Me.gridCustomListDetail.DisplayLayout.Override.CardAreaAppearance = Appearance43
		Appearance44.BorderColor = System.Drawing.Color.Silver
		Appearance44.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.gridCustomListDetail.DisplayLayout.Override.CellAppearance = Appearance44
		Me.gridCustomListDetail.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.gridCustomListDetail.DisplayLayout.Override.CellPadding = 0
		Appearance45.BackColor = System.Drawing.SystemColors.Control
		Appearance45.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance45.BorderColor = System.Drawing.SystemColors.Window
		Me.gridCustomListDetail.DisplayLayout.Override.GroupByRowAppearance = Appearance45
		Appearance46.TextHAlignAsString = "Left"
		Me.gridCustomListDetail.DisplayLayout.Override.HeaderAppearance = Appearance46
		Me.gridCustomListDetail.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.gridCustomListDetail.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance47.BackColor = System.Drawing.SystemColors.Window
		Appearance47.BorderColor = System.Drawing.Color.Silver
		Me.gridCustomListDetail.DisplayLayout.Override.RowAppearance = Appearance47
		Me.gridCustomListDetail.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance48.BackColor = System.Drawing.SystemColors.ControlLight
		Me.gridCustomListDetail.DisplayLayout.Override.TemplateAddRowAppearance = Appearance48
		Me.gridCustomListDetail.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.gridCustomListDetail.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.gridCustomListDetail.Location = New System.Drawing.Point(0, 62)
		Me.gridCustomListDetail.Name = "gridCustomListDetail"
		Me.gridCustomListDetail.Size = New System.Drawing.Size(359, 283)
		Me.gridCustomListDetail.TabIndex = 9
		Me.gridCustomListDetail.Text = "UltraGrid1"
		'
		'UltraTabPageControl2
		'
		Me.UltraTabPageControl2.Controls.Add(Me.pnlDCAAPassword)
		Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
		Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
		Me.UltraTabPageControl2.Size = New System.Drawing.Size(359, 345)
		'
		'pnlDCAAPassword
		'
		Me.pnlDCAAPassword.Controls.Add(Me.txtCurrentPwd)
		Me.pnlDCAAPassword.Controls.Add(Me.txtNewPwd)
		Me.pnlDCAAPassword.Controls.Add(Me.txtNewPwdVerify)
		Me.pnlDCAAPassword.Controls.Add(Me.lblDCAAPassword)
		Me.pnlDCAAPassword.Controls.Add(Me.lblNewPwdVerify)
		Me.pnlDCAAPassword.Controls.Add(Me.lblNewPwd)
		Me.pnlDCAAPassword.Location = New System.Drawing.Point(0, 0)
		Me.pnlDCAAPassword.Name = "pnlDCAAPassword"
		Me.pnlDCAAPassword.Size = New System.Drawing.Size(363, 192)
		Me.pnlDCAAPassword.TabIndex = 13
		'
		'txtCurrentPwd
		'
		Me.txtCurrentPwd.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtCurrentPwd.Location = New System.Drawing.Point(148, 28)
		Me.txtCurrentPwd.Name = "txtCurrentPwd"
		Me.txtCurrentPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtCurrentPwd.Size = New System.Drawing.Size(167, 20)
		Me.txtCurrentPwd.TabIndex = 8
		'
		'txtNewPwd
		'
		Me.txtNewPwd.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtNewPwd.Location = New System.Drawing.Point(148, 67)
		Me.txtNewPwd.Name = "txtNewPwd"
		Me.txtNewPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtNewPwd.Size = New System.Drawing.Size(167, 20)
		Me.txtNewPwd.TabIndex = 12
		'
		'txtNewPwdVerify
		'
		Me.txtNewPwdVerify.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.txtNewPwdVerify.Location = New System.Drawing.Point(148, 108)
		Me.txtNewPwdVerify.Name = "txtNewPwdVerify"
		Me.txtNewPwdVerify.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtNewPwdVerify.Size = New System.Drawing.Size(167, 20)
		Me.txtNewPwdVerify.TabIndex = 12
		'
		'lblDCAAPassword
		'
		Me.lblDCAAPassword.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.lblDCAAPassword.BackColor = System.Drawing.Color.Transparent
		Me.lblDCAAPassword.Location = New System.Drawing.Point(77, 31)
		Me.lblDCAAPassword.Name = "lblDCAAPassword"
		Me.lblDCAAPassword.Size = New System.Drawing.Size(99, 18)
		Me.lblDCAAPassword.TabIndex = 7
		Me.lblDCAAPassword.Text = "Password:"
		'
		'lblNewPwdVerify
		'
		Me.lblNewPwdVerify.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.lblNewPwdVerify.AutoSize = True
		Me.lblNewPwdVerify.BackColor = System.Drawing.Color.Transparent
		Me.lblNewPwdVerify.Location = New System.Drawing.Point(18, 109)
		Me.lblNewPwdVerify.Name = "lblNewPwdVerify"
		Me.lblNewPwdVerify.Size = New System.Drawing.Size(115, 13)
		Me.lblNewPwdVerify.TabIndex = 11
		Me.lblNewPwdVerify.Text = "New Password (verify):"
		Me.lblNewPwdVerify.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblNewPwd
		'
		Me.lblNewPwd.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.lblNewPwd.AutoSize = True
		Me.lblNewPwd.BackColor = System.Drawing.Color.Transparent
		Me.lblNewPwd.Location = New System.Drawing.Point(52, 70)
		Me.lblNewPwd.Name = "lblNewPwd"
		Me.lblNewPwd.Size = New System.Drawing.Size(81, 13)
		Me.lblNewPwd.TabIndex = 9
		Me.lblNewPwd.Text = "New Password:"
		Me.lblNewPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'UltraTabPageControl3
		'
		Me.UltraTabPageControl3.Controls.Add(Me.grpOptions)
		Me.UltraTabPageControl3.Controls.Add(Me.GroupBox2)
		Me.UltraTabPageControl3.Controls.Add(Me.GroupBox1)
		Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
		Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
		Me.UltraTabPageControl3.Size = New System.Drawing.Size(359, 345)
		'
		'grpOptions
		'
		Me.grpOptions.Controls.Add(Me.chkNotification)
		Me.grpOptions.Controls.Add(Me.chkPredecessor)
		Me.grpOptions.Controls.Add(Me.chkMemo)
		Me.grpOptions.Location = New System.Drawing.Point(6, 241)
		Me.grpOptions.Name = "grpOptions"
		Me.grpOptions.Size = New System.Drawing.Size(348, 97)
		Me.grpOptions.TabIndex = 54
		Me.grpOptions.TabStop = False
		Me.grpOptions.Text = "Also Copy: "
		'
		'chkNotification
		'
		Me.chkNotification.AutoSize = True
		Me.chkNotification.Location = New System.Drawing.Point(101, 64)
		Me.chkNotification.Name = "chkNotification"
		Me.chkNotification.Size = New System.Drawing.Size(84, 17)
		Me.chkNotification.TabIndex = 54
		Me.chkNotification.Text = "Notifications"
		Me.chkNotification.UseVisualStyleBackColor = True
		'
		'chkPredecessor
		'
		Me.chkPredecessor.AutoSize = True
		Me.chkPredecessor.Checked = True
		Me.chkPredecessor.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkPredecessor.Location = New System.Drawing.Point(101, 14)
		Me.chkPredecessor.Name = "chkPredecessor"
		Me.chkPredecessor.Size = New System.Drawing.Size(90, 17)
		Me.chkPredecessor.TabIndex = 52
		Me.chkPredecessor.Text = "Predecessors"
		Me.chkPredecessor.UseVisualStyleBackColor = True
		'
		'chkMemo
		'
		Me.chkMemo.AutoSize = True
		Me.chkMemo.Location = New System.Drawing.Point(101, 39)
		Me.chkMemo.Name = "chkMemo"
		Me.chkMemo.Size = New System.Drawing.Size(87, 17)
		Me.chkMemo.TabIndex = 53
		Me.chkMemo.Text = "Task Memos"
		Me.chkMemo.UseVisualStyleBackColor = True
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.Label2)
		Me.GroupBox2.Controls.Add(Me.txtAllocatePSIncStartDate)
		Me.GroupBox2.Controls.Add(Me.Label5)
		Me.GroupBox2.Controls.Add(Me.txtAllocatePSIncEndDate)
		Me.GroupBox2.Controls.Add(Me.Label4)
		Me.GroupBox2.Controls.Add(Me.Label3)
		Me.GroupBox2.Location = New System.Drawing.Point(5, 139)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(348, 100)
		Me.GroupBox2.TabIndex = 53
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Increment: "
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(16, 27)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(72, 13)
		Me.Label2.TabIndex = 48
		Me.Label2.Text = "Start Date by "
		'
		'txtAllocatePSIncStartDate
		'
		Me.txtAllocatePSIncStartDate.Location = New System.Drawing.Point(100, 21)
		Me.txtAllocatePSIncStartDate.Name = "txtAllocatePSIncStartDate"
		Me.txtAllocatePSIncStartDate.Size = New System.Drawing.Size(40, 20)
		Me.txtAllocatePSIncStartDate.TabIndex = 50
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Location = New System.Drawing.Point(144, 56)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(35, 13)
		Me.Label5.TabIndex = 48
		Me.Label5.Text = "day(s)"
		'
		'txtAllocatePSIncEndDate
		'
		Me.txtAllocatePSIncEndDate.Location = New System.Drawing.Point(100, 53)
		Me.txtAllocatePSIncEndDate.Name = "txtAllocatePSIncEndDate"
		Me.txtAllocatePSIncEndDate.Size = New System.Drawing.Size(40, 20)
		Me.txtAllocatePSIncEndDate.TabIndex = 51
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Location = New System.Drawing.Point(144, 24)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(35, 13)
		Me.Label4.TabIndex = 48
		Me.Label4.Text = "day(s)"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Location = New System.Drawing.Point(16, 56)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(69, 13)
		Me.Label3.TabIndex = 48
		Me.Label3.Text = "End Date by "
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.lblPSEmployeeID)
		Me.GroupBox1.Controls.Add(Me.cmbAllocatePSEmployeeID)
		Me.GroupBox1.Controls.Add(Me.lblProjectID)
		Me.GroupBox1.Controls.Add(Me.cmbAllocateItemID)
		Me.GroupBox1.Controls.Add(Me.cmbAllocatePSProjectID)
		Me.GroupBox1.Controls.Add(Me.lblAllocateItemID)
		Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(348, 132)
		Me.GroupBox1.TabIndex = 52
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Replace:"
		'
		'lblPSEmployeeID
		'
		Me.lblPSEmployeeID.AutoSize = True
		Me.lblPSEmployeeID.BackColor = System.Drawing.Color.Transparent
		Me.lblPSEmployeeID.Location = New System.Drawing.Point(16, 23)
		Me.lblPSEmployeeID.Name = "lblPSEmployeeID"
		Me.lblPSEmployeeID.Size = New System.Drawing.Size(56, 13)
		Me.lblPSEmployeeID.TabIndex = 48
		Me.lblPSEmployeeID.Text = "Employee:"
		'
		'cmbAllocatePSEmployeeID
		'
		Me.cmbAllocatePSEmployeeID.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbAllocatePSEmployeeID.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
		Me.cmbAllocatePSEmployeeID.Location = New System.Drawing.Point(100, 19)
		Me.cmbAllocatePSEmployeeID.Name = "cmbAllocatePSEmployeeID"
		Me.cmbAllocatePSEmployeeID.Size = New System.Drawing.Size(237, 20)
		Me.cmbAllocatePSEmployeeID.TabIndex = 47
		'
		'lblProjectID
		'
		Me.lblProjectID.AutoSize = True
		Me.lblProjectID.BackColor = System.Drawing.Color.Transparent
		Me.lblProjectID.Location = New System.Drawing.Point(16, 55)
		Me.lblProjectID.Name = "lblProjectID"
		Me.lblProjectID.Size = New System.Drawing.Size(43, 13)
		Me.lblProjectID.TabIndex = 48
		Me.lblProjectID.Text = "Project:"
		'
		'cmbAllocateItemID
		'
		Me.cmbAllocateItemID.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbAllocateItemID.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
		Me.cmbAllocateItemID.Location = New System.Drawing.Point(100, 83)
		Me.cmbAllocateItemID.Name = "cmbAllocateItemID"
		Me.cmbAllocateItemID.Size = New System.Drawing.Size(237, 20)
		Me.cmbAllocateItemID.TabIndex = 49
		'
		'cmbAllocatePSProjectID
		'
		Me.cmbAllocatePSProjectID.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbAllocatePSProjectID.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
		Me.cmbAllocatePSProjectID.Location = New System.Drawing.Point(100, 51)
		Me.cmbAllocatePSProjectID.Name = "cmbAllocatePSProjectID"
		Me.cmbAllocatePSProjectID.Size = New System.Drawing.Size(237, 20)
		Me.cmbAllocatePSProjectID.TabIndex = 48
		'
		'lblAllocateItemID
		'
		Me.lblAllocateItemID.AutoSize = True
		Me.lblAllocateItemID.BackColor = System.Drawing.Color.Transparent
		Me.lblAllocateItemID.Location = New System.Drawing.Point(16, 87)
		Me.lblAllocateItemID.Name = "lblAllocateItemID"
		Me.lblAllocateItemID.Size = New System.Drawing.Size(30, 13)
		Me.lblAllocateItemID.TabIndex = 48
		Me.lblAllocateItemID.Text = "Item:"
		'
		'tbCOA
		'
		Me.tbCOA.Controls.Add(Me.Label14)
		Me.tbCOA.Controls.Add(Me.cmbMergeAccountID)
		Me.tbCOA.Controls.Add(Me.Label8)
		Me.tbCOA.Location = New System.Drawing.Point(-10000, -10000)
		Me.tbCOA.Name = "tbCOA"
		Me.tbCOA.Size = New System.Drawing.Size(359, 345)
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.Location = New System.Drawing.Point(12, 33)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(61, 13)
		Me.Label14.TabIndex = 3
		Me.Label14.Text = "Merge Into:"
		'
		'cmbMergeAccountID
		'
		Appearance49.BackColor = System.Drawing.SystemColors.Window
		Appearance49.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.cmbMergeAccountID.DisplayLayout.Appearance = Appearance49
		Me.cmbMergeAccountID.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbMergeAccountID.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance50.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance50.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance50.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance50.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbMergeAccountID.DisplayLayout.GroupByBox.Appearance = Appearance50
		Appearance51.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbMergeAccountID.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance51
		Me.cmbMergeAccountID.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance52.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance52.BackColor2 = System.Drawing.SystemColors.Control
		Appearance52.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance52.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbMergeAccountID.DisplayLayout.GroupByBox.PromptAppearance = Appearance52
		Me.cmbMergeAccountID.DisplayLayout.MaxColScrollRegions = 1
		Me.cmbMergeAccountID.DisplayLayout.MaxRowScrollRegions = 1
		Appearance53.BackColor = System.Drawing.SystemColors.Window
		Appearance53.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbMergeAccountID.DisplayLayout.Override.ActiveCellAppearance = Appearance53
		Appearance54.BackColor = System.Drawing.SystemColors.Highlight
		Appearance54.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.cmbMergeAccountID.DisplayLayout.Override.ActiveRowAppearance = Appearance54
		Me.cmbMergeAccountID.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.cmbMergeAccountID.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance55.BackColor = System.Drawing.SystemColors.Window
		Me.cmbMergeAccountID.DisplayLayout.Override.CardAreaAppearance = Appearance55
		Appearance56.BorderColor = System.Drawing.Color.Silver
		Appearance56.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.cmbMergeAccountID.DisplayLayout.Override.CellAppearance = Appearance56
		Me.cmbMergeAccountID.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.cmbMergeAccountID.DisplayLayout.Override.CellPadding = 0
		Appearance57.BackColor = System.Drawing.SystemColors.Control
		Appearance57.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance57.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance57.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance57.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbMergeAccountID.DisplayLayout.Override.GroupByRowAppearance = Appearance57
		Appearance58.TextHAlignAsString = "Left"
		Me.cmbMergeAccountID.DisplayLayout.Override.HeaderAppearance = Appearance58
		Me.cmbMergeAccountID.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.cmbMergeAccountID.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance59.BackColor = System.Drawing.SystemColors.Window
		Appearance59.BorderColor = System.Drawing.Color.Silver
		Me.cmbMergeAccountID.DisplayLayout.Override.RowAppearance = Appearance59
		Me.cmbMergeAccountID.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance60.BackColor = System.Drawing.SystemColors.ControlLight
		Me.cmbMergeAccountID.DisplayLayout.Override.TemplateAddRowAppearance = Appearance60
		Me.cmbMergeAccountID.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.cmbMergeAccountID.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.cmbMergeAccountID.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.cmbMergeAccountID.Location = New System.Drawing.Point(100, 62)
		Me.cmbMergeAccountID.Margin = New System.Windows.Forms.Padding(4)
		Me.cmbMergeAccountID.Name = "cmbMergeAccountID"
		Me.cmbMergeAccountID.Size = New System.Drawing.Size(234, 22)
		Me.cmbMergeAccountID.TabIndex = 2
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(40, 67)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(47, 13)
		Me.Label8.TabIndex = 1
		Me.Label8.Text = "Account"
		'
		'UltraTabPageControl4
		'
		Me.UltraTabPageControl4.Controls.Add(Me.pnlToDoTEMemo)
		Me.UltraTabPageControl4.Controls.Add(Me.dtpToDoTEDate)
		Me.UltraTabPageControl4.Controls.Add(Me.cmbToDoTEEmployeeID)
		Me.UltraTabPageControl4.Controls.Add(Me.cmbToDoTEActivityID)
		Me.UltraTabPageControl4.Controls.Add(Me.cmbToDoTEProjectID)
		Me.UltraTabPageControl4.Controls.Add(Me.txtToDoTEDescription)
		Me.UltraTabPageControl4.Controls.Add(Me.txtToDoTEHours)
		Me.UltraTabPageControl4.Controls.Add(Me.Label12)
		Me.UltraTabPageControl4.Controls.Add(Me.Label11)
		Me.UltraTabPageControl4.Controls.Add(Me.Label15)
		Me.UltraTabPageControl4.Controls.Add(Me.lblToDoTEEmployeeID)
		Me.UltraTabPageControl4.Controls.Add(Me.Label13)
		Me.UltraTabPageControl4.Controls.Add(Me.lblToDoTEActivityID)
		Me.UltraTabPageControl4.Controls.Add(Me.lblToDoTEProjectID)
		Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
		Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
		Me.UltraTabPageControl4.Size = New System.Drawing.Size(359, 345)
		'
		'pnlToDoTEMemo
		'
		Me.pnlToDoTEMemo.Controls.Add(Me.txtToDoTEMemo)
		Me.pnlToDoTEMemo.Controls.Add(Me.txtToDoTEFakeMemo)
		Me.pnlToDoTEMemo.Location = New System.Drawing.Point(100, 206)
		Me.pnlToDoTEMemo.Name = "pnlToDoTEMemo"
		Me.pnlToDoTEMemo.Size = New System.Drawing.Size(247, 158)
		Me.pnlToDoTEMemo.TabIndex = 29
		'
		'txtToDoTEMemo
		'
		Me.txtToDoTEMemo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtToDoTEMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtToDoTEMemo.HideSelection = False
		Me.txtToDoTEMemo.Location = New System.Drawing.Point(3, 3)
		Me.txtToDoTEMemo.Name = "txtToDoTEMemo"
		Me.txtToDoTEMemo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
		Me.txtToDoTEMemo.Size = New System.Drawing.Size(241, 152)
		Me.txtToDoTEMemo.TabIndex = 6
		Me.txtToDoTEMemo.Text = ""
		'
		'txtToDoTEFakeMemo
		'
		Me.txtToDoTEFakeMemo.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtToDoTEFakeMemo.Location = New System.Drawing.Point(0, 0)
		Me.txtToDoTEFakeMemo.Multiline = True
		Me.txtToDoTEFakeMemo.Name = "txtToDoTEFakeMemo"
		Me.txtToDoTEFakeMemo.Size = New System.Drawing.Size(247, 158)
		Me.txtToDoTEFakeMemo.TabIndex = 28
		'
		'dtpToDoTEDate
		'
		Appearance61.BackColor = System.Drawing.Color.White
		Me.dtpToDoTEDate.Appearance = Appearance61
		Me.dtpToDoTEDate.AutoSize = False
		Me.dtpToDoTEDate.BackColor = System.Drawing.Color.White
		Me.dtpToDoTEDate.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.dtpToDoTEDate.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
		Me.dtpToDoTEDate.Location = New System.Drawing.Point(100, 25)
		Me.dtpToDoTEDate.Name = "dtpToDoTEDate"
		Me.dtpToDoTEDate.Size = New System.Drawing.Size(97, 21)
		Me.dtpToDoTEDate.TabIndex = 0
		Me.dtpToDoTEDate.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'cmbToDoTEEmployeeID
		'
		Appearance62.BackColor = System.Drawing.SystemColors.Window
		Appearance62.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.cmbToDoTEEmployeeID.DisplayLayout.Appearance = Appearance62
		Me.cmbToDoTEEmployeeID.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbToDoTEEmployeeID.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance63.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance63.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance63.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance63.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEEmployeeID.DisplayLayout.GroupByBox.Appearance = Appearance63
		Appearance64.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbToDoTEEmployeeID.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance64
		Me.cmbToDoTEEmployeeID.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance65.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance65.BackColor2 = System.Drawing.SystemColors.Control
		Appearance65.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance65.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbToDoTEEmployeeID.DisplayLayout.GroupByBox.PromptAppearance = Appearance65
		Me.cmbToDoTEEmployeeID.DisplayLayout.MaxColScrollRegions = 1
		Me.cmbToDoTEEmployeeID.DisplayLayout.MaxRowScrollRegions = 1
		Appearance66.BackColor = System.Drawing.SystemColors.Window
		Appearance66.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.ActiveCellAppearance = Appearance66
		Appearance67.BackColor = System.Drawing.SystemColors.Highlight
		Appearance67.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.ActiveRowAppearance = Appearance67
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance68.BackColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.CardAreaAppearance = Appearance68
		Appearance69.BorderColor = System.Drawing.Color.Silver
		Appearance69.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.CellAppearance = Appearance69
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.CellPadding = 0
		Appearance70.BackColor = System.Drawing.SystemColors.Control
		Appearance70.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance70.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance70.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.GroupByRowAppearance = Appearance70
		Appearance71.TextHAlignAsString = "Left"
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.HeaderAppearance = Appearance71
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance72.BackColor = System.Drawing.SystemColors.Window
		Appearance72.BorderColor = System.Drawing.Color.Silver
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.RowAppearance = Appearance72
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance73.BackColor = System.Drawing.SystemColors.ControlLight
		Me.cmbToDoTEEmployeeID.DisplayLayout.Override.TemplateAddRowAppearance = Appearance73
		Me.cmbToDoTEEmployeeID.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.cmbToDoTEEmployeeID.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.cmbToDoTEEmployeeID.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.cmbToDoTEEmployeeID.Location = New System.Drawing.Point(100, 88)
		Me.cmbToDoTEEmployeeID.Margin = New System.Windows.Forms.Padding(4)
		Me.cmbToDoTEEmployeeID.Name = "cmbToDoTEEmployeeID"
		Me.cmbToDoTEEmployeeID.Size = New System.Drawing.Size(247, 22)
		Me.cmbToDoTEEmployeeID.TabIndex = 2
		'
		'cmbToDoTEActivityID
		'
		Appearance74.BackColor = System.Drawing.SystemColors.Window
		Appearance74.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.cmbToDoTEActivityID.DisplayLayout.Appearance = Appearance74
		Me.cmbToDoTEActivityID.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbToDoTEActivityID.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance75.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance75.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance75.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance75.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEActivityID.DisplayLayout.GroupByBox.Appearance = Appearance75
		Appearance76.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbToDoTEActivityID.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance76
		Me.cmbToDoTEActivityID.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance77.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance77.BackColor2 = System.Drawing.SystemColors.Control
		Appearance77.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance77.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbToDoTEActivityID.DisplayLayout.GroupByBox.PromptAppearance = Appearance77
		Me.cmbToDoTEActivityID.DisplayLayout.MaxColScrollRegions = 1
		Me.cmbToDoTEActivityID.DisplayLayout.MaxRowScrollRegions = 1
		Appearance78.BackColor = System.Drawing.SystemColors.Window
		Appearance78.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbToDoTEActivityID.DisplayLayout.Override.ActiveCellAppearance = Appearance78
		Appearance79.BackColor = System.Drawing.SystemColors.Highlight
		Appearance79.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.cmbToDoTEActivityID.DisplayLayout.Override.ActiveRowAppearance = Appearance79
		Me.cmbToDoTEActivityID.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.cmbToDoTEActivityID.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance80.BackColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEActivityID.DisplayLayout.Override.CardAreaAppearance = Appearance80
		Appearance81.BorderColor = System.Drawing.Color.Silver
		Appearance81.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.cmbToDoTEActivityID.DisplayLayout.Override.CellAppearance = Appearance81
		Me.cmbToDoTEActivityID.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.cmbToDoTEActivityID.DisplayLayout.Override.CellPadding = 0
		Appearance82.BackColor = System.Drawing.SystemColors.Control
		Appearance82.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance82.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance82.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance82.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEActivityID.DisplayLayout.Override.GroupByRowAppearance = Appearance82
		Appearance83.TextHAlignAsString = "Left"
		Me.cmbToDoTEActivityID.DisplayLayout.Override.HeaderAppearance = Appearance83
		Me.cmbToDoTEActivityID.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.cmbToDoTEActivityID.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance84.BackColor = System.Drawing.SystemColors.Window
		Appearance84.BorderColor = System.Drawing.Color.Silver
		Me.cmbToDoTEActivityID.DisplayLayout.Override.RowAppearance = Appearance84
		Me.cmbToDoTEActivityID.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance85.BackColor = System.Drawing.SystemColors.ControlLight
		Me.cmbToDoTEActivityID.DisplayLayout.Override.TemplateAddRowAppearance = Appearance85
		Me.cmbToDoTEActivityID.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.cmbToDoTEActivityID.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.cmbToDoTEActivityID.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.cmbToDoTEActivityID.Location = New System.Drawing.Point(100, 118)
		Me.cmbToDoTEActivityID.Margin = New System.Windows.Forms.Padding(4)
		Me.cmbToDoTEActivityID.Name = "cmbToDoTEActivityID"
		Me.cmbToDoTEActivityID.Size = New System.Drawing.Size(247, 22)
		Me.cmbToDoTEActivityID.TabIndex = 3
		'
		'cmbToDoTEProjectID
		'
		Appearance86.BackColor = System.Drawing.SystemColors.Window
		Appearance86.BorderColor = System.Drawing.SystemColors.InactiveCaption
		Me.cmbToDoTEProjectID.DisplayLayout.Appearance = Appearance86
		Me.cmbToDoTEProjectID.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.cmbToDoTEProjectID.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
		Appearance87.BackColor = System.Drawing.SystemColors.ActiveBorder
		Appearance87.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance87.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
		Appearance87.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEProjectID.DisplayLayout.GroupByBox.Appearance = Appearance87
		Appearance88.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbToDoTEProjectID.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance88
		Me.cmbToDoTEProjectID.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Appearance89.BackColor = System.Drawing.SystemColors.ControlLightLight
		Appearance89.BackColor2 = System.Drawing.SystemColors.Control
		Appearance89.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance89.ForeColor = System.Drawing.SystemColors.GrayText
		Me.cmbToDoTEProjectID.DisplayLayout.GroupByBox.PromptAppearance = Appearance89
		Me.cmbToDoTEProjectID.DisplayLayout.MaxColScrollRegions = 1
		Me.cmbToDoTEProjectID.DisplayLayout.MaxRowScrollRegions = 1
		Appearance90.BackColor = System.Drawing.SystemColors.Window
		Appearance90.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbToDoTEProjectID.DisplayLayout.Override.ActiveCellAppearance = Appearance90
		Appearance91.BackColor = System.Drawing.SystemColors.Highlight
		Appearance91.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.cmbToDoTEProjectID.DisplayLayout.Override.ActiveRowAppearance = Appearance91
		Me.cmbToDoTEProjectID.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
		Me.cmbToDoTEProjectID.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
		Appearance92.BackColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEProjectID.DisplayLayout.Override.CardAreaAppearance = Appearance92
		Appearance93.BorderColor = System.Drawing.Color.Silver
		Appearance93.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
		Me.cmbToDoTEProjectID.DisplayLayout.Override.CellAppearance = Appearance93
		Me.cmbToDoTEProjectID.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
		Me.cmbToDoTEProjectID.DisplayLayout.Override.CellPadding = 0
		Appearance94.BackColor = System.Drawing.SystemColors.Control
		Appearance94.BackColor2 = System.Drawing.SystemColors.ControlDark
		Appearance94.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
		Appearance94.BackGradientStyle = Infragistics.Win.GradientStyle.[Horizontal]
		Appearance94.BorderColor = System.Drawing.SystemColors.Window
		Me.cmbToDoTEProjectID.DisplayLayout.Override.GroupByRowAppearance = Appearance94
		Appearance95.TextHAlignAsString = "Left"
		Me.cmbToDoTEProjectID.DisplayLayout.Override.HeaderAppearance = Appearance95
		Me.cmbToDoTEProjectID.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
		Me.cmbToDoTEProjectID.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
		Appearance96.BackColor = System.Drawing.SystemColors.Window
		Appearance96.BorderColor = System.Drawing.Color.Silver
		Me.cmbToDoTEProjectID.DisplayLayout.Override.RowAppearance = Appearance96
		Me.cmbToDoTEProjectID.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
		Appearance97.BackColor = System.Drawing.SystemColors.ControlLight
		Me.cmbToDoTEProjectID.DisplayLayout.Override.TemplateAddRowAppearance = Appearance97
		Me.cmbToDoTEProjectID.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
		Me.cmbToDoTEProjectID.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
		Me.cmbToDoTEProjectID.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
		Me.cmbToDoTEProjectID.Location = New System.Drawing.Point(100, 58)
		Me.cmbToDoTEProjectID.Margin = New System.Windows.Forms.Padding(4)
		Me.cmbToDoTEProjectID.Name = "cmbToDoTEProjectID"
		Me.cmbToDoTEProjectID.Size = New System.Drawing.Size(247, 22)
		Me.cmbToDoTEProjectID.TabIndex = 1
		'
		'txtToDoTEDescription
		'
		Me.txtToDoTEDescription.Location = New System.Drawing.Point(100, 173)
		Me.txtToDoTEDescription.Name = "txtToDoTEDescription"
		Me.txtToDoTEDescription.Size = New System.Drawing.Size(247, 20)
		Me.txtToDoTEDescription.TabIndex = 5
		'
		'txtToDoTEHours
		'
		Me.txtToDoTEHours.Location = New System.Drawing.Point(100, 147)
		Me.txtToDoTEHours.Name = "txtToDoTEHours"
		Me.txtToDoTEHours.Size = New System.Drawing.Size(100, 20)
		Me.txtToDoTEHours.TabIndex = 4
		Me.txtToDoTEHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(3, 208)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(92, 15)
		Me.Label12.TabIndex = 3
		Me.Label12.Text = "Memo:"
		Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(3, 176)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(92, 15)
		Me.Label11.TabIndex = 3
		Me.Label11.Text = "Description:"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(3, 150)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(92, 15)
		Me.Label15.TabIndex = 3
		Me.Label15.Text = "Hours:"
		Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblToDoTEEmployeeID
		'
		Me.lblToDoTEEmployeeID.Location = New System.Drawing.Point(3, 92)
		Me.lblToDoTEEmployeeID.Name = "lblToDoTEEmployeeID"
		Me.lblToDoTEEmployeeID.Size = New System.Drawing.Size(92, 15)
		Me.lblToDoTEEmployeeID.TabIndex = 2
		Me.lblToDoTEEmployeeID.Text = "EmployeeID:"
		Me.lblToDoTEEmployeeID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(3, 28)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(92, 15)
		Me.Label13.TabIndex = 1
		Me.Label13.Text = "Date:"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblToDoTEActivityID
		'
		Me.lblToDoTEActivityID.Location = New System.Drawing.Point(3, 122)
		Me.lblToDoTEActivityID.Name = "lblToDoTEActivityID"
		Me.lblToDoTEActivityID.Size = New System.Drawing.Size(92, 15)
		Me.lblToDoTEActivityID.TabIndex = 0
		Me.lblToDoTEActivityID.Text = "ActivityID:"
		Me.lblToDoTEActivityID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblToDoTEProjectID
		'
		Me.lblToDoTEProjectID.Location = New System.Drawing.Point(3, 62)
		Me.lblToDoTEProjectID.Name = "lblToDoTEProjectID"
		Me.lblToDoTEProjectID.Size = New System.Drawing.Size(92, 15)
		Me.lblToDoTEProjectID.TabIndex = 0
		Me.lblToDoTEProjectID.Text = "Engagement ID:"
		Me.lblToDoTEProjectID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'pnlGenDlg
		'
		Me.pnlGenDlg.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top)
		Me.pnlGenDlg.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom)
		Me.pnlGenDlg.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left)
		Me.pnlGenDlg.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right)
		Me.pnlGenDlg.Controls.Add(Me.tbGenDlg)
		Me.pnlGenDlg.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlGenDlg.Location = New System.Drawing.Point(0, 52)
		Me.pnlGenDlg.Margin = New System.Windows.Forms.Padding(4)
		Me.pnlGenDlg.Name = "pnlGenDlg"
		Me.pnlGenDlg.Size = New System.Drawing.Size(359, 345)
		Me.pnlGenDlg.TabIndex = 2
		'
		'_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top
		'
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top"
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(359, 0)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TBSpell
		'
		'TBSpell
		'
		Me.TBSpell.DesignerFlags = 1
		Me.TBSpell.DockWithinContainer = Me.UltraExpandableGroupBoxPanel1
		Me.TBSpell.FloatingToolbarFadeDelay = 10
		Me.TBSpell.MdiMergeable = False
		Me.TBSpell.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
		Me.TBSpell.ShowFullMenusDelay = 500
		Me.TBSpell.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
		UltraToolbar1.DockedColumn = 0
		UltraToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Floating
		UltraToolbar1.DockedRow = 0
		UltraToolbar1.FloatingLocation = New System.Drawing.Point(106, 474)
		UltraToolbar1.FloatingSize = New System.Drawing.Size(312, 70)
		ButtonTool1.InstanceProps.IsFirstInGroup = True
		ButtonTool2.InstanceProps.IsFirstInGroup = True
		ButtonTool5.InstanceProps.IsFirstInGroup = True
		StateButtonTool1.InstanceProps.IsFirstInGroup = True
		ButtonTool7.InstanceProps.IsFirstInGroup = True
		ButtonTool9.InstanceProps.IsFirstInGroup = True
		ComboBoxTool1.InstanceProps.Width = 45
		UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6, StateButtonTool1, StateButtonTool2, StateButtonTool3, StateButtonTool4, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, FontListTool1, ComboBoxTool1, ButtonTool11, ButtonTool12})
		UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
		UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
		UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
		UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
		UltraToolbar1.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[False]
		UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
		UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
		UltraToolbar1.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.BelowImage
		UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
		UltraToolbar1.Visible = False
		Me.TBSpell.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
		Me.TBSpell.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
		Me.TBSpell.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[True]
		Appearance98.Image = My.Resources.Resources.Bold16x16
		StateButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance98
		StateButtonTool5.SharedPropsInternal.Caption = "Bold"
		StateButtonTool5.SharedPropsInternal.CustomizerCaption = "Bold"
		StateButtonTool5.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlB
		Appearance99.Image = My.Resources.Resources.Italics16x16
		StateButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance99
		StateButtonTool6.SharedPropsInternal.Caption = "Italics"
		StateButtonTool6.SharedPropsInternal.CustomizerCaption = "Italics"
		StateButtonTool6.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlI
		Appearance100.Image = My.Resources.Resources.Underline16x16
		StateButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance100
		StateButtonTool7.SharedPropsInternal.Caption = "Underline"
		StateButtonTool7.SharedPropsInternal.CustomizerCaption = "Underline"
		StateButtonTool7.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlU
		Appearance101.Image = My.Resources.Resources.StrikeOut16x16
		StateButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance101
		StateButtonTool8.SharedPropsInternal.Caption = "Strikeout"
		StateButtonTool8.SharedPropsInternal.CustomizerCaption = "Strikeout"
		Appearance102.FontData.Name = "Arial"
		FontListTool2.EditAppearance = Appearance102
		FontListTool2.SharedPropsInternal.Caption = "Font"
		FontListTool2.SharedPropsInternal.CustomizerCaption = "Font"
		ComboBoxTool2.SharedPropsInternal.Caption = "Size"
		ComboBoxTool2.SharedPropsInternal.CustomizerCaption = "Size"
		ValueListItem1.DataValue = "8"
		ValueListItem1.DisplayText = "8"
		ValueListItem2.DataValue = "10"
		ValueListItem2.DisplayText = "10"
		ValueListItem3.DataValue = "12"
		ValueListItem3.DisplayText = "12"
		ValueListItem4.DataValue = "14"
		ValueListItem4.DisplayText = "14"
		ValueListItem5.DataValue = "16"
		ValueListItem5.DisplayText = "16"
		ValueListItem6.DataValue = "18"
		ValueListItem6.DisplayText = "18"
		ValueListItem7.DataValue = "20"
		ValueListItem7.DisplayText = "20"
		ValueListItem8.DataValue = "22"
		ValueListItem8.DisplayText = "22"
		ValueListItem9.DataValue = "24"
		ValueListItem9.DisplayText = "24"
		ValueListItem10.DataValue = "26"
		ValueListItem10.DisplayText = "26"
		ValueListItem11.DataValue = "28"
		ValueListItem11.DisplayText = "28"
		ValueListItem12.DataValue = "30"
		ValueListItem12.DisplayText = "30"
		ValueList1.ValueListItems.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8, ValueListItem9, ValueListItem10, ValueListItem11, ValueListItem12})
		ComboBoxTool2.ValueList = ValueList1
		Appearance103.Image = My.Resources.Resources.SpellCheck16x16
		ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance103
		ButtonTool13.SharedPropsInternal.Caption = "Spell Check"
		ButtonTool13.SharedPropsInternal.CustomizerCaption = "Spell Check"
		ButtonTool13.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F7
		Appearance104.Image = My.Resources.Resources.Cut16x16
		ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance104
		ButtonTool14.SharedPropsInternal.Caption = "Cut"
		ButtonTool14.SharedPropsInternal.CustomizerCaption = "Cut"
		Appearance105.Image = My.Resources.Resources.Copy16x16
		ButtonTool15.SharedPropsInternal.AppearancesSmall.Appearance = Appearance105
		ButtonTool15.SharedPropsInternal.Caption = "Copy"
		ButtonTool15.SharedPropsInternal.CustomizerCaption = "Copy"
		Appearance106.Image = My.Resources.Resources.Paste16x16
		ButtonTool16.SharedPropsInternal.AppearancesSmall.Appearance = Appearance106
		ButtonTool16.SharedPropsInternal.Caption = "Paste"
		ButtonTool16.SharedPropsInternal.CustomizerCaption = "Paste"
		Appearance107.Image = My.Resources.Resources.Undo16x16
		ButtonTool17.SharedPropsInternal.AppearancesSmall.Appearance = Appearance107
		ButtonTool17.SharedPropsInternal.Caption = "Undo"
		ButtonTool17.SharedPropsInternal.CustomizerCaption = "Undo"
		Appearance108.Image = My.Resources.Resources.Redo_16x16
		ButtonTool18.SharedPropsInternal.AppearancesSmall.Appearance = Appearance108
		ButtonTool18.SharedPropsInternal.Caption = "Redo"
		ButtonTool18.SharedPropsInternal.CustomizerCaption = "Redo"
		Appearance109.Image = My.Resources.Resources.LeftAlign
		ButtonTool19.SharedPropsInternal.AppearancesSmall.Appearance = Appearance109
		ButtonTool19.SharedPropsInternal.Caption = "Left Align"
		ButtonTool19.SharedPropsInternal.CustomizerCaption = "Left Align"
		ButtonTool19.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlL
		Appearance110.Image = My.Resources.Resources.CenterAlign16x16
		ButtonTool20.SharedPropsInternal.AppearancesSmall.Appearance = Appearance110
		ButtonTool20.SharedPropsInternal.Caption = "Center Align"
		ButtonTool20.SharedPropsInternal.CustomizerCaption = "Center Align"
		ButtonTool20.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlE
		Appearance111.Image = My.Resources.Resources.RightAlign16x16
		ButtonTool21.SharedPropsInternal.AppearancesSmall.Appearance = Appearance111
		ButtonTool21.SharedPropsInternal.Caption = "Right Align"
		ButtonTool21.SharedPropsInternal.CustomizerCaption = "Right Align"
		ButtonTool21.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlR
		Appearance112.Image = My.Resources.Resources.Bullets16x16
		ButtonTool22.SharedPropsInternal.AppearancesSmall.Appearance = Appearance112
		ButtonTool22.SharedPropsInternal.Caption = "Bullet"
		ButtonTool22.SharedPropsInternal.CustomizerCaption = "Bullet"
		Appearance113.Image = My.Resources.Resources.Calendar16x16
		ButtonTool23.SharedPropsInternal.AppearancesSmall.Appearance = Appearance113
		ButtonTool23.SharedPropsInternal.Caption = "Date Time"
		Appearance114.Image = My.Resources.Resources.AutoComplete_16x16
		ButtonTool24.SharedPropsInternal.AppearancesSmall.Appearance = Appearance114
		ButtonTool24.SharedPropsInternal.Caption = "Add New Auto Complete"
		ButtonTool24.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
		ButtonTool24.SharedPropsInternal.ToolTipText = "Add New Auto Complete"
		Me.TBSpell.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool5, StateButtonTool6, StateButtonTool7, StateButtonTool8, FontListTool2, ComboBoxTool2, ButtonTool13, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24})
		'
		'_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom
		'
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 345)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom"
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(359, 0)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TBSpell
		'
		'_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left
		'
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left"
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 345)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TBSpell
		'
		'_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right
		'
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(359, 0)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right"
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 345)
		Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TBSpell
		'
		'tbGenDlg
		'
		Me.tbGenDlg.Controls.Add(Me.UltraTabSharedControlsPage1)
		Me.tbGenDlg.Controls.Add(Me.TabManInvPay_Dialog)
		Me.tbGenDlg.Controls.Add(Me.UltraTabPageControl1)
		Me.tbGenDlg.Controls.Add(Me.UltraTabPageControl2)
		Me.tbGenDlg.Controls.Add(Me.UltraTabPageControl3)
		Me.tbGenDlg.Controls.Add(Me.tbCOA)
		Me.tbGenDlg.Controls.Add(Me.UltraTabPageControl4)
		Me.tbGenDlg.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tbGenDlg.Location = New System.Drawing.Point(0, 0)
		Me.tbGenDlg.Margin = New System.Windows.Forms.Padding(4)
		Me.tbGenDlg.Name = "tbGenDlg"
		Me.tbGenDlg.SharedControlsPage = Me.UltraTabSharedControlsPage1
		Me.tbGenDlg.Size = New System.Drawing.Size(359, 345)
		Me.tbGenDlg.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
		Me.tbGenDlg.TabIndex = 12
		UltraTab1.Key = "tbManInvPay"
		UltraTab1.TabPage = Me.TabManInvPay_Dialog
		UltraTab1.Text = "tbManInvPay"
		UltraTab2.Key = "tbCustomList"
		UltraTab2.TabPage = Me.UltraTabPageControl1
		UltraTab2.Text = "tbCustomList"
		UltraTab3.Key = "tbDCAAPassword"
		UltraTab3.TabPage = Me.UltraTabPageControl2
		UltraTab3.Text = "tbDCAAPassword"
		UltraTab4.Key = "tbAllocatePasteSpecial"
		UltraTab4.TabPage = Me.UltraTabPageControl3
		UltraTab4.Text = "tbAllocatePasteSpecial"
		UltraTab5.Key = "tbCOA"
		UltraTab5.TabPage = Me.tbCOA
		UltraTab5.Text = "tab1"
		UltraTab6.Key = "tbToDoTE"
		UltraTab6.TabPage = Me.UltraTabPageControl4
		UltraTab6.Text = "Add as Time Entry"
		Me.tbGenDlg.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6})
		Me.tbGenDlg.TabStop = False
		'
		'UltraTabSharedControlsPage1
		'
		Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
		Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4)
		Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
		Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(359, 345)
		'
		'_frmProjDialog_Toolbars_Dock_Area_Left
		'
		Me._frmProjDialog_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._frmProjDialog_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._frmProjDialog_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
		Me._frmProjDialog_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
		Me._frmProjDialog_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 52)
		Me._frmProjDialog_Toolbars_Dock_Area_Left.Margin = New System.Windows.Forms.Padding(4)
		Me._frmProjDialog_Toolbars_Dock_Area_Left.Name = "_frmProjDialog_Toolbars_Dock_Area_Left"
		Me._frmProjDialog_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 345)
		Me._frmProjDialog_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
		'
		'TB
		'
		Me.TB.DesignerFlags = 1
		Me.TB.DockWithinContainer = Me
		Me.TB.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
		Me.TB.ImageSizeSmall = New System.Drawing.Size(24, 24)
		Me.TB.ShowFullMenusDelay = 500
		Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
		UltraToolbar2.DockedColumn = 0
		UltraToolbar2.DockedRow = 0
		UltraToolbar2.FloatingLocation = New System.Drawing.Point(151, 120)
		UltraToolbar2.FloatingSize = New System.Drawing.Size(102, 140)
		ButtonTool26.InstanceProps.IsFirstInGroup = True
		ButtonTool28.InstanceProps.IsFirstInGroup = True
		ButtonTool29.InstanceProps.IsFirstInGroup = True
		UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool25, ButtonTool26, ButtonTool27, ButtonTool28, PopupMenuTool1, ButtonTool29, ButtonTool30})
		UltraToolbar2.Text = "TBMerge"
		Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar2})
		Me.TB.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
		Me.TB.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[True]
		Me.TB.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
		Me.TB.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
		Me.TB.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[False]
		Me.TB.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
		Me.TB.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
		Me.TB.ToolbarSettings.CaptionPlacement = Infragistics.Win.TextPlacement.BelowImage
		Me.TB.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
		Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
		Appearance115.Image = My.Resources.Resources.Help
		ButtonTool31.SharedPropsInternal.AppearancesSmall.Appearance = Appearance115
		ButtonTool31.SharedPropsInternal.Caption = "&Help"
		Appearance116.Image = My.Resources.Resources.oK
		ButtonTool32.SharedPropsInternal.AppearancesSmall.Appearance = Appearance116
		ButtonTool32.SharedPropsInternal.Caption = "&OK"
		Appearance117.Image = My.Resources.Resources.Close
		ButtonTool33.SharedPropsInternal.AppearancesSmall.Appearance = Appearance117
		ButtonTool33.SharedPropsInternal.Caption = "C&lose"
		Appearance118.Image = My.Resources.Resources.AutoFit
		StateButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance118
		StateButtonTool9.SharedPropsInternal.Caption = "Auto Fit"
		StateButtonTool9.SharedPropsInternal.ToolTipText = "Auto Fit Columns"
		Appearance119.Image = My.Resources.Resources.AddNew
		ButtonTool34.SharedPropsInternal.AppearancesSmall.Appearance = Appearance119
		ButtonTool34.SharedPropsInternal.Caption = "&New"
		Appearance120.Image = My.Resources.Resources.Delete
		ButtonTool35.SharedPropsInternal.AppearancesSmall.Appearance = Appearance120
		ButtonTool35.SharedPropsInternal.Caption = "&Delete List"
		Appearance121.Image = My.Resources.Resources.Save
		ButtonTool36.SharedPropsInternal.AppearancesSmall.Appearance = Appearance121
		ButtonTool36.SharedPropsInternal.Caption = "&Save"
		Appearance122.Image = My.Resources.Resources.Cancel
		ButtonTool37.SharedPropsInternal.AppearancesSmall.Appearance = Appearance122
		ButtonTool37.SharedPropsInternal.Caption = "&Cancel"
		Appearance123.Image = My.Resources.Resources.Tools
		PopupMenuTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance123
		PopupMenuTool2.SharedPropsInternal.Caption = "Tools"
		ButtonTool39.InstanceProps.IsFirstInGroup = True
		PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool38, ButtonTool39})
		Appearance124.Image = My.Resources.Resources.Delete
		ButtonTool40.SharedPropsInternal.AppearancesSmall.Appearance = Appearance124
		ButtonTool40.SharedPropsInternal.Caption = "Delete Item(s)"
		Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool31, ButtonTool32, ButtonTool33, StateButtonTool9, ButtonTool34, ButtonTool35, ButtonTool36, ButtonTool37, PopupMenuTool2, ButtonTool40})
		'
		'_frmProjDialog_Toolbars_Dock_Area_Right
		'
		Me._frmProjDialog_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._frmProjDialog_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._frmProjDialog_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
		Me._frmProjDialog_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
		Me._frmProjDialog_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(359, 52)
		Me._frmProjDialog_Toolbars_Dock_Area_Right.Margin = New System.Windows.Forms.Padding(4)
		Me._frmProjDialog_Toolbars_Dock_Area_Right.Name = "_frmProjDialog_Toolbars_Dock_Area_Right"
		Me._frmProjDialog_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 345)
		Me._frmProjDialog_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
		'
		'_frmProjDialog_Toolbars_Dock_Area_Top
		'
		Me._frmProjDialog_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._frmProjDialog_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._frmProjDialog_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
		Me._frmProjDialog_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
		Me._frmProjDialog_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
		Me._frmProjDialog_Toolbars_Dock_Area_Top.Margin = New System.Windows.Forms.Padding(4)
		Me._frmProjDialog_Toolbars_Dock_Area_Top.Name = "_frmProjDialog_Toolbars_Dock_Area_Top"
		Me._frmProjDialog_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(359, 52)
		Me._frmProjDialog_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
		'
		'_frmProjDialog_Toolbars_Dock_Area_Bottom
		'
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 397)
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Margin = New System.Windows.Forms.Padding(4)
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Name = "_frmProjDialog_Toolbars_Dock_Area_Bottom"
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(359, 0)
		Me._frmProjDialog_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
		'
		'frmGenDialog
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(359, 397)
		Me.Controls.Add(Me.pnlGenDlg)
		Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Left)
		Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Right)
		Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Bottom)
		Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Top)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmGenDialog"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "General Dialog"
		Me.TabManInvPay_Dialog.ResumeLayout(False)
		CType(Me.ExpandableGroupBoxMemo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ExpandableGroupBoxMemo.ResumeLayout(False)
		Me.UltraExpandableGroupBoxPanel1.ResumeLayout(False)
		Me.UltraExpandableGroupBoxPanel1.PerformLayout()
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		CType(Me.cmbRef, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbMemo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbMethod, System.ComponentModel.ISupportInitialize).EndInit()
		Me.UltraTabPageControl1.ResumeLayout(False)
		Me.UltraTabPageControl1.PerformLayout()
		CType(Me.utxtListName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbddList, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridCustomListDetail, System.ComponentModel.ISupportInitialize).EndInit()
		Me.UltraTabPageControl2.ResumeLayout(False)
		Me.pnlDCAAPassword.ResumeLayout(False)
		Me.pnlDCAAPassword.PerformLayout()
		Me.UltraTabPageControl3.ResumeLayout(False)
		Me.grpOptions.ResumeLayout(False)
		Me.grpOptions.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		CType(Me.cmbAllocatePSEmployeeID, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbAllocateItemID, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbAllocatePSProjectID, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tbCOA.ResumeLayout(False)
		Me.tbCOA.PerformLayout()
		CType(Me.cmbMergeAccountID, System.ComponentModel.ISupportInitialize).EndInit()
		Me.UltraTabPageControl4.ResumeLayout(False)
		Me.UltraTabPageControl4.PerformLayout()
		Me.pnlToDoTEMemo.ResumeLayout(False)
		Me.pnlToDoTEMemo.PerformLayout()
		CType(Me.dtpToDoTEDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbToDoTEEmployeeID, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbToDoTEActivityID, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbToDoTEProjectID, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlGenDlg.ResumeLayout(False)
		CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.tbGenDlg, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tbGenDlg.ResumeLayout(False)
		CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
