<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClientMerge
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
        Me.components = New System.ComponentModel.Container()
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("TBMerge")
        Dim TextBoxTool1 As Infragistics.Win.UltraWinToolbars.TextBoxTool = New Infragistics.Win.UltraWinToolbars.TextBoxTool("kSearch")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGo")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutoFit", "")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutoFit", "")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim TextBoxTool2 As Infragistics.Win.UltraWinToolbars.TextBoxTool = New Infragistics.Win.UltraWinToolbars.TextBoxTool("kSearch")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGo")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me._frmProjDialog_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.TBMerge = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmProjDialog_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmProjDialog_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.frmClientMerge_Fill_Panel = New Infragistics.Win.Misc.UltraPanel()
        Me.lblMergeFrom = New System.Windows.Forms.Label()
        Me.gridClients = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblMergeInto = New System.Windows.Forms.Label()
        Me.cmbMergeClient = New Infragistics.Win.UltraWinGrid.UltraCombo()
        CType(Me.TBMerge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmClientMerge_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmClientMerge_Fill_Panel.SuspendLayout()
        CType(Me.gridClients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cmbMergeClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_frmProjDialog_Toolbars_Dock_Area_Top
        '
        Me._frmProjDialog_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmProjDialog_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmProjDialog_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmProjDialog_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmProjDialog_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmProjDialog_Toolbars_Dock_Area_Top.Margin = New System.Windows.Forms.Padding(4)
        Me._frmProjDialog_Toolbars_Dock_Area_Top.Name = "_frmProjDialog_Toolbars_Dock_Area_Top"
        Me._frmProjDialog_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(532, 55)
        Me._frmProjDialog_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TBMerge
        '
        'TBMerge
        '
        Me.TBMerge.DesignerFlags = 0
        Me.TBMerge.DockWithinContainer = Me
        Me.TBMerge.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.TBMerge.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.TBMerge.ShowFullMenusDelay = 500
        Me.TBMerge.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingSize = New System.Drawing.Size(102, 140)
        TextBoxTool1.InstanceProps.Width = 164
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool3.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TextBoxTool1, ButtonTool1, ButtonTool2, StateButtonTool1, ButtonTool3, ButtonTool4})
        UltraToolbar1.Text = "TBMerge"
        Me.TBMerge.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TBMerge.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBMerge.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[True]
        Me.TBMerge.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBMerge.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBMerge.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBMerge.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBMerge.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        Me.TBMerge.ToolbarSettings.CaptionPlacement = Infragistics.Win.TextPlacement.BelowImage
        Me.TBMerge.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        Me.TBMerge.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance1.Image = My.Resources.Help
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance1
        ButtonTool5.SharedPropsInternal.Caption = "&Help"
        Appearance2.Image = My.Resources.oK
        ButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance2
        ButtonTool6.SharedPropsInternal.Caption = "&OK"
        Appearance3.Image = My.Resources.Cancel
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance3
        ButtonTool7.SharedPropsInternal.Caption = "Ca&ncel"
        Appearance4.Image = My.Resources.AutoFit
        StateButtonTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        StateButtonTool2.SharedPropsInternal.Caption = "Auto Fit"
        StateButtonTool2.SharedPropsInternal.ToolTipText = "Auto Fit Columns"
        Appearance5.Image = My.Resources.Find16x16
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance5
        Me.TBMerge.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool5, ButtonTool6, ButtonTool7, StateButtonTool2, TextBoxTool2, ButtonTool8})
        '
        '_frmProjDialog_Toolbars_Dock_Area_Bottom
        '
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 434)
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Margin = New System.Windows.Forms.Padding(4)
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Name = "_frmProjDialog_Toolbars_Dock_Area_Bottom"
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(532, 0)
        Me._frmProjDialog_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TBMerge
        '
        '_frmProjDialog_Toolbars_Dock_Area_Left
        '
        Me._frmProjDialog_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmProjDialog_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmProjDialog_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmProjDialog_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmProjDialog_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 55)
        Me._frmProjDialog_Toolbars_Dock_Area_Left.Margin = New System.Windows.Forms.Padding(4)
        Me._frmProjDialog_Toolbars_Dock_Area_Left.Name = "_frmProjDialog_Toolbars_Dock_Area_Left"
        Me._frmProjDialog_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 379)
        Me._frmProjDialog_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TBMerge
        '
        '_frmProjDialog_Toolbars_Dock_Area_Right
        '
        Me._frmProjDialog_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmProjDialog_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(191, 219, 255)
        Me._frmProjDialog_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmProjDialog_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmProjDialog_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(532, 55)
        Me._frmProjDialog_Toolbars_Dock_Area_Right.Margin = New System.Windows.Forms.Padding(4)
        Me._frmProjDialog_Toolbars_Dock_Area_Right.Name = "_frmProjDialog_Toolbars_Dock_Area_Right"
        Me._frmProjDialog_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 379)
        Me._frmProjDialog_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TBMerge
        '
        'frmClientMerge_Fill_Panel
        '
        '
        'frmClientMerge_Fill_Panel.ClientArea
        '
        Me.frmClientMerge_Fill_Panel.ClientArea.Controls.Add(Me.lblMergeFrom)
        Me.frmClientMerge_Fill_Panel.ClientArea.Controls.Add(Me.gridClients)
        Me.frmClientMerge_Fill_Panel.ClientArea.Controls.Add(Me.GroupBox1)
        Me.frmClientMerge_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmClientMerge_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmClientMerge_Fill_Panel.Location = New System.Drawing.Point(0, 55)
        Me.frmClientMerge_Fill_Panel.Name = "frmClientMerge_Fill_Panel"
        Me.frmClientMerge_Fill_Panel.Size = New System.Drawing.Size(532, 379)
        Me.frmClientMerge_Fill_Panel.TabIndex = 8
        '
        'lblMergeFrom
        '
        Me.lblMergeFrom.AutoSize = True
        Me.lblMergeFrom.Location = New System.Drawing.Point(8, 14)
        Me.lblMergeFrom.Name = "lblMergeFrom"
        Me.lblMergeFrom.Size = New System.Drawing.Size(137, 13)
        Me.lblMergeFrom.TabIndex = 15
        Me.lblMergeFrom.Text = "1. Select Client(s) to Merge:"
        '
        'gridClients
        '
        Me.gridClients.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridClients.Location = New System.Drawing.Point(5, 38)
        Me.gridClients.Margin = New System.Windows.Forms.Padding(4)
        Me.gridClients.Name = "gridClients"
        Me.gridClients.Size = New System.Drawing.Size(523, 278)
        Me.gridClients.TabIndex = 12
        Me.gridClients.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.lblMergeInto)
        Me.GroupBox1.Controls.Add(Me.cmbMergeClient)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 317)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(523, 57)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        '
        'lblMergeInto
        '
        Me.lblMergeInto.AutoSize = True
        Me.lblMergeInto.Location = New System.Drawing.Point(7, 25)
        Me.lblMergeInto.Name = "lblMergeInto"
        Me.lblMergeInto.Size = New System.Drawing.Size(164, 13)
        Me.lblMergeInto.TabIndex = 16
        Me.lblMergeInto.Text = "2. Select the Client to Merge into:"
        '
        'cmbMergeClient
        '
        Me.cmbMergeClient.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbMergeClient.Location = New System.Drawing.Point(205, 21)
        Me.cmbMergeClient.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbMergeClient.Name = "cmbMergeClient"
        Me.cmbMergeClient.Size = New System.Drawing.Size(293, 20)
        Me.cmbMergeClient.TabIndex = 2
        Me.cmbMergeClient.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'frmClientMerge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(240, 246, 254)
        Me.ClientSize = New System.Drawing.Size(532, 434)
        Me.Controls.Add(Me.frmClientMerge_Fill_Panel)
        Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmProjDialog_Toolbars_Dock_Area_Top)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(548, 472)
        Me.Name = "frmClientMerge"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Merge Clients"
        CType(Me.TBMerge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmClientMerge_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmClientMerge_Fill_Panel.ClientArea.PerformLayout()
        Me.frmClientMerge_Fill_Panel.ResumeLayout(False)
        CType(Me.gridClients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cmbMergeClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TBMerge As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmClientMerge_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Public WithEvents gridClients As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents cmbMergeClient As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblMergeFrom As System.Windows.Forms.Label
    Friend WithEvents lblMergeInto As System.Windows.Forms.Label
End Class
