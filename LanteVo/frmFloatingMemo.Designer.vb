<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFloatingMemo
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kItalics", "")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kUnderline", "")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kStrikeout", "")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim FontListTool2 As Infragistics.Win.UltraWinToolbars.FontListTool = New Infragistics.Win.UltraWinToolbars.FontListTool("kFontList")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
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
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCut")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCopy")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPaste")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUndo")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRedo")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kLeft")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCenter")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRight")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kBullet")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDateTime")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNewAC")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TBSpell = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.frmFloatingMemo_Fill_Panel = New Infragistics.Win.Misc.UltraPanel
        Me.txtMemo = New System.Windows.Forms.RichTextBox
        Me.txtMemoFake = New System.Windows.Forms.TextBox
        CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmFloatingMemo_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmFloatingMemo_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        '_frmTimeCardMemo_Toolbars_Dock_Area_Top
        '
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.Name = "_frmTimeCardMemo_Toolbars_Dock_Area_Top"
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(517, 28)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TBSpell
        '
        'TBSpell
        '
        Me.TBSpell.DesignerFlags = 0
        Me.TBSpell.DockWithinContainer = Me
        Me.TBSpell.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.TBSpell.FloatingToolbarFadeDelay = 10
        Me.TBSpell.MdiMergeable = False
        Me.TBSpell.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
        Me.TBSpell.ShowFullMenusDelay = 500
        Me.TBSpell.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(106, 474)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(312, 72)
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
        UltraToolbar1.Settings.CaptionPlacement = CType(2, Infragistics.Win.TextPlacement)
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        Me.TBSpell.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TBSpell.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBSpell.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[True]
        Appearance1.Image = My.Resources.Resources.Bold16x16
        StateButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance1
        StateButtonTool5.SharedPropsInternal.Caption = "Bold"
        StateButtonTool5.SharedPropsInternal.CustomizerCaption = "Bold"
        StateButtonTool5.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Appearance2.Image = My.Resources.Resources.Italics16x16
        StateButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance2
        StateButtonTool6.SharedPropsInternal.Caption = "Italics"
        StateButtonTool6.SharedPropsInternal.CustomizerCaption = "Italics"
        StateButtonTool6.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Appearance3.Image = My.Resources.Resources.Underline16x16
        StateButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance3
        StateButtonTool7.SharedPropsInternal.Caption = "Underline"
        StateButtonTool7.SharedPropsInternal.CustomizerCaption = "Underline"
        StateButtonTool7.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Appearance4.Image = My.Resources.Resources.StrikeOut16x16
        StateButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        StateButtonTool8.SharedPropsInternal.Caption = "Strikeout"
        StateButtonTool8.SharedPropsInternal.CustomizerCaption = "Strikeout"
        Appearance5.FontData.Name = "Arial"
        FontListTool2.EditAppearance = Appearance5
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
        Appearance6.Image = My.Resources.Resources.SpellCheck16x16
        ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        ButtonTool13.SharedPropsInternal.Caption = "Spell Check"
        ButtonTool13.SharedPropsInternal.CustomizerCaption = "Spell Check"
        ButtonTool13.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F7
        Appearance7.Image = My.Resources.Resources.Cut16x16
        ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        ButtonTool14.SharedPropsInternal.Caption = "Cut"
        ButtonTool14.SharedPropsInternal.CustomizerCaption = "Cut"
        Appearance8.Image = My.Resources.Resources.Copy16x16
        ButtonTool15.SharedPropsInternal.AppearancesSmall.Appearance = Appearance8
        ButtonTool15.SharedPropsInternal.Caption = "Copy"
        ButtonTool15.SharedPropsInternal.CustomizerCaption = "Copy"
        Appearance9.Image = My.Resources.Resources.Paste_16x16
        ButtonTool16.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        ButtonTool16.SharedPropsInternal.Caption = "Paste"
        ButtonTool16.SharedPropsInternal.CustomizerCaption = "Paste"
        Appearance10.Image = My.Resources.Resources.Undo16x16
        ButtonTool17.SharedPropsInternal.AppearancesSmall.Appearance = Appearance10
        ButtonTool17.SharedPropsInternal.Caption = "Undo"
        ButtonTool17.SharedPropsInternal.CustomizerCaption = "Undo"
        Appearance11.Image = My.Resources.Resources.Redo_16x16
        ButtonTool18.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
        ButtonTool18.SharedPropsInternal.Caption = "Redo"
        ButtonTool18.SharedPropsInternal.CustomizerCaption = "Redo"
        Appearance12.Image = My.Resources.Resources.LeftAlign
        ButtonTool19.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        ButtonTool19.SharedPropsInternal.Caption = "Left Align"
        ButtonTool19.SharedPropsInternal.CustomizerCaption = "Left Align"
        ButtonTool19.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Appearance13.Image = My.Resources.Resources.CenterAlign16x16
        ButtonTool20.SharedPropsInternal.AppearancesSmall.Appearance = Appearance13
        ButtonTool20.SharedPropsInternal.Caption = "Center Align"
        ButtonTool20.SharedPropsInternal.CustomizerCaption = "Center Align"
        ButtonTool20.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Appearance14.Image = My.Resources.Resources.RightAlign16x16
        ButtonTool21.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
        ButtonTool21.SharedPropsInternal.Caption = "Right Align"
        ButtonTool21.SharedPropsInternal.CustomizerCaption = "Right Align"
        ButtonTool21.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Appearance15.Image = My.Resources.Resources.Bullets16x16
        ButtonTool22.SharedPropsInternal.AppearancesSmall.Appearance = Appearance15
        ButtonTool22.SharedPropsInternal.Caption = "Bullet"
        ButtonTool22.SharedPropsInternal.CustomizerCaption = "Bullet"
        Appearance16.Image = My.Resources.Resources.Calendar16x16
        ButtonTool23.SharedPropsInternal.AppearancesSmall.Appearance = Appearance16
        ButtonTool23.SharedPropsInternal.Caption = "Date Time"
        Appearance17.Image = My.Resources.Resources.AutoComplete_16x16
        ButtonTool24.SharedPropsInternal.AppearancesSmall.Appearance = Appearance17
        ButtonTool24.SharedPropsInternal.Caption = "Add New Auto Complete"
        ButtonTool24.SharedPropsInternal.DisplayStyle = CType(5, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        ButtonTool24.SharedPropsInternal.ToolTipText = "Add New Auto Complete"
        Me.TBSpell.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool5, StateButtonTool6, StateButtonTool7, StateButtonTool8, FontListTool2, ComboBoxTool2, ButtonTool13, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24})
        '
        '_frmTimeCardMemo_Toolbars_Dock_Area_Bottom
        '
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 226)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.Name = "_frmTimeCardMemo_Toolbars_Dock_Area_Bottom"
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(517, 0)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TBSpell
        '
        '_frmTimeCardMemo_Toolbars_Dock_Area_Left
        '
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 28)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.Name = "_frmTimeCardMemo_Toolbars_Dock_Area_Left"
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 198)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TBSpell
        '
        '_frmTimeCardMemo_Toolbars_Dock_Area_Right
        '
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(517, 28)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.Name = "_frmTimeCardMemo_Toolbars_Dock_Area_Right"
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 198)
        Me._frmTimeCardMemo_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TBSpell
        '
        'frmFloatingMemo_Fill_Panel
        '
        Appearance18.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.frmFloatingMemo_Fill_Panel.Appearance = Appearance18
        '
        'frmFloatingMemo_Fill_Panel.ClientArea
        '
        Me.frmFloatingMemo_Fill_Panel.ClientArea.Controls.Add(Me.txtMemo)
        Me.frmFloatingMemo_Fill_Panel.ClientArea.Controls.Add(Me.txtMemoFake)
        Me.frmFloatingMemo_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmFloatingMemo_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmFloatingMemo_Fill_Panel.Location = New System.Drawing.Point(0, 28)
        Me.frmFloatingMemo_Fill_Panel.Name = "frmFloatingMemo_Fill_Panel"
        Me.frmFloatingMemo_Fill_Panel.Size = New System.Drawing.Size(517, 198)
        Me.frmFloatingMemo_Fill_Panel.TabIndex = 8
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsTab = True
        Me.txtMemo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemo.AutoWordSelection = True
        Me.txtMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMemo.DetectUrls = False
        Me.txtMemo.HideSelection = False
        Me.txtMemo.Location = New System.Drawing.Point(7, 7)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(499, 183)
        Me.txtMemo.TabIndex = 3
        Me.txtMemo.Text = ""
        '
        'txtMemoFake
        '
        Me.txtMemoFake.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemoFake.Location = New System.Drawing.Point(5, 6)
        Me.txtMemoFake.Multiline = True
        Me.txtMemoFake.Name = "txtMemoFake"
        Me.txtMemoFake.Size = New System.Drawing.Size(508, 187)
        Me.txtMemoFake.TabIndex = 506
        '
        'frmFloatingMemo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 226)
        Me.Controls.Add(Me.frmFloatingMemo_Fill_Panel)
        Me.Controls.Add(Me._frmTimeCardMemo_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmTimeCardMemo_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmTimeCardMemo_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmTimeCardMemo_Toolbars_Dock_Area_Top)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(525, 260)
        Me.Name = "frmFloatingMemo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Memo"
        CType(Me.TBSpell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmFloatingMemo_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmFloatingMemo_Fill_Panel.ClientArea.PerformLayout()
        Me.frmFloatingMemo_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TBSpell As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmFloatingMemo_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents _frmTimeCardMemo_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTimeCardMemo_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTimeCardMemo_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTimeCardMemo_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents txtMemoFake As System.Windows.Forms.TextBox
End Class
