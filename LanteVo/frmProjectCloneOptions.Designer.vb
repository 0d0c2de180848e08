<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectCloneOptions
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
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("TBMerge")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.chkSubProjects = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkProjectRules = New System.Windows.Forms.CheckBox
        Me.chkProjectControl = New System.Windows.Forms.CheckBox
        Me.chkProjectMemos = New System.Windows.Forms.CheckBox
        Me.chkInvTemplates = New System.Windows.Forms.CheckBox
        Me.chkProjectAllocations = New System.Windows.Forms.CheckBox
        Me.chkToDoLists = New System.Windows.Forms.CheckBox
        Me.chkGroupAssoc = New System.Windows.Forms.CheckBox
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmFileAttachment_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmFileAttachment_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmFileAttachment_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.frmProjectCloneOptions_Fill_Panel = New Infragistics.Win.Misc.UltraPanel
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmProjectCloneOptions_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSubProjects
        '
        Me.chkSubProjects.AutoSize = True
        Me.chkSubProjects.Location = New System.Drawing.Point(57, 49)
        Me.chkSubProjects.Name = "chkSubProjects"
        Me.chkSubProjects.Size = New System.Drawing.Size(100, 17)
        Me.chkSubProjects.TabIndex = 0
        Me.chkSubProjects.Text = "All Sub Projects"
        Me.chkSubProjects.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label1.Location = New System.Drawing.Point(33, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(252, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select additional elements you want to clone:"
        '
        'chkProjectRules
        '
        Me.chkProjectRules.AutoSize = True
        Me.chkProjectRules.Location = New System.Drawing.Point(57, 79)
        Me.chkProjectRules.Name = "chkProjectRules"
        Me.chkProjectRules.Size = New System.Drawing.Size(89, 17)
        Me.chkProjectRules.TabIndex = 2
        Me.chkProjectRules.Text = "Project Rules"
        Me.chkProjectRules.UseVisualStyleBackColor = True
        '
        'chkProjectControl
        '
        Me.chkProjectControl.AutoSize = True
        Me.chkProjectControl.Location = New System.Drawing.Point(57, 109)
        Me.chkProjectControl.Name = "chkProjectControl"
        Me.chkProjectControl.Size = New System.Drawing.Size(95, 17)
        Me.chkProjectControl.TabIndex = 3
        Me.chkProjectControl.Text = "Project Control"
        Me.chkProjectControl.UseVisualStyleBackColor = True
        '
        'chkProjectMemos
        '
        Me.chkProjectMemos.AutoSize = True
        Me.chkProjectMemos.Location = New System.Drawing.Point(57, 139)
        Me.chkProjectMemos.Name = "chkProjectMemos"
        Me.chkProjectMemos.Size = New System.Drawing.Size(96, 17)
        Me.chkProjectMemos.TabIndex = 4
        Me.chkProjectMemos.Text = "Project Memos"
        Me.chkProjectMemos.UseVisualStyleBackColor = True
        '
        'chkInvTemplates
        '
        Me.chkInvTemplates.AutoSize = True
        Me.chkInvTemplates.Location = New System.Drawing.Point(308, 139)
        Me.chkInvTemplates.Name = "chkInvTemplates"
        Me.chkInvTemplates.Size = New System.Drawing.Size(113, 17)
        Me.chkInvTemplates.TabIndex = 8
        Me.chkInvTemplates.Text = "Invoice Templates"
        Me.chkInvTemplates.UseVisualStyleBackColor = True
        '
        'chkProjectAllocations
        '
        Me.chkProjectAllocations.AutoSize = True
        Me.chkProjectAllocations.Location = New System.Drawing.Point(308, 109)
        Me.chkProjectAllocations.Name = "chkProjectAllocations"
        Me.chkProjectAllocations.Size = New System.Drawing.Size(113, 17)
        Me.chkProjectAllocations.TabIndex = 7
        Me.chkProjectAllocations.Text = "Project Allocations"
        Me.chkProjectAllocations.UseVisualStyleBackColor = True
        '
        'chkToDoLists
        '
        Me.chkToDoLists.AutoSize = True
        Me.chkToDoLists.Location = New System.Drawing.Point(308, 79)
        Me.chkToDoLists.Name = "chkToDoLists"
        Me.chkToDoLists.Size = New System.Drawing.Size(80, 17)
        Me.chkToDoLists.TabIndex = 6
        Me.chkToDoLists.Text = "To-Do Lists"
        Me.chkToDoLists.UseVisualStyleBackColor = True
        '
        'chkGroupAssoc
        '
        Me.chkGroupAssoc.AutoSize = True
        Me.chkGroupAssoc.Location = New System.Drawing.Point(308, 49)
        Me.chkGroupAssoc.Name = "chkGroupAssoc"
        Me.chkGroupAssoc.Size = New System.Drawing.Size(153, 17)
        Me.chkGroupAssoc.TabIndex = 5
        Me.chkGroupAssoc.Text = "Project Group Associations"
        Me.chkGroupAssoc.UseVisualStyleBackColor = True
        '
        'TB
        '
        Me.TB.DesignerFlags = 0
        Me.TB.DockWithinContainer = Me
        Me.TB.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.TB.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.TB.ShowFullMenusDelay = 500
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 0
        UltraToolbar2.FloatingLocation = New System.Drawing.Point(151, 120)
        UltraToolbar2.FloatingSize = New System.Drawing.Size(102, 140)
        ButtonTool14.InstanceProps.IsFirstInGroup = True
        ButtonTool13.InstanceProps.IsFirstInGroup = True
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool12, ButtonTool14, ButtonTool13})
        UltraToolbar2.Text = "TBMerge"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar2})
        Me.TB.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[True]
        Me.TB.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.CaptionPlacement = Infragistics.Win.TextPlacement.Right
        Me.TB.ToolbarSettings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        appearance10.Image = My.Resources.Resources.Help
        ButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = appearance10
        ButtonTool3.SharedPropsInternal.Caption = "&Help"
        appearance11.Image = My.Resources.Resources.Close
        ButtonTool4.SharedPropsInternal.AppearancesSmall.Appearance = appearance11
        ButtonTool4.SharedPropsInternal.Caption = "&Close"
        appearance12.Image = My.Resources.Resources.oK
        ButtonTool5.SharedPropsInternal.AppearancesLarge.Appearance = appearance12
        appearance13.Image = My.Resources.Resources.oK
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = appearance13
        ButtonTool5.SharedPropsInternal.Caption = "&OK"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool4, ButtonTool5})
        '
        '_frmFileAttachment_Toolbars_Dock_Area_Top
        '
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.Name = "_frmFileAttachment_Toolbars_Dock_Area_Top"
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(547, 55)
        Me._frmFileAttachment_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmFileAttachment_Toolbars_Dock_Area_Bottom
        '
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 238)
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.Name = "_frmFileAttachment_Toolbars_Dock_Area_Bottom"
        Me._frmFileAttachment_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(547, 0)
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
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 183)
        Me._frmFileAttachment_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        '_frmFileAttachment_Toolbars_Dock_Area_Right
        '
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(547, 55)
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.Name = "_frmFileAttachment_Toolbars_Dock_Area_Right"
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 183)
        Me._frmFileAttachment_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        'frmProjectCloneOptions_Fill_Panel
        '
        '
        'frmProjectCloneOptions_Fill_Panel.ClientArea
        '
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkInvTemplates)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkProjectAllocations)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkToDoLists)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkGroupAssoc)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkProjectMemos)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkProjectControl)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkProjectRules)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.Label1)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.Controls.Add(Me.chkSubProjects)
        Me.frmProjectCloneOptions_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmProjectCloneOptions_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmProjectCloneOptions_Fill_Panel.Location = New System.Drawing.Point(0, 55)
        Me.frmProjectCloneOptions_Fill_Panel.Name = "frmProjectCloneOptions_Fill_Panel"
        Me.frmProjectCloneOptions_Fill_Panel.Size = New System.Drawing.Size(547, 183)
        Me.frmProjectCloneOptions_Fill_Panel.TabIndex = 31
        '
        'frmProjectCloneOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(547, 238)
        Me.Controls.Add(Me.frmProjectCloneOptions_Fill_Panel)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmFileAttachment_Toolbars_Dock_Area_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectCloneOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Clone Options"
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmProjectCloneOptions_Fill_Panel.ClientArea.PerformLayout()
        Me.frmProjectCloneOptions_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkSubProjects As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkProjectRules As System.Windows.Forms.CheckBox
    Friend WithEvents chkProjectControl As System.Windows.Forms.CheckBox
    Friend WithEvents chkProjectMemos As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvTemplates As CheckBox
    Friend WithEvents chkProjectAllocations As CheckBox
    Friend WithEvents chkToDoLists As CheckBox
    Friend WithEvents chkGroupAssoc As CheckBox
    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmProjectCloneOptions_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmFileAttachment_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
End Class
