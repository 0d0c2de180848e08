Partial Class frmTimerControl
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance137 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance138 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance139 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance140 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance141 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance142 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance143 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance131 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance133 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance135 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance136 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance134 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("kTB")
        Dim ButtonTool76 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSpell")
        Dim ButtonTool90 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCut")
        Dim ButtonTool100 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCopy")
        Dim ButtonTool109 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPaste")
        Dim ButtonTool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUndo")
        Dim ButtonTool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRedo")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBold", "")
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kItalics", "")
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kUnderline", "")
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kStrikeout", "")
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLeft")
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCenter")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRight")
        Dim ButtonTool77 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBullet")
        Dim FontListTool1 As Infragistics.Win.UltraWinToolbars.FontListTool = New Infragistics.Win.UltraWinToolbars.FontListTool("kFontList")
        Dim ComboBoxTool1 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("kFontSize")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDateTime")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNewAC")
        Dim StateButtonTool15 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kBold", "")
        Dim Appearance126 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool16 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kItalics", "")
        Dim Appearance127 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool17 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kUnderline", "")
        Dim Appearance128 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool18 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kStrikeout", "")
        Dim Appearance129 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim FontListTool2 As Infragistics.Win.UltraWinToolbars.FontListTool = New Infragistics.Win.UltraWinToolbars.FontListTool("kFontList")
        Dim Appearance130 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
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
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSpell")
        Dim Appearance181 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCut")
        Dim Appearance182 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCopy")
        Dim Appearance183 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPaste")
        Dim Appearance184 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUndo")
        Dim Appearance185 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRedo")
        Dim Appearance186 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLeft")
        Dim Appearance187 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCenter")
        Dim Appearance188 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRight")
        Dim Appearance189 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBullet")
        Dim Appearance190 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDateTime")
        Dim Appearance191 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNewAC")
        Dim Appearance192 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kShow")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStop")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStart")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kLogPopup")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStart")
        Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStop")
        Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kShow")
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLog")
        Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kLogPopup")
        Dim Appearance114 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLog")
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLogAll")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLogSubmit")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLogAll")
        Dim Appearance115 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLogSubmit")
        Dim Appearance107_1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kPopupContextmenu")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kShowHideToolbar", "")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAlwaysOnTop", "")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kShow")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStart")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kStop")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("kLogPopup")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCloseSelected")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kShowHideToolbar", "")
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAlwaysOnTop", "")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCloseSelected")
        Dim Appearance95_1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimerControl))
        Me.frmTimerControl_Fill_Panel = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.gridTimer = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.cmbActivity = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.cmbProject = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.cmbemp = New Infragistics.Win.UltraWinGrid.UltraDropDown
        Me.ExpandableGroupBox = New Infragistics.Win.Misc.UltraExpandableGroupBox
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel = New System.Windows.Forms.Panel
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        Me.txtFakeMemo = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TBSpell = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmTimerControl_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmTimerControl_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmTimerControl_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmTimerControl_Fill_Panel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.gridTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbemp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExpandableGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExpandableGroupBox.SuspendLayout()
        Me.UltraExpandableGroupBoxPanel1.SuspendLayout()
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.SuspendLayout()
        CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmTimerControl_Fill_Panel
        '
        Me.frmTimerControl_Fill_Panel.BackColor = System.Drawing.Color.Transparent
        Me.frmTimerControl_Fill_Panel.Controls.Add(Me.Panel1)
        Me.frmTimerControl_Fill_Panel.Controls.Add(Me.ExpandableGroupBox)
        Me.frmTimerControl_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmTimerControl_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmTimerControl_Fill_Panel.Location = New System.Drawing.Point(0, 36)
        Me.frmTimerControl_Fill_Panel.Name = "frmTimerControl_Fill_Panel"
        Me.frmTimerControl_Fill_Panel.Size = New System.Drawing.Size(464, 167)
        Me.frmTimerControl_Fill_Panel.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gridTimer)
        Me.Panel1.Controls.Add(Me.cmbActivity)
        Me.Panel1.Controls.Add(Me.cmbProject)
        Me.Panel1.Controls.Add(Me.cmbemp)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 146)
        Me.Panel1.TabIndex = 7
        '
        'gridTimer
        '
        Me.gridTimer.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridTimer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridTimer.Location = New System.Drawing.Point(0, 0)
        Me.gridTimer.Name = "gridTimer"
        Me.gridTimer.Size = New System.Drawing.Size(464, 146)
        Me.gridTimer.TabIndex = 0
        '
        'cmbActivity
        '
        Appearance91.BackColor = System.Drawing.SystemColors.Window
        Appearance91.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cmbActivity.DisplayLayout.Appearance = Appearance91
        Me.cmbActivity.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbActivity.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance85.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance85.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance85.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance85.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbActivity.DisplayLayout.GroupByBox.Appearance = Appearance85
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbActivity.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance1
        Me.cmbActivity.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance69.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance69.BackColor2 = System.Drawing.SystemColors.Control
        Appearance69.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance69.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbActivity.DisplayLayout.GroupByBox.PromptAppearance = Appearance69
        Me.cmbActivity.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbActivity.DisplayLayout.MaxRowScrollRegions = 1
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Appearance71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbActivity.DisplayLayout.Override.ActiveCellAppearance = Appearance71
        Appearance137.BackColor = System.Drawing.SystemColors.Highlight
        Appearance137.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbActivity.DisplayLayout.Override.ActiveRowAppearance = Appearance137
        Me.cmbActivity.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbActivity.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance138.BackColor = System.Drawing.SystemColors.Window
        Me.cmbActivity.DisplayLayout.Override.CardAreaAppearance = Appearance138
        Appearance139.BorderColor = System.Drawing.Color.Silver
        Appearance139.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbActivity.DisplayLayout.Override.CellAppearance = Appearance139
        Me.cmbActivity.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbActivity.DisplayLayout.Override.CellPadding = 0
        Appearance140.BackColor = System.Drawing.SystemColors.Control
        Appearance140.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance140.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance140.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance140.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbActivity.DisplayLayout.Override.GroupByRowAppearance = Appearance140
        Appearance141.TextHAlignAsString = "Left"
        Me.cmbActivity.DisplayLayout.Override.HeaderAppearance = Appearance141
        Me.cmbActivity.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbActivity.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance142.BackColor = System.Drawing.SystemColors.Window
        Appearance142.BorderColor = System.Drawing.Color.Silver
        Me.cmbActivity.DisplayLayout.Override.RowAppearance = Appearance142
        Me.cmbActivity.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance143.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbActivity.DisplayLayout.Override.TemplateAddRowAppearance = Appearance143
        Me.cmbActivity.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbActivity.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbActivity.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbActivity.Location = New System.Drawing.Point(261, 32)
        Me.cmbActivity.Name = "cmbActivity"
        Me.cmbActivity.Size = New System.Drawing.Size(50, 65)
        Me.cmbActivity.TabIndex = 5
        Me.cmbActivity.Text = "UltraDropDown1"
        Me.cmbActivity.Visible = False
        '
        'cmbProject
        '
        Appearance87.BackColor = System.Drawing.SystemColors.Window
        Appearance87.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cmbProject.DisplayLayout.Appearance = Appearance87
        Me.cmbProject.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbProject.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance81.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance81.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance81.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance81.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbProject.DisplayLayout.GroupByBox.Appearance = Appearance81
        Appearance93.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbProject.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance93
        Me.cmbProject.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance131.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance131.BackColor2 = System.Drawing.SystemColors.Control
        Appearance131.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance131.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbProject.DisplayLayout.GroupByBox.PromptAppearance = Appearance131
        Me.cmbProject.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbProject.DisplayLayout.MaxRowScrollRegions = 1
        Appearance133.BackColor = System.Drawing.SystemColors.Window
        Appearance133.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbProject.DisplayLayout.Override.ActiveCellAppearance = Appearance133
        Appearance135.BackColor = System.Drawing.SystemColors.Highlight
        Appearance135.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbProject.DisplayLayout.Override.ActiveRowAppearance = Appearance135
        Me.cmbProject.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbProject.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance63.BackColor = System.Drawing.SystemColors.Window
        Me.cmbProject.DisplayLayout.Override.CardAreaAppearance = Appearance63
        Appearance104.BorderColor = System.Drawing.Color.Silver
        Appearance104.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbProject.DisplayLayout.Override.CellAppearance = Appearance104
        Me.cmbProject.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbProject.DisplayLayout.Override.CellPadding = 0
        Appearance136.BackColor = System.Drawing.SystemColors.Control
        Appearance136.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance136.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance136.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance136.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbProject.DisplayLayout.Override.GroupByRowAppearance = Appearance136
        Appearance134.TextHAlignAsString = "Left"
        Me.cmbProject.DisplayLayout.Override.HeaderAppearance = Appearance134
        Me.cmbProject.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbProject.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance86.BackColor = System.Drawing.SystemColors.Window
        Appearance86.BorderColor = System.Drawing.Color.Silver
        Me.cmbProject.DisplayLayout.Override.RowAppearance = Appearance86
        Me.cmbProject.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance96.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbProject.DisplayLayout.Override.TemplateAddRowAppearance = Appearance96
        Me.cmbProject.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbProject.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbProject.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbProject.Location = New System.Drawing.Point(245, 103)
        Me.cmbProject.Name = "cmbProject"
        Me.cmbProject.Size = New System.Drawing.Size(50, 65)
        Me.cmbProject.TabIndex = 5
        Me.cmbProject.Text = "UltraDropDown1"
        Me.cmbProject.Visible = False
        '
        'cmbemp
        '
        Appearance88.BackColor = System.Drawing.SystemColors.Window
        Appearance88.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cmbemp.DisplayLayout.Appearance = Appearance88
        Me.cmbemp.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbemp.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance82.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance82.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance82.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance82.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbemp.DisplayLayout.GroupByBox.Appearance = Appearance82
        Appearance97.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbemp.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance97
        Me.cmbemp.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbemp.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.cmbemp.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbemp.DisplayLayout.MaxRowScrollRegions = 1
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbemp.DisplayLayout.Override.ActiveCellAppearance = Appearance3
        Appearance4.BackColor = System.Drawing.SystemColors.Highlight
        Appearance4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmbemp.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.cmbemp.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cmbemp.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.cmbemp.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cmbemp.DisplayLayout.Override.CellAppearance = Appearance6
        Me.cmbemp.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cmbemp.DisplayLayout.Override.CellPadding = 0
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbemp.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Appearance8.TextHAlignAsString = "Left"
        Me.cmbemp.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.cmbemp.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cmbemp.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Me.cmbemp.DisplayLayout.Override.RowAppearance = Appearance9
        Me.cmbemp.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbemp.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.cmbemp.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbemp.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbemp.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbemp.Location = New System.Drawing.Point(174, 34)
        Me.cmbemp.Name = "cmbemp"
        Me.cmbemp.Size = New System.Drawing.Size(137, 65)
        Me.cmbemp.TabIndex = 10
        Me.cmbemp.Text = "UltraDropDown1"
        Me.cmbemp.Visible = False
        '
        'ExpandableGroupBox
        '
        Me.ExpandableGroupBox.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.ExpandableGroupBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ExpandableGroupBox.Expanded = False
        Me.ExpandableGroupBox.ExpandedSize = New System.Drawing.Size(464, 144)
        Me.ExpandableGroupBox.Location = New System.Drawing.Point(0, 146)
        Me.ExpandableGroupBox.Name = "ExpandableGroupBox"
        Me.ExpandableGroupBox.Size = New System.Drawing.Size(464, 21)
        Me.ExpandableGroupBox.TabIndex = 6
        Me.ExpandableGroupBox.Text = "Memo"
        Me.ExpandableGroupBox.UseAppStyling = False
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.UltraExpandableGroupBoxPanel1_Fill_Panel)
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left)
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right)
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom)
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top)
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(392, 124)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        Me.UltraExpandableGroupBoxPanel1.Visible = False
        '
        'UltraExpandableGroupBoxPanel1_Fill_Panel
        '
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Controls.Add(Me.txtDescription)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Controls.Add(Me.txtMemo)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Controls.Add(Me.txtFakeMemo)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Controls.Add(Me.Label2)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Name = "UltraExpandableGroupBoxPanel1_Fill_Panel"
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.Size = New System.Drawing.Size(392, 124)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.TabIndex = 0
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(6, 97)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(383, 20)
        Me.txtDescription.TabIndex = 4
        Me.txtDescription.Visible = False
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsTab = True
        Me.txtMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMemo.DetectUrls = False
        Me.txtMemo.Location = New System.Drawing.Point(7, 15)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(381, 99)
        Me.txtMemo.TabIndex = 2
        Me.txtMemo.Text = ""
        '
        'txtFakeMemo
        '
        Me.txtFakeMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFakeMemo.Location = New System.Drawing.Point(6, 13)
        Me.txtFakeMemo.Multiline = True
        Me.txtFakeMemo.Name = "txtFakeMemo"
        Me.txtFakeMemo.Size = New System.Drawing.Size(383, 102)
        Me.txtFakeMemo.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Description:"
        Me.Label2.Visible = False
        '
        '_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left
        '
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left"
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 124)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TBSpell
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
        ButtonTool76.InstanceProps.IsFirstInGroup = True
        ButtonTool90.InstanceProps.IsFirstInGroup = True
        ButtonTool52.InstanceProps.IsFirstInGroup = True
        StateButtonTool3.InstanceProps.IsFirstInGroup = True
        ButtonTool41.InstanceProps.IsFirstInGroup = True
        ButtonTool43.InstanceProps.IsFirstInGroup = True
        ComboBoxTool1.InstanceProps.Width = 45
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool76, ButtonTool90, ButtonTool100, ButtonTool109, ButtonTool52, ButtonTool55, StateButtonTool3, StateButtonTool4, StateButtonTool5, StateButtonTool6, ButtonTool41, ButtonTool42, ButtonTool43, ButtonTool77, FontListTool1, ComboBoxTool1, ButtonTool10, ButtonTool12})
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.RightOfImage
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Visible = False
        Me.TBSpell.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TBSpell.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBSpell.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[True]
        Appearance126.Image = My.Resources.Resources.Bold16x16
        StateButtonTool15.SharedPropsInternal.AppearancesSmall.Appearance = Appearance126
        StateButtonTool15.SharedPropsInternal.Caption = "Bold"
        StateButtonTool15.SharedPropsInternal.CustomizerCaption = "Bold"
        StateButtonTool15.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Appearance127.Image = My.Resources.Resources.Italics16x16
        StateButtonTool16.SharedPropsInternal.AppearancesSmall.Appearance = Appearance127
        StateButtonTool16.SharedPropsInternal.Caption = "Italics"
        StateButtonTool16.SharedPropsInternal.CustomizerCaption = "Italics"
        StateButtonTool16.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Appearance128.Image = My.Resources.Resources.Underline16x16
        StateButtonTool17.SharedPropsInternal.AppearancesSmall.Appearance = Appearance128
        StateButtonTool17.SharedPropsInternal.Caption = "Underline"
        StateButtonTool17.SharedPropsInternal.CustomizerCaption = "Underline"
        StateButtonTool17.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Appearance129.Image = My.Resources.Resources.StrikeOut16x16
        StateButtonTool18.SharedPropsInternal.AppearancesSmall.Appearance = Appearance129
        StateButtonTool18.SharedPropsInternal.Caption = "Strikeout"
        StateButtonTool18.SharedPropsInternal.CustomizerCaption = "Strikeout"
        Appearance130.FontData.Name = "Arial"
        FontListTool2.EditAppearance = Appearance130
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
        Appearance181.Image = My.Resources.Resources.SpellCheck16x16
        ButtonTool23.SharedPropsInternal.AppearancesSmall.Appearance = Appearance181
        ButtonTool23.SharedPropsInternal.Caption = "Spell Check"
        ButtonTool23.SharedPropsInternal.CustomizerCaption = "Spell Check"
        ButtonTool23.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F7
        Appearance182.Image = My.Resources.Resources.Cut16x16
        ButtonTool24.SharedPropsInternal.AppearancesSmall.Appearance = Appearance182
        ButtonTool24.SharedPropsInternal.Caption = "Cut"
        ButtonTool24.SharedPropsInternal.CustomizerCaption = "Cut"
        Appearance183.Image = My.Resources.Resources.Copy16x16
        ButtonTool25.SharedPropsInternal.AppearancesSmall.Appearance = Appearance183
        ButtonTool25.SharedPropsInternal.Caption = "Copy"
        ButtonTool25.SharedPropsInternal.CustomizerCaption = "Copy"
        Appearance184.Image = My.Resources.Resources.Paste_16x16
        ButtonTool26.SharedPropsInternal.AppearancesSmall.Appearance = Appearance184
        ButtonTool26.SharedPropsInternal.Caption = "Paste"
        ButtonTool26.SharedPropsInternal.CustomizerCaption = "Paste"
        Appearance185.Image = My.Resources.Resources.Undo16x16
        ButtonTool27.SharedPropsInternal.AppearancesSmall.Appearance = Appearance185
        ButtonTool27.SharedPropsInternal.Caption = "Undo"
        ButtonTool27.SharedPropsInternal.CustomizerCaption = "Undo"
        Appearance186.Image = My.Resources.Resources.Redo_16x16
        ButtonTool28.SharedPropsInternal.AppearancesSmall.Appearance = Appearance186
        ButtonTool28.SharedPropsInternal.Caption = "Redo"
        ButtonTool28.SharedPropsInternal.CustomizerCaption = "Redo"
        Appearance187.Image = My.Resources.Resources.LeftAlign
        ButtonTool29.SharedPropsInternal.AppearancesSmall.Appearance = Appearance187
        ButtonTool29.SharedPropsInternal.Caption = "Left Align"
        ButtonTool29.SharedPropsInternal.CustomizerCaption = "Left Align"
        ButtonTool29.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Appearance188.Image = My.Resources.Resources.CenterAlign16x16
        ButtonTool31.SharedPropsInternal.AppearancesSmall.Appearance = Appearance188
        ButtonTool31.SharedPropsInternal.Caption = "Center Align"
        ButtonTool31.SharedPropsInternal.CustomizerCaption = "Center Align"
        ButtonTool31.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Appearance189.Image = My.Resources.Resources.RightAlign16x16
        ButtonTool32.SharedPropsInternal.AppearancesSmall.Appearance = Appearance189
        ButtonTool32.SharedPropsInternal.Caption = "Right Align"
        ButtonTool32.SharedPropsInternal.CustomizerCaption = "Right Align"
        ButtonTool32.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Appearance190.Image = My.Resources.Resources.Bullets16x16
        ButtonTool33.SharedPropsInternal.AppearancesSmall.Appearance = Appearance190
        ButtonTool33.SharedPropsInternal.Caption = "Bullet"
        ButtonTool33.SharedPropsInternal.CustomizerCaption = "Bullet"
        Appearance191.Image = My.Resources.Resources.Calendar16x16
        ButtonTool34.SharedPropsInternal.AppearancesSmall.Appearance = Appearance191
        ButtonTool34.SharedPropsInternal.Caption = "Date Time"
        Appearance192.Image = My.Resources.Resources.AutoComplete_16x16
        ButtonTool35.SharedPropsInternal.AppearancesSmall.Appearance = Appearance192
        ButtonTool35.SharedPropsInternal.Caption = "Add New Auto Complete"
        ButtonTool35.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool35.SharedPropsInternal.ToolTipText = "Add New Auto Complete"
        Me.TBSpell.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool15, StateButtonTool16, StateButtonTool17, StateButtonTool18, FontListTool2, ComboBoxTool2, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26, ButtonTool27, ButtonTool28, ButtonTool29, ButtonTool31, ButtonTool32, ButtonTool33, ButtonTool34, ButtonTool35})
        '
        '_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right
        '
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(392, 0)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right"
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 124)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TBSpell
        '
        '_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom
        '
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 124)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom"
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(392, 0)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TBSpell
        '
        '_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top
        '
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.Name = "_UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top"
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(392, 0)
        Me._UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TBSpell
        '
        '_frmTimerControl_Toolbars_Dock_Area_Left
        '
        Me._frmTimerControl_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimerControl_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimerControl_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmTimerControl_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimerControl_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 36)
        Me._frmTimerControl_Toolbars_Dock_Area_Left.Name = "_frmTimerControl_Toolbars_Dock_Area_Left"
        Me._frmTimerControl_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 167)
        Me._frmTimerControl_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        '_frmTimerControl_Toolbars_Dock_Area_Right
        '
        Me._frmTimerControl_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimerControl_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimerControl_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmTimerControl_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimerControl_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(464, 36)
        Me._frmTimerControl_Toolbars_Dock_Area_Right.Name = "_frmTimerControl_Toolbars_Dock_Area_Right"
        Me._frmTimerControl_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 167)
        Me._frmTimerControl_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        '_frmTimerControl_Toolbars_Dock_Area_Top
        '
        Me._frmTimerControl_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimerControl_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimerControl_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmTimerControl_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimerControl_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmTimerControl_Toolbars_Dock_Area_Top.Name = "_frmTimerControl_Toolbars_Dock_Area_Top"
        Me._frmTimerControl_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(464, 36)
        Me._frmTimerControl_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmTimerControl_Toolbars_Dock_Area_Bottom
        '
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 203)
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.Name = "_frmTimerControl_Toolbars_Dock_Area_Bottom"
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(464, 0)
        Me._frmTimerControl_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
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
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        PopupMenuTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool5.InstanceProps.IsFirstInGroup = True
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, PopupMenuTool1, ButtonTool4, ButtonTool5})
        UltraToolbar2.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.BelowImage
        UltraToolbar2.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar2.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar2})
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyInMenus
        Appearance105.Image = My.Resources.Resources.Timer
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance105
        ButtonTool7.SharedPropsInternal.Caption = "&New"
        ButtonTool7.SharedPropsInternal.Category = "Buttons"
        Appearance106.Image = My.Resources.Resources.Close
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance106
        ButtonTool8.SharedPropsInternal.Caption = "&Close"
        ButtonTool8.SharedPropsInternal.Category = "Buttons"
        Appearance107.Image = My.Resources.Resources.StartTime
        ButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance107
        ButtonTool9.SharedPropsInternal.Caption = "&Start"
        Appearance108.Image = My.Resources.Resources.Stop1
        ButtonTool11.SharedPropsInternal.AppearancesSmall.Appearance = Appearance108
        ButtonTool11.SharedPropsInternal.Caption = "S&top"
        Appearance109.Image = My.Resources.Resources.Show
        ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance109
        ButtonTool13.SharedPropsInternal.Caption = "Show"
        ButtonTool13.SharedPropsInternal.ToolTipText = "Show Selected Timer"
        Appearance110.Image = My.Resources.Resources.LogTime
        ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance110
        ButtonTool14.SharedPropsInternal.Caption = "&Save Timer"
        Appearance114.Image = My.Resources.Resources.LogTime
        PopupMenuTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance114
        PopupMenuTool2.SharedPropsInternal.Caption = "&Save"
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool36, ButtonTool37, ButtonTool38})
        Appearance115.Image = My.Resources.Resources.LogAll
        ButtonTool39.SharedPropsInternal.AppearancesSmall.Appearance = Appearance115
        ButtonTool39.SharedPropsInternal.Caption = "Save &All"
        Appearance107_1.Image = My.Resources.Resources.submit
        ButtonTool40.SharedPropsInternal.AppearancesSmall.Appearance = Appearance107_1
        ButtonTool40.SharedPropsInternal.Caption = "Save and Submit"
        PopupMenuTool3.SharedPropsInternal.Caption = "PopupContextmenu"
        StateButtonTool2.Checked = True
        StateButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool22.InstanceProps.IsFirstInGroup = True
        ButtonTool19.InstanceProps.IsFirstInGroup = True
        PopupMenuTool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool1, StateButtonTool2, ButtonTool22, ButtonTool20, ButtonTool21, PopupMenuTool4, ButtonTool18, ButtonTool19, ButtonTool17})
        StateButtonTool7.SharedPropsInternal.Caption = "Hide Toolbar"
        StateButtonTool8.Checked = True
        StateButtonTool8.SharedPropsInternal.Caption = "Always on Top"
        Appearance95_1.Image = My.Resources.Resources.CloseSmall14x14
        ButtonTool15.SharedPropsInternal.AppearancesSmall.Appearance = Appearance95_1
        ButtonTool15.SharedPropsInternal.Caption = "Close Selected"
        ButtonTool15.SharedPropsInternal.CustomizerCaption = "Close Selected Timer"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool11, ButtonTool13, ButtonTool14, PopupMenuTool2, ButtonTool39, ButtonTool40, PopupMenuTool3, StateButtonTool7, StateButtonTool8, ButtonTool15})
        '
        'frmTimerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(464, 203)
        Me.TB.SetContextMenuUltra(Me, "kPopupContextmenu")
        Me.Controls.Add(Me.frmTimerControl_Fill_Panel)
        Me.Controls.Add(Me._frmTimerControl_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmTimerControl_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmTimerControl_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmTimerControl_Toolbars_Dock_Area_Top)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(472, 237)
        Me.Name = "frmTimerControl"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "VelroVio Timer Control"
        Me.frmTimerControl_Fill_Panel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.gridTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbActivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbemp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExpandableGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExpandableGroupBox.ResumeLayout(False)
        Me.UltraExpandableGroupBoxPanel1.ResumeLayout(False)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.ResumeLayout(False)
        Me.UltraExpandableGroupBoxPanel1_Fill_Panel.PerformLayout()
        CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
