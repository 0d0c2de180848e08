Partial Class frmAllocate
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
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kItalics", "")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kUnderline", "")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kStrikeout", "")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim FontListTool2 As Infragistics.Win.UltraWinToolbars.FontListTool = New Infragistics.Win.UltraWinToolbars.FontListTool("kFontList")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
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
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCut")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCopy")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPaste")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUndo")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRedo")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLeft")
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCenter")
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRight")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBullet")
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDateTime")
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNewAC")
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DateInterval1 As Infragistics.Win.UltraWinSchedule.DateInterval = New Infragistics.Win.UltraWinSchedule.DateInterval
        Dim DateInterval2 As Infragistics.Win.UltraWinSchedule.DateInterval = New Infragistics.Win.UltraWinSchedule.DateInterval
        Dim DateInterval3 As Infragistics.Win.UltraWinSchedule.DateInterval = New Infragistics.Win.UltraWinSchedule.DateInterval
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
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
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kSelect")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kTools")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAddNew")
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool9 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAddNew")
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelectAll")
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("TBPopUp")
        Dim StateButtonTool10 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kGANTTView", "")
        Dim StateButtonTool11 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kExportToExcel")
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelectAll")
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAddNew")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kSelect")
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSelectAll")
        Dim ButtonTool45 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUnSelectAll")
        Dim ButtonTool46 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReverseSelect")
        Dim ButtonTool47 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUnSelectAll")
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool48 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kReverseSelect")
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kLayout")
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool12 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim StateButtonTool13 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBestFit", "")
        Dim StateButtonTool14 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBestFit", "")
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool49 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBudget")
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kTools")
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool7 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kLayout")
        Dim ButtonTool50 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBudget")
        Dim ButtonTool51 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSendEmail")
        Dim StateButtonTool15 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kGANTTView", "")
        Dim ButtonTool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSendEmail")
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool16 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kGANTTView", "")
        Dim PopupMenuTool8 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kMenuGANTT")
        Dim ButtonTool53 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim ButtonTool54 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kZoomIn")
        Dim ButtonTool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kZoomOut")
        Dim ButtonTool56 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrintGanttView")
        Dim StateButtonTool17 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kGANTTView", "")
        Dim ButtonTool57 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool58 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kZoomIn")
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool59 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kZoomOut")
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool60 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kExportToExcel")
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool9 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("TBPopupCal")
        Dim ButtonTool61 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool62 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool63 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kExportToExcel")
        Dim ButtonTool64 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool65 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrintGanttView")
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAllocate))
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.gridEmployeeProjectData = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmbEmpPrj = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblEmpProj = New System.Windows.Forms.Label
        Me.chkConflict = New System.Windows.Forms.CheckBox
        Me.chkShowVendors = New System.Windows.Forms.CheckBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.cmbViewBy = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbPredecessorTask = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbEmployeeIDForGrid = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbProjectIDForGrid = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbPrioity = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbItemIDForGrid = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.grpExpMemoBox = New Infragistics.Win.Misc.UltraExpandableGroupBox
        Me.grpExpMemo = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        Me.txtmemoFake = New System.Windows.Forms.TextBox
        Me._grpExpMemo_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TBSpell = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._grpExpMemo_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._grpExpMemo_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.pnlGANTT = New System.Windows.Forms.Panel
        Me.gvGANTT = New Infragistics.Win.UltraWinGanttView.UltraGanttView
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lnkCopy = New System.Windows.Forms.LinkLabel
        Me.lnkPasteSpecial = New System.Windows.Forms.LinkLabel
        Me.lnkPaste = New System.Windows.Forms.LinkLabel
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox
        Me.cmbInterval = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbViewByCal = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.cmbDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.gridCalView = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.frmAllocate_Fill_Panel = New System.Windows.Forms.Panel
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me._frmAllocate_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmAllocate_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmAllocate_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmAllocate_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.printGanttChart = New Infragistics.Win.UltraWinGanttView.UltraGanttViewPrintDocument(Me.components)
        Me.PrintPreviewDlg = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.da_EmpProjData = New System.Data.OleDb.OleDbDataAdapter
        Me.OleDbDeleteCommand = New System.Data.OleDb.OleDbCommand
        Me.OleDbInsertCommand = New System.Data.OleDb.OleDbCommand
        Me.OleDbSelectCommand = New System.Data.OleDb.OleDbCommand
        Me.OleDbUpdateCommand = New System.Data.OleDb.OleDbCommand
        Me.UltraTabPageControl1.SuspendLayout()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.gridEmployeeProjectData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.cmbEmpPrj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPredecessorTask, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmployeeIDForGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProjectIDForGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPrioity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbItemIDForGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpExpMemoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExpMemoBox.SuspendLayout()
        Me.grpExpMemo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGANTT.SuspendLayout()
        CType(Me.gvGANTT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.cmbInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbViewByCal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridCalView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmAllocate_Fill_Panel.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.SplitContainer)
        Me.UltraTabPageControl1.Controls.Add(Me.Panel2)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(872, 435)
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.pnlGrid)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.pnlGANTT)
        Me.SplitContainer.Size = New System.Drawing.Size(872, 407)
        Me.SplitContainer.SplitterDistance = 262
        Me.SplitContainer.TabIndex = 50
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.Panel4)
        Me.pnlGrid.Controls.Add(Me.grpExpMemoBox)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 0)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(872, 262)
        Me.pnlGrid.TabIndex = 48
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.gridEmployeeProjectData)
        Me.Panel4.Controls.Add(Me.Panel3)
        Me.Panel4.Controls.Add(Me.cmbPredecessorTask)
        Me.Panel4.Controls.Add(Me.cmbEmployeeIDForGrid)
        Me.Panel4.Controls.Add(Me.cmbProjectIDForGrid)
        Me.Panel4.Controls.Add(Me.cmbPrioity)
        Me.Panel4.Controls.Add(Me.cmbItemIDForGrid)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(872, 241)
        Me.Panel4.TabIndex = 519
        '
        'gridEmployeeProjectData
        '
        Me.gridEmployeeProjectData.DisplayLayout.MaxBandDepth = 2
        Me.gridEmployeeProjectData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridEmployeeProjectData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridEmployeeProjectData.Location = New System.Drawing.Point(0, 62)
        Me.gridEmployeeProjectData.Name = "gridEmployeeProjectData"
        Me.gridEmployeeProjectData.Size = New System.Drawing.Size(872, 179)
        Me.gridEmployeeProjectData.TabIndex = 41
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmbEmpPrj)
        Me.Panel3.Controls.Add(Me.lblEmpProj)
        Me.Panel3.Controls.Add(Me.chkConflict)
        Me.Panel3.Controls.Add(Me.chkShowVendors)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.cmbViewBy)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(872, 62)
        Me.Panel3.TabIndex = 518
        '
        'cmbEmpPrj
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Me.cmbEmpPrj.Appearance = Appearance1
        Me.cmbEmpPrj.AutoSize = False
        Me.cmbEmpPrj.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbEmpPrj.Location = New System.Drawing.Point(163, 29)
        Me.cmbEmpPrj.Name = "cmbEmpPrj"
        Me.cmbEmpPrj.Size = New System.Drawing.Size(240, 22)
        Me.cmbEmpPrj.TabIndex = 18
        '
        'lblEmpProj
        '
        Me.lblEmpProj.BackColor = System.Drawing.Color.Transparent
        Me.lblEmpProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpProj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEmpProj.Location = New System.Drawing.Point(160, 10)
        Me.lblEmpProj.Name = "lblEmpProj"
        Me.lblEmpProj.Size = New System.Drawing.Size(220, 16)
        Me.lblEmpProj.TabIndex = 19
        Me.lblEmpProj.Text = "Project"
        Me.lblEmpProj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkConflict
        '
        Me.chkConflict.AutoSize = True
        Me.chkConflict.Location = New System.Drawing.Point(530, 34)
        Me.chkConflict.Name = "chkConflict"
        Me.chkConflict.Size = New System.Drawing.Size(100, 17)
        Me.chkConflict.TabIndex = 47
        Me.chkConflict.Text = "Check Conflicts"
        Me.chkConflict.UseVisualStyleBackColor = True
        '
        'chkShowVendors
        '
        Me.chkShowVendors.AutoSize = True
        Me.chkShowVendors.Location = New System.Drawing.Point(418, 34)
        Me.chkShowVendors.Name = "chkShowVendors"
        Me.chkShowVendors.Size = New System.Drawing.Size(95, 17)
        Me.chkShowVendors.TabIndex = 21
        Me.chkShowVendors.Text = "Show Vendors"
        Me.chkShowVendors.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(9, 10)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(98, 16)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "View By:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbViewBy
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cmbViewBy.DisplayLayout.Appearance = Appearance2
        Me.cmbViewBy.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbViewBy.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbViewBy.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbViewBy.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.cmbViewBy.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbViewBy.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.cmbViewBy.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbViewBy.DisplayLayout.MaxRowScrollRegions = 1
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbViewBy.DisplayLayout.Override.ActiveCellAppearance = Appearance6
        Appearance7.BackColor = System.Drawing.SystemColors.Highlight
        Appearance7.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbViewBy.DisplayLayout.Override.ActiveRowAppearance = Appearance7
        Me.cmbViewBy.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbViewBy.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.cmbViewBy.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbViewBy.DisplayLayout.Override.CellAppearance = Appearance9
        Me.cmbViewBy.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbViewBy.DisplayLayout.Override.CellPadding = 0
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbViewBy.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance11.TextHAlignAsString = "Left"
        Me.cmbViewBy.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.cmbViewBy.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbViewBy.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.cmbViewBy.DisplayLayout.Override.RowAppearance = Appearance12
        Me.cmbViewBy.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbViewBy.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.cmbViewBy.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbViewBy.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbViewBy.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbViewBy.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbViewBy.Location = New System.Drawing.Point(12, 29)
        Me.cmbViewBy.Name = "cmbViewBy"
        Me.cmbViewBy.Size = New System.Drawing.Size(117, 22)
        Me.cmbViewBy.TabIndex = 22
        '
        'cmbPredecessorTask
        '
        Me.cmbPredecessorTask.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbPredecessorTask.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbPredecessorTask.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbPredecessorTask.Location = New System.Drawing.Point(215, 155)
        Me.cmbPredecessorTask.Name = "cmbPredecessorTask"
        Me.cmbPredecessorTask.Size = New System.Drawing.Size(120, 20)
        Me.cmbPredecessorTask.TabIndex = 46
        Me.cmbPredecessorTask.Visible = False
        '
        'cmbEmployeeIDForGrid
        '
        Me.cmbEmployeeIDForGrid.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbEmployeeIDForGrid.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbEmployeeIDForGrid.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbEmployeeIDForGrid.Location = New System.Drawing.Point(168, 11)
        Me.cmbEmployeeIDForGrid.Name = "cmbEmployeeIDForGrid"
        Me.cmbEmployeeIDForGrid.Size = New System.Drawing.Size(122, 20)
        Me.cmbEmployeeIDForGrid.TabIndex = 45
        Me.cmbEmployeeIDForGrid.Visible = False
        '
        'cmbProjectIDForGrid
        '
        Me.cmbProjectIDForGrid.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbProjectIDForGrid.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbProjectIDForGrid.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbProjectIDForGrid.Location = New System.Drawing.Point(18, 11)
        Me.cmbProjectIDForGrid.Name = "cmbProjectIDForGrid"
        Me.cmbProjectIDForGrid.Size = New System.Drawing.Size(128, 20)
        Me.cmbProjectIDForGrid.TabIndex = 44
        Me.cmbProjectIDForGrid.Visible = False
        '
        'cmbPrioity
        '
        Me.cmbPrioity.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbPrioity.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbPrioity.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbPrioity.Location = New System.Drawing.Point(463, 11)
        Me.cmbPrioity.Name = "cmbPrioity"
        Me.cmbPrioity.Size = New System.Drawing.Size(120, 20)
        Me.cmbPrioity.TabIndex = 46
        Me.cmbPrioity.Visible = False
        '
        'cmbItemIDForGrid
        '
        Me.cmbItemIDForGrid.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbItemIDForGrid.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbItemIDForGrid.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbItemIDForGrid.Location = New System.Drawing.Point(315, 11)
        Me.cmbItemIDForGrid.Name = "cmbItemIDForGrid"
        Me.cmbItemIDForGrid.Size = New System.Drawing.Size(120, 20)
        Me.cmbItemIDForGrid.TabIndex = 46
        Me.cmbItemIDForGrid.Visible = False
        '
        'grpExpMemoBox
        '
        Me.grpExpMemoBox.Controls.Add(Me.grpExpMemo)
        Me.grpExpMemoBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpExpMemoBox.Expanded = False
        Me.grpExpMemoBox.ExpandedSize = New System.Drawing.Size(872, 109)
        Me.grpExpMemoBox.Location = New System.Drawing.Point(0, 241)
        Me.grpExpMemoBox.Name = "grpExpMemoBox"
        Me.grpExpMemoBox.Size = New System.Drawing.Size(872, 21)
        Me.grpExpMemoBox.TabIndex = 517
        Me.grpExpMemoBox.Text = "Memo"
        Me.grpExpMemoBox.UseAppStyling = False
        '
        'grpExpMemo
        '
        Me.grpExpMemo.Controls.Add(Me.Panel1)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_Left)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_Right)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_1_Left)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_1_Right)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_Bottom)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_Top)
        Me.grpExpMemo.Controls.Add(Me._grpExpMemo_Toolbars_Dock_Area_1_Top)
        Me.grpExpMemo.Location = New System.Drawing.Point(-10000, -10000)
        Me.grpExpMemo.Name = "grpExpMemo"
        Me.grpExpMemo.Size = New System.Drawing.Size(696, 87)
        Me.grpExpMemo.TabIndex = 0
        Me.grpExpMemo.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtMemo)
        Me.Panel1.Controls.Add(Me.txtmemoFake)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(696, 87)
        Me.Panel1.TabIndex = 12
        '
        'txtMemo
        '
        Me.txtMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMemo.HideSelection = False
        Me.txtMemo.Location = New System.Drawing.Point(4, 9)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(686, 72)
        Me.txtMemo.TabIndex = 2
        Me.txtMemo.Text = ""
        '
        'txtmemoFake
        '
        Me.txtmemoFake.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtmemoFake.Location = New System.Drawing.Point(2, 6)
        Me.txtmemoFake.Multiline = True
        Me.txtmemoFake.Name = "txtmemoFake"
        Me.txtmemoFake.Size = New System.Drawing.Size(693, 78)
        Me.txtmemoFake.TabIndex = 7
        '
        '_grpExpMemo_Toolbars_Dock_Area_Left
        '
        Me._grpExpMemo_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_Left.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._grpExpMemo_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_Left.Name = "_grpExpMemo_Toolbars_Dock_Area_Left"
        Me._grpExpMemo_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 87)
        Me._grpExpMemo_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TBSpell
        '
        'TBSpell
        '
        Me.TBSpell.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.TBSpell.DesignerFlags = 1
        Me.TBSpell.DockWithinContainer = Me.grpExpMemo
        Me.TBSpell.FloatingToolbarFadeDelay = 10
        Me.TBSpell.MdiMergeable = False
        Me.TBSpell.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
        Me.TBSpell.ShowFullMenusDelay = 500
        Me.TBSpell.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Floating
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(545, 294)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(312, 70)
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool5.InstanceProps.IsFirstInGroup = True
        StateButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool7.InstanceProps.IsFirstInGroup = True
        ButtonTool9.InstanceProps.IsFirstInGroup = True
        ComboBoxTool1.InstanceProps.Width = 45
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6, StateButtonTool1, StateButtonTool2, StateButtonTool3, StateButtonTool4, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, FontListTool1, ComboBoxTool1, ButtonTool11, ButtonTool12})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar1.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.BelowImage
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True
        UltraToolbar1.Visible = False
        Me.TBSpell.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TBSpell.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        Me.TBSpell.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.True
        Appearance14.Image = My.Resources.Resources.Bold16x16
        StateButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
        StateButtonTool5.SharedPropsInternal.Caption = "Bold"
        StateButtonTool5.SharedPropsInternal.CustomizerCaption = "Bold"
        StateButtonTool5.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Appearance15.Image = My.Resources.Resources.Italics16x16
        StateButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance15
        StateButtonTool6.SharedPropsInternal.Caption = "Italics"
        StateButtonTool6.SharedPropsInternal.CustomizerCaption = "Italics"
        StateButtonTool6.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Appearance16.Image = My.Resources.Resources.Underline16x16
        StateButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance16
        StateButtonTool7.SharedPropsInternal.Caption = "Underline"
        StateButtonTool7.SharedPropsInternal.CustomizerCaption = "Underline"
        StateButtonTool7.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Appearance17.Image = My.Resources.Resources.StrikeOut16x16
        StateButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance17
        StateButtonTool8.SharedPropsInternal.Caption = "Strikeout"
        StateButtonTool8.SharedPropsInternal.CustomizerCaption = "Strikeout"
        Appearance18.FontData.Name = "Arial"
        FontListTool2.EditAppearance = Appearance18
        FontListTool2.SharedPropsInternal.Caption = "Font"
        FontListTool2.SharedPropsInternal.CustomizerCaption = "Font"
        ComboBoxTool2.SharedPropsInternal.Caption = "Size"
        ComboBoxTool2.SharedPropsInternal.CustomizerCaption = "Size"
        ValueListItem1.DataValue = "8"
        ValueListItem1.DisplayText = ""
        ValueListItem2.DataValue = "10"
        ValueListItem2.DisplayText = ""
        ValueListItem3.DataValue = "12"
        ValueListItem3.DisplayText = ""
        ValueListItem4.DataValue = "14"
        ValueListItem4.DisplayText = ""
        ValueListItem5.DataValue = "16"
        ValueListItem5.DisplayText = ""
        ValueListItem6.DataValue = "18"
        ValueListItem6.DisplayText = ""
        ValueListItem7.DataValue = "20"
        ValueListItem7.DisplayText = ""
        ValueListItem8.DataValue = "22"
        ValueListItem8.DisplayText = ""
        ValueListItem9.DataValue = "24"
        ValueListItem9.DisplayText = ""
        ValueListItem10.DataValue = "26"
        ValueListItem10.DisplayText = ""
        ValueListItem11.DataValue = "28"
        ValueListItem11.DisplayText = ""
        ValueListItem12.DataValue = "30"
        ValueListItem12.DisplayText = ""
        ValueList1.ValueListItems.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8, ValueListItem9, ValueListItem10, ValueListItem11, ValueListItem12})
        ComboBoxTool2.ValueList = ValueList1
        Appearance19.Image = My.Resources.Resources.SpellCheck16x16
        ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance19
        ButtonTool13.SharedPropsInternal.Caption = "Spell Check"
        ButtonTool13.SharedPropsInternal.CustomizerCaption = "Spell Check"
        ButtonTool13.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F7
        Appearance20.Image = My.Resources.Resources.Cut16x16
        ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance20
        ButtonTool14.SharedPropsInternal.Caption = "Cut"
        ButtonTool14.SharedPropsInternal.CustomizerCaption = "Cut"
        Appearance21.Image = My.Resources.Resources.Copy16x16
        ButtonTool15.SharedPropsInternal.AppearancesSmall.Appearance = Appearance21
        ButtonTool15.SharedPropsInternal.Caption = "Copy"
        ButtonTool15.SharedPropsInternal.CustomizerCaption = "Copy"
        Appearance22.Image = My.Resources.Resources.Paste16x16
        ButtonTool16.SharedPropsInternal.AppearancesSmall.Appearance = Appearance22
        ButtonTool16.SharedPropsInternal.Caption = "Paste"
        ButtonTool16.SharedPropsInternal.CustomizerCaption = "Paste"
        Appearance23.Image = My.Resources.Resources.Undo16x16
        ButtonTool17.SharedPropsInternal.AppearancesSmall.Appearance = Appearance23
        ButtonTool17.SharedPropsInternal.Caption = "Undo"
        ButtonTool17.SharedPropsInternal.CustomizerCaption = "Undo"
        Appearance24.Image = My.Resources.Resources.Redo_16x16
        ButtonTool18.SharedPropsInternal.AppearancesSmall.Appearance = Appearance24
        ButtonTool18.SharedPropsInternal.Caption = "Redo"
        ButtonTool18.SharedPropsInternal.CustomizerCaption = "Redo"
        Appearance25.Image = My.Resources.Resources.LeftAlign
        ButtonTool19.SharedPropsInternal.AppearancesSmall.Appearance = Appearance25
        ButtonTool19.SharedPropsInternal.Caption = "Left Align"
        ButtonTool19.SharedPropsInternal.CustomizerCaption = "Left Align"
        ButtonTool19.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Appearance26.Image = My.Resources.Resources.CenterAlign16x16
        ButtonTool20.SharedPropsInternal.AppearancesSmall.Appearance = Appearance26
        ButtonTool20.SharedPropsInternal.Caption = "Center Align"
        ButtonTool20.SharedPropsInternal.CustomizerCaption = "Center Align"
        ButtonTool20.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Appearance27.Image = My.Resources.Resources.RightAlign16x16
        ButtonTool21.SharedPropsInternal.AppearancesSmall.Appearance = Appearance27
        ButtonTool21.SharedPropsInternal.Caption = "Right Align"
        ButtonTool21.SharedPropsInternal.CustomizerCaption = "Right Align"
        ButtonTool21.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Appearance28.Image = My.Resources.Resources.Bullets16x16
        ButtonTool22.SharedPropsInternal.AppearancesSmall.Appearance = Appearance28
        ButtonTool22.SharedPropsInternal.Caption = "Bullet"
        ButtonTool22.SharedPropsInternal.CustomizerCaption = "Bullet"
        Appearance29.Image = My.Resources.Resources.Calendar16x16
        ButtonTool23.SharedPropsInternal.AppearancesSmall.Appearance = Appearance29
        ButtonTool23.SharedPropsInternal.Caption = "Date Time"
        Appearance30.Image = My.Resources.Resources.AutoComplete_16x16
        ButtonTool24.SharedPropsInternal.AppearancesSmall.Appearance = Appearance30
        ButtonTool24.SharedPropsInternal.Caption = "Add New Auto Complete"
        ButtonTool24.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool24.SharedPropsInternal.ToolTipText = "Add New Auto Complete"
        Me.TBSpell.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool5, StateButtonTool6, StateButtonTool7, StateButtonTool8, FontListTool2, ComboBoxTool2, ButtonTool13, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24})
        '
        '_grpExpMemo_Toolbars_Dock_Area_Right
        '
        Me._grpExpMemo_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_Right.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._grpExpMemo_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(696, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_Right.Name = "_grpExpMemo_Toolbars_Dock_Area_Right"
        Me._grpExpMemo_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 87)
        Me._grpExpMemo_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TBSpell
        '
        '_grpExpMemo_Toolbars_Dock_Area_1_Left
        '
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.Location = New System.Drawing.Point(0, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.Name = "_grpExpMemo_Toolbars_Dock_Area_1_Left"
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.Size = New System.Drawing.Size(0, 87)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Left.ToolbarsManager = Me.TBSpell
        '
        '_grpExpMemo_Toolbars_Dock_Area_1_Right
        '
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.Location = New System.Drawing.Point(696, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.Name = "_grpExpMemo_Toolbars_Dock_Area_1_Right"
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.Size = New System.Drawing.Size(0, 87)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Right.ToolbarsManager = Me.TBSpell
        '
        '_grpExpMemo_Toolbars_Dock_Area_Bottom
        '
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 87)
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.Name = "_grpExpMemo_Toolbars_Dock_Area_Bottom"
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(696, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TBSpell
        '
        '_grpExpMemo_Toolbars_Dock_Area_1_Bottom
        '
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.Location = New System.Drawing.Point(0, 87)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.Name = "_grpExpMemo_Toolbars_Dock_Area_1_Bottom"
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.Size = New System.Drawing.Size(696, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Bottom.ToolbarsManager = Me.TBSpell
        '
        '_grpExpMemo_Toolbars_Dock_Area_Top
        '
        Me._grpExpMemo_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_Top.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._grpExpMemo_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_Top.Name = "_grpExpMemo_Toolbars_Dock_Area_Top"
        Me._grpExpMemo_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(696, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TBSpell
        '
        '_grpExpMemo_Toolbars_Dock_Area_1_Top
        '
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.Location = New System.Drawing.Point(0, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.Name = "_grpExpMemo_Toolbars_Dock_Area_1_Top"
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.Size = New System.Drawing.Size(696, 0)
        Me._grpExpMemo_Toolbars_Dock_Area_1_Top.ToolbarsManager = Me.TBSpell
        '
        'pnlGANTT
        '
        Me.pnlGANTT.Controls.Add(Me.gvGANTT)
        Me.pnlGANTT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGANTT.Location = New System.Drawing.Point(0, 0)
        Me.pnlGANTT.Name = "pnlGANTT"
        Me.pnlGANTT.Size = New System.Drawing.Size(872, 141)
        Me.pnlGANTT.TabIndex = 49
        Me.pnlGANTT.Visible = False
        '
        'gvGANTT
        '
        Me.TB.SetContextMenuUltra(Me.gvGANTT, "kMenuGANTT")
        Me.gvGANTT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvGANTT.GridSettings.AllowChangeIndentation = False
        Appearance31.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer))
        Appearance31.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(246, Byte), Integer))
        Appearance31.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance31.BorderColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.gvGANTT.GridSettings.ColumnHeaderAppearance = Appearance31
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Constraint").VisiblePosition = 6
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("ConstraintDateTime").VisiblePosition = 7
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Dependencies").VisiblePosition = 4
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Deadline").VisiblePosition = 8
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Duration").VisiblePosition = 1
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("EndDateTime").VisiblePosition = 3
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Milestone").VisiblePosition = 9
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Name").VisiblePosition = 0
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Notes").VisiblePosition = 10
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("PercentComplete").VisiblePosition = 11
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("Resources").VisiblePosition = 5
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("StartDateTime").VisiblePosition = 2
        Me.gvGANTT.GridSettings.ColumnSettings.GetValue("RowNumber").VisiblePosition = 12
        Me.gvGANTT.Location = New System.Drawing.Point(0, 0)
        Me.gvGANTT.Name = "gvGANTT"
        Me.gvGANTT.Size = New System.Drawing.Size(872, 141)
        Me.gvGANTT.TabIndex = 6
        Me.gvGANTT.TaskSettings.ReadOnly = Infragistics.Win.DefaultableBoolean.True
        DateInterval1.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Years
        CType(DateInterval1, Infragistics.Win.UltraWinSchedule.DateTimeInterval).Visible = False
        DateInterval2.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Months
        CType(DateInterval2, Infragistics.Win.UltraWinSchedule.DateTimeInterval).Visible = False
        DateInterval3.IntervalUnits = Infragistics.Win.UltraWinSchedule.DateIntervalUnits.Weeks
        Me.gvGANTT.TimelineSettings.AdditionalIntervals.Add(CType(DateInterval1, Infragistics.Win.UltraWinSchedule.DateTimeInterval))
        Me.gvGANTT.TimelineSettings.AdditionalIntervals.Add(CType(DateInterval2, Infragistics.Win.UltraWinSchedule.DateTimeInterval))
        Me.gvGANTT.TimelineSettings.AdditionalIntervals.Add(CType(DateInterval3, Infragistics.Win.UltraWinSchedule.DateTimeInterval))
        Me.gvGANTT.TimelineSettings.AllowedDragActions = Infragistics.Win.UltraWinSchedule.BarDragActions.MoveBar
        Me.gvGANTT.TimelineSettings.AutoAddAdditionalInterval = False
        Appearance32.BackColor = System.Drawing.Color.Khaki
        Appearance32.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(210, Byte), Integer))
        Appearance32.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Appearance32.BorderColor = System.Drawing.Color.Gray
        Me.gvGANTT.TimelineSettings.BarSettings.BarAppearance = Appearance32
        Me.gvGANTT.TimelineSettings.BarSettings.BarHeight = 15
        Me.gvGANTT.TimelineSettings.BarSettings.BarTextInside = Infragistics.Win.UltraWinSchedule.TaskUI.BarTextField.PercentComplete
        Appearance33.BackColor = System.Drawing.Color.Goldenrod
        Appearance33.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance33.BorderColor = System.Drawing.Color.Gray
        Me.gvGANTT.TimelineSettings.BarSettings.PercentCompleteBarAppearance = Appearance33
        Me.gvGANTT.TimelineSettings.BarSettings.PercentCompleteBarHeight = 15
        Appearance34.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer))
        Appearance34.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(246, Byte), Integer))
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.gvGANTT.TimelineSettings.ColumnHeaderAppearance = Appearance34
        Appearance35.BackColor = System.Drawing.Color.OldLace
        Me.gvGANTT.TimelineSettings.NonWorkingHourAppearance = Appearance35
        Me.gvGANTT.TimelineSettings.ToolTipSettings.DisplayPercentComplete = Infragistics.Win.DefaultableBoolean.True
        Me.gvGANTT.TimelineSettings.ToolTipSettingsPercentComplete.DisplayPercentComplete = Infragistics.Win.DefaultableBoolean.True
        Me.gvGANTT.TimelineSettings.ToolTipSettingsPercentComplete.DisplayTitle = Infragistics.Win.DefaultableBoolean.True
        Me.gvGANTT.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.gvGANTT.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        Me.gvGANTT.VerticalSplitterMinimumResizeWidth = 10
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.lnkCopy)
        Me.Panel2.Controls.Add(Me.lnkPasteSpecial)
        Me.Panel2.Controls.Add(Me.lnkPaste)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 407)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(872, 28)
        Me.Panel2.TabIndex = 47
        '
        'lnkCopy
        '
        Me.lnkCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkCopy.BackColor = System.Drawing.Color.Transparent
        Me.lnkCopy.Enabled = False
        Me.lnkCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkCopy.Image = My.Resources.Resources.Copy16x16
        Me.lnkCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkCopy.Location = New System.Drawing.Point(648, 6)
        Me.lnkCopy.Name = "lnkCopy"
        Me.lnkCopy.Size = New System.Drawing.Size(52, 16)
        Me.lnkCopy.TabIndex = 39
        Me.lnkCopy.TabStop = True
        Me.lnkCopy.Text = "Copy"
        Me.lnkCopy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lnkPasteSpecial
        '
        Me.lnkPasteSpecial.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkPasteSpecial.BackColor = System.Drawing.Color.Transparent
        Me.lnkPasteSpecial.Enabled = False
        Me.lnkPasteSpecial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkPasteSpecial.Image = My.Resources.Resources.Paste_16x16
        Me.lnkPasteSpecial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkPasteSpecial.Location = New System.Drawing.Point(770, 6)
        Me.lnkPasteSpecial.Name = "lnkPasteSpecial"
        Me.lnkPasteSpecial.Size = New System.Drawing.Size(91, 16)
        Me.lnkPasteSpecial.TabIndex = 38
        Me.lnkPasteSpecial.TabStop = True
        Me.lnkPasteSpecial.Text = "Paste Special"
        Me.lnkPasteSpecial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lnkPaste
        '
        Me.lnkPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkPaste.BackColor = System.Drawing.Color.Transparent
        Me.lnkPaste.Enabled = False
        Me.lnkPaste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkPaste.Image = My.Resources.Resources.Paste_16x16
        Me.lnkPaste.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkPaste.Location = New System.Drawing.Point(711, 6)
        Me.lnkPaste.Name = "lnkPaste"
        Me.lnkPaste.Size = New System.Drawing.Size(52, 16)
        Me.lnkPaste.TabIndex = 38
        Me.lnkPaste.TabStop = True
        Me.lnkPaste.Text = "Paste"
        Me.lnkPaste.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.UltraGroupBox1)
        Me.UltraTabPageControl2.Controls.Add(Me.gridCalView)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(872, 435)
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.cmbInterval)
        Me.UltraGroupBox1.Controls.Add(Me.Label2)
        Me.UltraGroupBox1.Controls.Add(Me.cmbViewByCal)
        Me.UltraGroupBox1.Controls.Add(Me.cmbDate)
        Me.UltraGroupBox1.Controls.Add(Me.Label1)
        Me.UltraGroupBox1.Controls.Add(Me.Label28)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(872, 59)
        Me.UltraGroupBox1.TabIndex = 101
        '
        'cmbInterval
        '
        Appearance36.BackColor = System.Drawing.Color.White
        Me.cmbInterval.Appearance = Appearance36
        Me.cmbInterval.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.cmbInterval.AutoSize = False
        Me.cmbInterval.BackColor = System.Drawing.Color.White
        Me.cmbInterval.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        ValueListItem13.DataValue = "ValueListItem0"
        ValueListItem13.DisplayText = "Week"
        ValueListItem14.DataValue = "ValueListItem1"
        ValueListItem14.DisplayText = "Month"
        Me.cmbInterval.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem13, ValueListItem14})
        Me.cmbInterval.LimitToList = True
        Me.cmbInterval.Location = New System.Drawing.Point(316, 21)
        Me.cmbInterval.Name = "cmbInterval"
        Me.cmbInterval.Size = New System.Drawing.Size(89, 21)
        Me.cmbInterval.TabIndex = 8
        Me.cmbInterval.Text = "Week"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(269, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Interval:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbViewByCal
        '
        Appearance37.BackColor = System.Drawing.Color.White
        Me.cmbViewByCal.Appearance = Appearance37
        Me.cmbViewByCal.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.cmbViewByCal.AutoSize = False
        Me.cmbViewByCal.BackColor = System.Drawing.Color.White
        Me.cmbViewByCal.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbViewByCal.Location = New System.Drawing.Point(59, 21)
        Me.cmbViewByCal.Name = "cmbViewByCal"
        Me.cmbViewByCal.Size = New System.Drawing.Size(189, 21)
        Me.cmbViewByCal.TabIndex = 7
        '
        'cmbDate
        '
        Appearance38.BackColor = System.Drawing.Color.White
        Me.cmbDate.Appearance = Appearance38
        Me.cmbDate.AutoSize = False
        Me.cmbDate.BackColor = System.Drawing.Color.White
        Me.cmbDate.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Appearance39.ForeColor = System.Drawing.Color.Red
        Me.cmbDate.DropDownAppearance = Appearance39
        Me.cmbDate.FormatString = ""
        Me.cmbDate.Location = New System.Drawing.Point(500, 21)
        Me.cmbDate.Name = "cmbDate"
        Me.cmbDate.Nullable = False
        Me.cmbDate.Size = New System.Drawing.Size(135, 21)
        Me.cmbDate.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "View By:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label28.Location = New System.Drawing.Point(434, 23)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(69, 16)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "Start Date:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gridCalView
        '
        Me.gridCalView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB.SetContextMenuUltra(Me.gridCalView, "TBPopupCal")
        UltraGridBand1.GroupHeadersVisible = False
        Me.gridCalView.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.gridCalView.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridCalView.DisplayLayout.DefaultSelectedBackColor = System.Drawing.Color.Empty
        Me.gridCalView.DisplayLayout.DefaultSelectedForeColor = System.Drawing.Color.Empty
        Appearance40.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance40.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance40.BorderColor = System.Drawing.SystemColors.Window
        Me.gridCalView.DisplayLayout.GroupByBox.Appearance = Appearance40
        Appearance41.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridCalView.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance41
        Me.gridCalView.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance42.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance42.BackColor2 = System.Drawing.SystemColors.Control
        Appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance42.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridCalView.DisplayLayout.GroupByBox.PromptAppearance = Appearance42
        Me.gridCalView.DisplayLayout.MaxColScrollRegions = 1
        Me.gridCalView.DisplayLayout.MaxRowScrollRegions = 1
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gridCalView.DisplayLayout.Override.ActiveCellAppearance = Appearance43
        Appearance44.BackColor = System.Drawing.SystemColors.Highlight
        Appearance44.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridCalView.DisplayLayout.Override.ActiveRowAppearance = Appearance44
        Me.gridCalView.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridCalView.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance45.BackColor = System.Drawing.SystemColors.Window
        Me.gridCalView.DisplayLayout.Override.CardAreaAppearance = Appearance45
        Appearance46.BorderColor = System.Drawing.Color.Silver
        Appearance46.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridCalView.DisplayLayout.Override.CellAppearance = Appearance46
        Me.gridCalView.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridCalView.DisplayLayout.Override.CellPadding = 0
        Appearance47.BackColor = System.Drawing.SystemColors.Control
        Appearance47.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance47.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance47.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance47.BorderColor = System.Drawing.SystemColors.Window
        Me.gridCalView.DisplayLayout.Override.GroupByRowAppearance = Appearance47
        Appearance48.TextHAlignAsString = "Left"
        Me.gridCalView.DisplayLayout.Override.HeaderAppearance = Appearance48
        Me.gridCalView.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridCalView.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Appearance49.BorderColor = System.Drawing.Color.Silver
        Me.gridCalView.DisplayLayout.Override.RowAppearance = Appearance49
        Me.gridCalView.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance50.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridCalView.DisplayLayout.Override.TemplateAddRowAppearance = Appearance50
        Me.gridCalView.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.gridCalView.Location = New System.Drawing.Point(-1, 59)
        Me.gridCalView.Name = "gridCalView"
        Me.gridCalView.Size = New System.Drawing.Size(874, 373)
        Me.gridCalView.TabIndex = 100
        Me.gridCalView.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnUpdate
        '
        'frmAllocate_Fill_Panel
        '
        Me.frmAllocate_Fill_Panel.Controls.Add(Me.UltraTabControl1)
        Me.frmAllocate_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmAllocate_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmAllocate_Fill_Panel.Location = New System.Drawing.Point(0, 55)
        Me.frmAllocate_Fill_Panel.Name = "frmAllocate_Fill_Panel"
        Me.frmAllocate_Fill_Panel.Size = New System.Drawing.Size(876, 461)
        Me.frmAllocate_Fill_Panel.TabIndex = 0
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(876, 461)
        Me.UltraTabControl1.TabIndex = 519
        UltraTab1.Key = "kTaskd"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Task Allocation"
        UltraTab2.Key = "kCalView"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Calendar View"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(872, 435)
        '
        '_frmAllocate_Toolbars_Dock_Area_Left
        '
        Me._frmAllocate_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAllocate_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAllocate_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmAllocate_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAllocate_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 55)
        Me._frmAllocate_Toolbars_Dock_Area_Left.Name = "_frmAllocate_Toolbars_Dock_Area_Left"
        Me._frmAllocate_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 461)
        Me._frmAllocate_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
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
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 0
        UltraToolbar2.FloatingSize = New System.Drawing.Size(948, 32)
        ButtonTool25.InstanceProps.IsFirstInGroup = True
        PopupMenuTool1.InstanceProps.IsFirstInGroup = True
        PopupMenuTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool27.InstanceProps.IsFirstInGroup = True
        ButtonTool29.InstanceProps.IsFirstInGroup = True
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool25, ButtonTool26, PopupMenuTool1, PopupMenuTool2, ButtonTool27, ButtonTool28, ButtonTool29, ButtonTool30})
        UltraToolbar2.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar2.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar2.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar2.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar2.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.BelowImage
        UltraToolbar2.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True
        UltraToolbar2.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar2})
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance51.Image = My.Resources.Resources.Help
        ButtonTool31.SharedPropsInternal.AppearancesSmall.Appearance = Appearance51
        ButtonTool31.SharedPropsInternal.Caption = "&Help"
        ButtonTool31.SharedPropsInternal.Category = "Buttons"
        ButtonTool31.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F1
        ButtonTool31.SharedPropsInternal.ToolTipText = "Display Help"
        Appearance52.Image = My.Resources.Resources.PrintReport
        ButtonTool32.SharedPropsInternal.AppearancesSmall.Appearance = Appearance52
        ButtonTool32.SharedPropsInternal.Caption = "&Print"
        ButtonTool32.SharedPropsInternal.Category = "Buttons"
        ButtonTool32.SharedPropsInternal.ToolTipText = "Print"
        Appearance53.Image = My.Resources.Resources.Delete
        ButtonTool33.SharedPropsInternal.AppearancesSmall.Appearance = Appearance53
        ButtonTool33.SharedPropsInternal.Caption = "&Delete"
        ButtonTool33.SharedPropsInternal.Category = "Buttons"
        ButtonTool33.SharedPropsInternal.ToolTipText = "Delete"
        Appearance54.Image = My.Resources.Resources.Close
        ButtonTool34.SharedPropsInternal.AppearancesSmall.Appearance = Appearance54
        ButtonTool34.SharedPropsInternal.Caption = "&Close"
        ButtonTool34.SharedPropsInternal.Category = "Buttons"
        ButtonTool34.SharedPropsInternal.ToolTipText = "Close"
        Appearance55.Image = My.Resources.Resources.AutoFit
        StateButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance55
        StateButtonTool9.SharedPropsInternal.Caption = "Auto Fit"
        StateButtonTool9.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        StateButtonTool9.SharedPropsInternal.ToolTipText = "Auto Fit Columns"
        Appearance56.Image = My.Resources.Resources.AddNew
        ButtonTool35.SharedPropsInternal.AppearancesSmall.Appearance = Appearance56
        ButtonTool35.SharedPropsInternal.Caption = "&New"
        ButtonTool35.SharedPropsInternal.Category = "Buttons"
        ButtonTool35.SharedPropsInternal.ToolTipText = "New"
        Appearance57.Image = My.Resources.Resources.SelectAll
        ButtonTool36.SharedPropsInternal.AppearancesSmall.Appearance = Appearance57
        ButtonTool36.SharedPropsInternal.Caption = "Select &All"
        PopupMenuTool3.SharedPropsInternal.Caption = "TBPopUp"
        PopupMenuTool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool10, StateButtonTool11, ButtonTool37, ButtonTool38, ButtonTool39, ButtonTool40, ButtonTool41, ButtonTool42, ButtonTool43})
        Appearance58.Image = My.Resources.Resources.Select1
        PopupMenuTool4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance58
        PopupMenuTool4.SharedPropsInternal.Caption = "Select"
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool44, ButtonTool45, ButtonTool46})
        Appearance59.Image = My.Resources.Resources.UnSelectAll
        ButtonTool47.SharedPropsInternal.AppearancesSmall.Appearance = Appearance59
        ButtonTool47.SharedPropsInternal.Caption = "Un-Select All"
        Appearance60.Image = My.Resources.Resources.Reverseselect
        ButtonTool48.SharedPropsInternal.AppearancesSmall.Appearance = Appearance60
        ButtonTool48.SharedPropsInternal.Caption = "Reverse Select"
        Appearance61.Image = My.Resources.Resources.Layout
        PopupMenuTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance61
        PopupMenuTool5.SharedPropsInternal.Caption = "Layout"
        PopupMenuTool5.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool12, StateButtonTool13})
        Appearance62.Image = My.Resources.Resources.BestFit
        StateButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance62
        StateButtonTool14.SharedPropsInternal.Caption = "Best Fit"
        Appearance63.Image = My.Resources.Resources.FromBudget2
        ButtonTool49.SharedPropsInternal.AppearancesSmall.Appearance = Appearance63
        ButtonTool49.SharedPropsInternal.Caption = "From &Budget"
        Appearance64.Image = My.Resources.Resources.Tools
        PopupMenuTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance64
        PopupMenuTool6.SharedPropsInternal.Caption = "Tools"
        PopupMenuTool6.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool7, ButtonTool50, ButtonTool51, StateButtonTool15})
        Appearance65.Image = My.Resources.Resources.Email
        ButtonTool52.SharedPropsInternal.AppearancesSmall.Appearance = Appearance65
        ButtonTool52.SharedPropsInternal.Caption = "Send Allocation via Email"
        StateButtonTool16.SharedPropsInternal.Caption = "Gantt View"
        PopupMenuTool8.SharedPropsInternal.Caption = "MenuGANTT"
        ButtonTool54.InstanceProps.IsFirstInGroup = True
        StateButtonTool17.InstanceProps.IsFirstInGroup = True
        PopupMenuTool8.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool53, ButtonTool54, ButtonTool55, ButtonTool56, StateButtonTool17})
        Appearance66.Image = My.Resources.Resources.Refresh
        ButtonTool57.SharedPropsInternal.AppearancesSmall.Appearance = Appearance66
        ButtonTool57.SharedPropsInternal.Caption = "Refresh"
        Appearance67.Image = My.Resources.Resources.Zoomin_24x24
        ButtonTool58.SharedPropsInternal.AppearancesSmall.Appearance = Appearance67
        ButtonTool58.SharedPropsInternal.Caption = "Zoom In"
        Appearance68.Image = My.Resources.Resources.Zoomout_24x24
        ButtonTool59.SharedPropsInternal.AppearancesSmall.Appearance = Appearance68
        ButtonTool59.SharedPropsInternal.Caption = "Zoom Out"
        Appearance69.Image = My.Resources.Resources.Excel
        ButtonTool60.SharedPropsInternal.AppearancesSmall.Appearance = Appearance69
        ButtonTool60.SharedPropsInternal.Caption = "Export to Excel"
        PopupMenuTool9.SharedPropsInternal.Caption = "TBPopupCal"
        PopupMenuTool9.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool61, ButtonTool62, ButtonTool63, ButtonTool64})
        Appearance70.Image = My.Resources.Resources.PrintReport
        ButtonTool65.SharedPropsInternal.AppearancesSmall.Appearance = Appearance70
        ButtonTool65.SharedPropsInternal.Caption = "&Print Gantt View"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool31, ButtonTool32, ButtonTool33, ButtonTool34, StateButtonTool9, ButtonTool35, ButtonTool36, PopupMenuTool3, PopupMenuTool4, ButtonTool47, ButtonTool48, PopupMenuTool5, StateButtonTool14, ButtonTool49, PopupMenuTool6, ButtonTool52, StateButtonTool16, PopupMenuTool8, ButtonTool57, ButtonTool58, ButtonTool59, ButtonTool60, PopupMenuTool9, ButtonTool65})
        '
        '_frmAllocate_Toolbars_Dock_Area_Right
        '
        Me._frmAllocate_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAllocate_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAllocate_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmAllocate_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAllocate_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(876, 55)
        Me._frmAllocate_Toolbars_Dock_Area_Right.Name = "_frmAllocate_Toolbars_Dock_Area_Right"
        Me._frmAllocate_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 461)
        Me._frmAllocate_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        '_frmAllocate_Toolbars_Dock_Area_Top
        '
        Me._frmAllocate_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAllocate_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAllocate_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmAllocate_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAllocate_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmAllocate_Toolbars_Dock_Area_Top.Name = "_frmAllocate_Toolbars_Dock_Area_Top"
        Me._frmAllocate_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(876, 55)
        Me._frmAllocate_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmAllocate_Toolbars_Dock_Area_Bottom
        '
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 516)
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.Name = "_frmAllocate_Toolbars_Dock_Area_Bottom"
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(876, 0)
        Me._frmAllocate_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
        '
        'PrintPreviewDlg
        '
        Me.PrintPreviewDlg.Name = "PrintPreviewDlg"
        Me.PrintPreviewDlg.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        Me.PrintPreviewDlg.ThumbnailAreaVisible = False
        '
        'da_EmpProjData
        '
        Me.da_EmpProjData.DeleteCommand = Me.OleDbDeleteCommand
        Me.da_EmpProjData.InsertCommand = Me.OleDbInsertCommand
        Me.da_EmpProjData.SelectCommand = Me.OleDbSelectCommand
        Me.da_EmpProjData.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "EmployeeProjectData", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("LineID", "LineID"), New System.Data.Common.DataColumnMapping("EmployeeID", "EmployeeID"), New System.Data.Common.DataColumnMapping("ProjectID", "ProjectID"), New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Units", "Units"), New System.Data.Common.DataColumnMapping("IsExpense", "IsExpense"), New System.Data.Common.DataColumnMapping("LastUpdated", "LastUpdated"), New System.Data.Common.DataColumnMapping("IsItemGroup", "IsItemGroup"), New System.Data.Common.DataColumnMapping("IsEmployeeGroup", "IsEmployeeGroup"), New System.Data.Common.DataColumnMapping("StartDate", "StartDate"), New System.Data.Common.DataColumnMapping("EndDate", "EndDate"), New System.Data.Common.DataColumnMapping("Description", "Description"), New System.Data.Common.DataColumnMapping("PercentComplete", "PercentComplete"), New System.Data.Common.DataColumnMapping("TextMemo", "TextMemo"), New System.Data.Common.DataColumnMapping("Priority", "Priority"), New System.Data.Common.DataColumnMapping("PredecessorTask", "PredecessorTask"), New System.Data.Common.DataColumnMapping("Delay", "Delay"), New System.Data.Common.DataColumnMapping("CreatedOn", "CreatedOn"), New System.Data.Common.DataColumnMapping("HasNotification", "HasNotification")})})
        Me.da_EmpProjData.UpdateCommand = Me.OleDbUpdateCommand
        '
        'OleDbDeleteCommand
        '
        Me.OleDbDeleteCommand.CommandText = "DELETE FROM EmployeeProjectData WHERE (LineID = ?)"
        Me.OleDbDeleteCommand.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("Original_LineID", System.Data.OleDb.OleDbType.[Guid], 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "LineID", System.Data.DataRowVersion.Original, Nothing)})
        '
        'OleDbInsertCommand
        '
        Me.OleDbInsertCommand.CommandText = resources.GetString("OleDbInsertCommand.CommandText")
        Me.OleDbInsertCommand.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("LineID", System.Data.OleDb.OleDbType.[Guid], 0, "LineID"), New System.Data.OleDb.OleDbParameter("EmployeeID", System.Data.OleDb.OleDbType.VarWChar, 0, "EmployeeID"), New System.Data.OleDb.OleDbParameter("ProjectID", System.Data.OleDb.OleDbType.VarWChar, 0, "ProjectID"), New System.Data.OleDb.OleDbParameter("ID", System.Data.OleDb.OleDbType.VarWChar, 0, "ID"), New System.Data.OleDb.OleDbParameter("Units", System.Data.OleDb.OleDbType.[Double], 0, "Units"), New System.Data.OleDb.OleDbParameter("IsExpense", System.Data.OleDb.OleDbType.SmallInt, 0, "IsExpense"), New System.Data.OleDb.OleDbParameter("LastUpdated", System.Data.OleDb.OleDbType.[Date], 0, "LastUpdated"), New System.Data.OleDb.OleDbParameter("IsItemGroup", System.Data.OleDb.OleDbType.SmallInt, 0, "IsItemGroup"), New System.Data.OleDb.OleDbParameter("IsEmployeeGroup", System.Data.OleDb.OleDbType.SmallInt, 0, "IsEmployeeGroup"), New System.Data.OleDb.OleDbParameter("StartDate", System.Data.OleDb.OleDbType.[Date], 0, "StartDate"), New System.Data.OleDb.OleDbParameter("EndDate", System.Data.OleDb.OleDbType.[Date], 0, "EndDate"), New System.Data.OleDb.OleDbParameter("Description", System.Data.OleDb.OleDbType.VarWChar, 0, "Description"), New System.Data.OleDb.OleDbParameter("PercentComplete", System.Data.OleDb.OleDbType.[Double], 0, "PercentComplete"), New System.Data.OleDb.OleDbParameter("TextMemo", System.Data.OleDb.OleDbType.LongVarWChar, 0, "TextMemo"), New System.Data.OleDb.OleDbParameter("Priority", System.Data.OleDb.OleDbType.SmallInt, 0, "Priority"), New System.Data.OleDb.OleDbParameter("PredecessorTask", System.Data.OleDb.OleDbType.[Guid], 0, "PredecessorTask"), New System.Data.OleDb.OleDbParameter("Delay", System.Data.OleDb.OleDbType.[Double], 0, "Delay"), New System.Data.OleDb.OleDbParameter("CreatedOn", System.Data.OleDb.OleDbType.[Date], 0, "CreatedOn"), New System.Data.OleDb.OleDbParameter("HasNotification", System.Data.OleDb.OleDbType.SmallInt, 0, "HasNotification")})
        '
        'OleDbSelectCommand
        '
        Me.OleDbSelectCommand.CommandText = "SELECT     EmployeeProjectData.*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "FROM         (EmployeeProjectData INNER JOIN" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                      Project ON EmployeeProjec" & _
            "tData.ProjectID = Project.ProjectID)"
        '
        'OleDbUpdateCommand
        '
        Me.OleDbUpdateCommand.CommandText = resources.GetString("OleDbUpdateCommand.CommandText")
        Me.OleDbUpdateCommand.Parameters.AddRange(New System.Data.OleDb.OleDbParameter() {New System.Data.OleDb.OleDbParameter("LineID", System.Data.OleDb.OleDbType.[Guid], 0, "LineID"), New System.Data.OleDb.OleDbParameter("EmployeeID", System.Data.OleDb.OleDbType.VarWChar, 0, "EmployeeID"), New System.Data.OleDb.OleDbParameter("ProjectID", System.Data.OleDb.OleDbType.VarWChar, 0, "ProjectID"), New System.Data.OleDb.OleDbParameter("ID", System.Data.OleDb.OleDbType.VarWChar, 0, "ID"), New System.Data.OleDb.OleDbParameter("Units", System.Data.OleDb.OleDbType.[Double], 0, "Units"), New System.Data.OleDb.OleDbParameter("IsExpense", System.Data.OleDb.OleDbType.SmallInt, 0, "IsExpense"), New System.Data.OleDb.OleDbParameter("LastUpdated", System.Data.OleDb.OleDbType.[Date], 0, "LastUpdated"), New System.Data.OleDb.OleDbParameter("IsItemGroup", System.Data.OleDb.OleDbType.SmallInt, 0, "IsItemGroup"), New System.Data.OleDb.OleDbParameter("IsEmployeeGroup", System.Data.OleDb.OleDbType.SmallInt, 0, "IsEmployeeGroup"), New System.Data.OleDb.OleDbParameter("StartDate", System.Data.OleDb.OleDbType.[Date], 0, "StartDate"), New System.Data.OleDb.OleDbParameter("EndDate", System.Data.OleDb.OleDbType.[Date], 0, "EndDate"), New System.Data.OleDb.OleDbParameter("Description", System.Data.OleDb.OleDbType.VarWChar, 0, "Description"), New System.Data.OleDb.OleDbParameter("PercentComplete", System.Data.OleDb.OleDbType.[Double], 0, "PercentComplete"), New System.Data.OleDb.OleDbParameter("TextMemo", System.Data.OleDb.OleDbType.LongVarWChar, 0, "TextMemo"), New System.Data.OleDb.OleDbParameter("Priority", System.Data.OleDb.OleDbType.SmallInt, 0, "Priority"), New System.Data.OleDb.OleDbParameter("PredecessorTask", System.Data.OleDb.OleDbType.[Guid], 0, "PredecessorTask"), New System.Data.OleDb.OleDbParameter("Delay", System.Data.OleDb.OleDbType.[Double], 0, "Delay"), New System.Data.OleDb.OleDbParameter("CreatedOn", System.Data.OleDb.OleDbType.[Date], 0, "CreatedOn"), New System.Data.OleDb.OleDbParameter("HasNotification", System.Data.OleDb.OleDbType.SmallInt, 0, "HasNotification"), New System.Data.OleDb.OleDbParameter("Original_LineID", System.Data.OleDb.OleDbType.[Guid], 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "LineID", System.Data.DataRowVersion.Original, Nothing)})
        '
        'frmAllocate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(876, 516)
        Me.TB.SetContextMenuUltra(Me, "TBPopUp")
        Me.Controls.Add(Me.frmAllocate_Fill_Panel)
        Me.Controls.Add(Me._frmAllocate_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmAllocate_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmAllocate_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmAllocate_Toolbars_Dock_Area_Top)
        Me.MinimumSize = New System.Drawing.Size(710, 550)
        Me.Name = "frmAllocate"
        Me.ShowIcon = False
        Me.Text = "Allocate"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.gridEmployeeProjectData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.cmbEmpPrj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPredecessorTask, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmployeeIDForGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProjectIDForGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPrioity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbItemIDForGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpExpMemoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExpMemoBox.ResumeLayout(False)
        Me.grpExpMemo.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGANTT.ResumeLayout(False)
        CType(Me.gvGANTT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        CType(Me.cmbInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbViewByCal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridCalView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmAllocate_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
