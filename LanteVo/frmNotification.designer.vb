Imports Infragistics.Win.UltraWinGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotification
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
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("TBMerge")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutoFit", "")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRemove")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutoFit", "")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRemove")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popUpTB")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutoFit", "")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRemove")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNotification))
        Me.grdNotification = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.chkActive = New System.Windows.Forms.CheckBox
        Me.chkShowVendors = New System.Windows.Forms.CheckBox
        Me.cmbEmployee = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbNotificationUpon = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.cmbNotificationType = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me._frmFileAttachment_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmFileAttachment_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmFileAttachment_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.frmNotification_Fill_Panel = New System.Windows.Forms.Panel
        CType(Me.grdNotification, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbNotificationUpon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbNotificationType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmNotification_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdNotification
        '
        Me.grdNotification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdNotification.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdNotification.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControl
        Me.grdNotification.Location = New System.Drawing.Point(1, 1)
        Me.grdNotification.Name = "grdNotification"
        Me.grdNotification.Size = New System.Drawing.Size(585, 193)
        Me.grdNotification.TabIndex = 13
        '
        'chkActive
        '
        Me.chkActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(4, 200)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(110, 17)
        Me.chkActive.TabIndex = 15
        Me.chkActive.Text = "Show Active Only"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'chkShowVendors
        '
        Me.chkShowVendors.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowVendors.AutoSize = True
        Me.chkShowVendors.Location = New System.Drawing.Point(120, 200)
        Me.chkShowVendors.Name = "chkShowVendors"
        Me.chkShowVendors.Size = New System.Drawing.Size(95, 17)
        Me.chkShowVendors.TabIndex = 16
        Me.chkShowVendors.Text = "Show Vendors"
        Me.chkShowVendors.UseVisualStyleBackColor = True
        '
        'cmbEmployee
        '
        Me.cmbEmployee.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbEmployee.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbEmployee.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbEmployee.LimitToList = True
        Me.cmbEmployee.Location = New System.Drawing.Point(3, 43)
        Me.cmbEmployee.Name = "cmbEmployee"
        Me.cmbEmployee.Size = New System.Drawing.Size(128, 20)
        Me.cmbEmployee.TabIndex = 45
        Me.cmbEmployee.Visible = False
        '
        'cmbNotificationUpon
        '
        Me.cmbNotificationUpon.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbNotificationUpon.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbNotificationUpon.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbNotificationUpon.LimitToList = True
        Me.cmbNotificationUpon.Location = New System.Drawing.Point(137, 43)
        Me.cmbNotificationUpon.Name = "cmbNotificationUpon"
        Me.cmbNotificationUpon.Size = New System.Drawing.Size(128, 20)
        Me.cmbNotificationUpon.TabIndex = 45
        Me.cmbNotificationUpon.Visible = False
        '
        'cmbNotificationType
        '
        Me.cmbNotificationType.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbNotificationType.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbNotificationType.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cmbNotificationType.LimitToList = True
        Me.cmbNotificationType.Location = New System.Drawing.Point(282, 43)
        Me.cmbNotificationType.Name = "cmbNotificationType"
        Me.cmbNotificationType.Size = New System.Drawing.Size(128, 20)
        Me.cmbNotificationType.TabIndex = 45
        Me.cmbNotificationType.Visible = False
        '
        '_frmFileAttachment_Toolbars_Dock_Area_Top
        '
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.Name = "_frmFileAttachment_Toolbars_Dock_Area_Top"
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(587, 55)
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        'TB
        '
        Me.TB.DesignerFlags = 1
        Me.TB.DockWithinContainer = Me
        Me.TB.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.TB.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.TB.ShowFullMenusDelay = 500
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(151, 120)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(102, 140)
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, StateButtonTool1, ButtonTool2, ButtonTool4})
        UltraToolbar1.Text = "TBMerge"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TB.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[True]
        Me.TB.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.CaptionPlacement = Infragistics.Win.TextPlacement.FloatingToolBar
        Me.TB.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance6.Image = My.Resources.Help
        ButtonTool5.SharedProps.AppearancesSmall.Appearance = Appearance6
        ButtonTool5.SharedProps.Caption = "&Help"
        Appearance7.Image = My.Resources.Close
        ButtonTool6.SharedProps.AppearancesSmall.Appearance = Appearance7
        ButtonTool6.SharedProps.Caption = "&Close"
        Appearance2.Image = My.Resources.AutoFit
        StateButtonTool2.SharedProps.AppearancesSmall.Appearance = Appearance2
        StateButtonTool2.SharedProps.Caption = "Auto Fit"
        StateButtonTool2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        StateButtonTool2.SharedProps.ToolTipText = "Auto Fit Columns"
        Appearance8.Image = My.Resources.Delete
        ButtonTool10.SharedProps.AppearancesSmall.Appearance = Appearance8
        ButtonTool10.SharedProps.Caption = "Remove"
        ButtonTool10.SharedProps.CustomizerCaption = "Remove"
        ButtonTool10.SharedProps.ToolTipText = "Remove  Link to Selected File(s)"
        PopupMenuTool4.SharedProps.Caption = "popUpTB"
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, StateButtonTool3, ButtonTool7, ButtonTool8})
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool5, ButtonTool6, StateButtonTool2, ButtonTool10, PopupMenuTool4})
        '
        '_frmFileAttachment_Toolbars_Dock_Area_Bottom
        '
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 276)
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.Name = "_frmFileAttachment_Toolbars_Dock_Area_Bottom"
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(587, 0)
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
        '
        '_frmFileAttachment_Toolbars_Dock_Area_Left
        '
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 55)
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.Name = "_frmFileAttachment_Toolbars_Dock_Area_Left"
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 221)
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        '_frmFileAttachment_Toolbars_Dock_Area_Right
        '
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(587, 55)
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.Name = "_frmFileAttachment_Toolbars_Dock_Area_Right"
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 221)
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        'frmNotification_Fill_Panel
        '
        Me.frmNotification_Fill_Panel.Controls.Add(Me.cmbNotificationType)
        Me.frmNotification_Fill_Panel.Controls.Add(Me.cmbNotificationUpon)
        Me.frmNotification_Fill_Panel.Controls.Add(Me.cmbEmployee)
        Me.frmNotification_Fill_Panel.Controls.Add(Me.chkShowVendors)
        Me.frmNotification_Fill_Panel.Controls.Add(Me.chkActive)
        Me.frmNotification_Fill_Panel.Controls.Add(Me.grdNotification)
        Me.frmNotification_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmNotification_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmNotification_Fill_Panel.Location = New System.Drawing.Point(0, 55)
        Me.frmNotification_Fill_Panel.Name = "frmNotification_Fill_Panel"
        Me.frmNotification_Fill_Panel.Size = New System.Drawing.Size(587, 221)
        Me.frmNotification_Fill_Panel.TabIndex = 54
        '
        'frmNotification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(587, 276)
        Me.TB.SetContextMenuUltra(Me, "popUpTB")
        Me.Controls.Add(Me.frmNotification_Fill_Panel)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Top)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(595, 310)
        Me.Name = "frmNotification"
        Me.Text = "Notification List"
        CType(Me.grdNotification, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbNotificationUpon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbNotificationType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmNotification_Fill_Panel.ResumeLayout(False)
        Me.frmNotification_Fill_Panel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdNotification As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowVendors As System.Windows.Forms.CheckBox
    Friend WithEvents cmbEmployee As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbNotificationUpon As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbNotificationType As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmNotification_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
End Class
