' Declares the fields of a timer-control form (toolbar managers, a grid, drop-downs, memo and
' description boxes) and its private state, with a constructor that builds the controls, sets the
' main form instance as owner and stamps the refresh time.
Partial Public Class frmTimerControl
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmTimerControl_Fill_Panel As Panel
    Friend WithEvents _frmTimerControl_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTimerControl_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTimerControl_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmTimerControl_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents gridTimer As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmbActivity As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents ExpandableGroupBox As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtMemo As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFakeMemo As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents TBSpell As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents cmbemp As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents UltraExpandableGroupBoxPanel1_Fill_Panel As Panel
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _UltraExpandableGroupBoxPanel1_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents cmbProject As Infragistics.Win.UltraWinGrid.UltraDropDown

    Dim dt As New DataTable
    Dim fb_SkipEmployeeControl As Boolean = True
    Dim fb_load As Boolean = True

    Dim fb_isMouseDown As Boolean = False

    ''' <summary>
    ''' Default text settings are Arial, size 10, regular style.
    ''' </summary>
    Dim ls_fontName As String = "Arial"
    Dim li_fontsize As Int16 = 10
    Dim fntStyle As FontStyle = FontStyle.Regular

    Dim strDescription As String

    ''' <summary>
    ''' Holds the moment the form was constructed until other code updates it.
    ''' </summary>
    Dim f_dtLastRefreshed As Date
    Dim fb_ByProjectName As Boolean = False

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Owner is set only after InitializeComponent has built the controls; an owned form stays
        ' in front of its owner and is minimized and closed with it.
        Owner = frmMain.DefInstance
        ' Stamping the time here gives the field a real value from the start instead of the Date
        ' default.
        f_dtLastRefreshed = Now()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on the explicit Dispose path; when disposing is False, only
        ' the base cleanup below runs, and the Nothing check skips forms that never created the
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whatever the disposing flag is, so the base form's cleanup is never skipped.
        MyBase.Dispose(disposing)
    End Sub
End Class
