Partial Class frmBilllQuickInvoicesToLedesExportMainWiz

    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBilllQuickInvoicesToLedesExportMainWiz))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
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
        Dim UTlbWizards As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("kUTlbWizards")
        Dim kHelp As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim kCancel As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim kPrevious As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrevious")
        Dim kNext As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNext")
        Dim kFinish As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kFinish")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrevious")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNext")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kFinish")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.PictureBox4.TabIndex = 52
        Me.PictureBox4.TabStop = False
        Me.lblFinishMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFinishMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblFinishMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFinishMessage.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinishMessage.ForeColor = System.Drawing.Color.Black
        Me.lblFinishMessage.Location = New System.Drawing.Point(139, 24)
        Me.lblFinishMessage.Name = "lblFinishMessage"
        Me.lblFinishMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFinishMessage.Size = New System.Drawing.Size(578, 24)
        Me.lblFinishMessage.TabIndex = 51
        Me.lblFinishMessage.Tag = "1000"
        Me.lblFinishMessage.Text = "Finish!"
        Me.lblFinishMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFinishMessageBody.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFinishMessageBody.BackColor = System.Drawing.Color.Transparent
        Me.lblFinishMessageBody.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFinishMessageBody.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinishMessageBody.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFinishMessageBody.Location = New System.Drawing.Point(161, 57)
        Me.lblFinishMessageBody.Name = "lblFinishMessageBody"
        Me.lblFinishMessageBody.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFinishMessageBody.Size = New System.Drawing.Size(538, 76)
        Me.lblFinishMessageBody.TabIndex = 53
        Me.lblFinishMessageBody.Tag = ""
        Me.lblFinishMessageBody.Text = resources.GetString("lblFinishMessageBody.Text")
        Me.lblDoneMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDoneMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblDoneMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDoneMessage.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoneMessage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDoneMessage.Location = New System.Drawing.Point(161, 60)
        Me.lblDoneMessage.Name = "lblDoneMessage"
        Me.lblDoneMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDoneMessage.Size = New System.Drawing.Size(551, 40)
        Me.lblDoneMessage.TabIndex = 55
        Me.lblDoneMessage.Tag = ""
        Me.lblDoneMessage.Text = "VelroVio employee payroll data has been exported successfully."
        Me.localGrid.Location = New System.Drawing.Point(0, 0)
        Me.localGrid.Name = "localGrid"
        Me.localGrid.Size = New System.Drawing.Size(550, 80)
        Me.localGrid.TabIndex = 0
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl1)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl2)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl3)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl4)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl5)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl6)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl7)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl8)
        Me.tabBQTSWizard.Controls.Add(Me.UltraTabPageControl9)
        Me.tabBQTSWizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabBQTSWizard.Location = New System.Drawing.Point(0, 53)
        Me.tabBQTSWizard.Name = "tabBQTSWizard"
        Me.tabBQTSWizard.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabBQTSWizard.Size = New System.Drawing.Size(718, 458)
        Me.tabBQTSWizard.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2007Ribbon
        Me.tabBQTSWizard.TabIndex = 0
        UltraTab1.Key = "kWelcome"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Welcome"
        UltraTab2.Key = "kSelectDB"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Select Database"
        UltraTab5.Key = "kCoName1"
        UltraTab5.TabPage = Me.UltraTabPageControl5
        UltraTab5.Text = "CoName"
        UltraTab8.TabPage = Me.UltraTabPageControl8
        UltraTab8.Text = "tab1"
        UltraTab3.Key = "kInvoice"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Invoice"
        UltraTab4.Key = "kMapAC"
        UltraTab4.TabPage = Me.UltraTabPageControl6
        UltraTab4.Text = "Map AC"
        UltraTab9.Key = "kMapExp"
        UltraTab9.TabPage = Me.UltraTabPageControl9
        UltraTab9.Text = "kMapExp"
        UltraTab7.Key = "kCustomSettings"
        UltraTab7.TabPage = Me.UltraTabPageControl7
        UltraTab7.Text = "CustomSettings"
        UltraTab6.Key = "kFinish"
        UltraTab6.TabPage = Me.UltraTabPageControl4
        UltraTab6.Text = "Finish"
        Me.tabBQTSWizard.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab5, UltraTab8, UltraTab3, UltraTab4, UltraTab9, UltraTab7, UltraTab6})
        Me.tabBQTSWizard.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(718, 458)
        Me.Button1.Location = New System.Drawing.Point(414, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 28)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&Save"
        Me.Button1.UseVisualStyleBackColor = True
        Me.UltraCombo2.LimitToList = True
        Me.UltraCombo2.Location = New System.Drawing.Point(91, 70)
        Me.UltraCombo2.Name = "UltraCombo2"
        Me.UltraCombo2.Size = New System.Drawing.Size(175, 22)
        Me.UltraCombo2.TabIndex = 74
        Me.UltraCombo2.Visible = False
        Me.UltraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.UltraGrid1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.UltraGrid1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid1.DisplayLayout.Override.ActiveCellAppearance = Appearance4
        Appearance5.BackColor = System.Drawing.SystemColors.Highlight
        Appearance5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance = Appearance5
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid1.DisplayLayout.Override.CellAppearance = Appearance7
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid1.DisplayLayout.Override.CellPadding = 0
        Appearance8.BackColor = System.Drawing.SystemColors.Control
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.GroupByRowAppearance = Appearance8
        Appearance9.TextHAlignAsString = "Left"
        Me.UltraGrid1.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.UltraGrid1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid1.DisplayLayout.Override.RowAppearance = Appearance10
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance11
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.Location = New System.Drawing.Point(6, 20)
        Me.UltraGrid1.Name = "UltraGrid1"
        Me.UltraGrid1.Size = New System.Drawing.Size(510, 156)
        Me.UltraGrid1.TabIndex = 0
        Me.UltraGrid1.Text = "gridActMap"
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 53)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.Name = "_frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left"
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 458)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UT
        Me.UT.DesignerFlags = 1
        Me.UT.DockWithinContainer = Me
        Me.UT.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UT.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.UT.MdiMergeable = False
        Me.UT.ShowFullMenusDelay = 500
        Me.UT.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UTlbWizards.DockedColumn = 0
        UTlbWizards.DockedRow = 0
        UTlbWizards.FloatingSize = New System.Drawing.Size(948, 32)
        kHelp.InstanceProps.IsFirstInGroup = True
        UTlbWizards.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {kHelp, kCancel, kPrevious, kNext, kFinish})
        UTlbWizards.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        UTlbWizards.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        UTlbWizards.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.False
        UTlbWizards.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        UTlbWizards.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.Before
        UTlbWizards.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True
        UTlbWizards.Text = "TB"
        Me.UT.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UTlbWizards})
        Me.UT.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.True
        Me.UT.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        Me.UT.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        Me.UT.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.False
        Me.UT.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.False
        Me.UT.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        Me.UT.ToolbarSettings.BorderStyleDocked = Infragistics.Win.UIElementBorderStyle.RaisedSoft
        Me.UT.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance12.Image = My.Resources.Resources.Help
        ButtonTool1.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
        ButtonTool1.SharedPropsInternal.Caption = "&Help"
        ButtonTool1.SharedPropsInternal.Category = "Buttons"
        Appearance13.Image = My.Resources.Resources.Cancel
        ButtonTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance13
        ButtonTool2.SharedPropsInternal.Caption = "&Cancel"
        Appearance14.Image = My.Resources.Resources.Previous
        ButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
        ButtonTool3.SharedPropsInternal.Caption = "&Previous"
        ButtonTool3.SharedPropsInternal.Category = "Buttons"
        Appearance15.Image = My.Resources.Resources._Next
        ButtonTool4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance15
        ButtonTool4.SharedPropsInternal.Caption = "&Next"
        ButtonTool4.SharedPropsInternal.Category = "Buttons"
        Appearance16.Image = My.Resources.Resources.Finish
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance16
        ButtonTool5.SharedPropsInternal.Caption = "&Finish"
        ButtonTool5.SharedPropsInternal.Category = "Buttons"
        ButtonTool5.SharedPropsInternal.Enabled = False
        Me.UT.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5})
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(718, 53)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.Name = "_frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right"
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 458)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UT
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.Name = "_frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top"
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(718, 53)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UT
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 511)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.Name = "_frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom"
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(718, 0)
        Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UT
        Me.AcceptButton = Me.btnVelroVio
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(718, 511)
        Me.Controls.Add(Me.tabBQTSWizard)
        Me.Controls.Add(Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmBilllQuickInvoicesToLedesExportMainWiz_Toolbars_Dock_Area_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmBilllQuickInvoicesToLedesExportMainWiz"
        Me.Text = "Export VelroVio Invoices To LEDES™ Wizard"
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lg_gridInvoices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.UltraTabPageControl8.PerformLayout()
        CType(Me.cmbChronological, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbAssign.ResumeLayout(False)
        Me.grbAssign.PerformLayout()
        CType(Me.uchkDisplayTimeKeeper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbClientMatterID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSalesTaxasSeperate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.ddtEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddtStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkInvDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.chkJtInvOnly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridInvoices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkInvNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.chkMapBQExpCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMapInvoiceCustom1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUseMinMaxDatesInstead, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMapBQActCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkActivityCodeTaskCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMapCustomSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl6.ResumeLayout(False)
        Me.UltraTabPageControl6.PerformLayout()
        CType(Me.cmbClientID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.cmbActivityID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.UltraTabPageControl9.ResumeLayout(False)
        Me.UltraTabPageControl9.PerformLayout()
        CType(Me.cmbExpClientID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.cmbExpenseID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridExpenseMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.UltraTabPageControl7.ResumeLayout(False)
        Me.UltraTabPageControl7.PerformLayout()
        CType(Me.chkFixedProjects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProjectID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.grbSuppressTE.ResumeLayout(False)
        Me.grbSuppressTE.PerformLayout()
        CType(Me.chkSuppressTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTKName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCheckEditor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotalAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkTotalAmt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTimeKeeperID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaskCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdjustmentAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbUseDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCustomFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSalesTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkAdjustmentAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkTaskCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkProjectId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkTimeKeeperID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uchkDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.UltraTabPageControl4.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.localGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabBQTSWizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBQTSWizard.ResumeLayout(False)
        CType(Me.UltraCombo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
