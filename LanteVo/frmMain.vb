' Main window form whose constructor builds the designer controls and then applies preferences
' read through gf_GetRegistryPrefs. It sets the shared flags gb_TabMdi and gb_NonMdi that choose
' the window style, may load a saved toolbar layout, and shows or hides a main toolbar. The shared
' DefInstance property hands out a single live instance and builds a new one when none exists or
' the last one has been disposed.
Option Strict Off
Option Explicit On
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinSchedule
Imports Microsoft.Win32
Imports BQQBWizard2013
Imports BQMessageBox2013

Partial Public Class frmMain
   Inherits System.Windows.Forms.Form
   Private fb_QBMsgOff As Boolean
   'Printer settings
   Public VelroVioPrinter As New System.Drawing.Printing.PrintDocument()
   Private sSQL As String
   Friend fs_CurrentNavigator As String = "frmNavRole"
   ''' <summary>
   ''' Nullable, so it holds Nothing until a time is assigned.
   ''' </summary>
   Friend gdNotified As DateTime?
   Public fb_IgnoreToolClick As Boolean = True

   Private fb_SkipEmployeeControl As Boolean

   Private Shared m_vb6FormDefInstance As frmMain
   Private Shared m_InitializingDefInstance As Boolean

   Friend WithEvents sbFrmMain As System.Windows.Forms.StatusStrip
   Friend WithEvents Panel0 As System.Windows.Forms.ToolStripStatusLabel
   Friend WithEvents Panel1 As System.Windows.Forms.ToolStripStatusLabel
   Friend WithEvents Panel2 As System.Windows.Forms.ToolStripStatusLabel
   Friend WithEvents _frmMainAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
   Friend WithEvents DockfrmMain As Infragistics.Win.UltraWinDock.UltraDockManager
   Friend WithEvents _frmMainUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
   Friend WithEvents _frmMainUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
   Friend WithEvents _frmMainUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
   Friend WithEvents _frmMainUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
   Friend WithEvents WindowDockingArea1 As Infragistics.Win.UltraWinDock.WindowDockingArea
   Friend WithEvents DockableWindow1 As Infragistics.Win.UltraWinDock.DockableWindow
   Friend WithEvents MainTabbedCtr As Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
   Friend WithEvents TmrMain As System.Windows.Forms.Timer
   Friend WithEvents BGWorkerMain As System.ComponentModel.BackgroundWorker
   Friend WithEvents tmrRecurring As System.Windows.Forms.Timer

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Friend WithEvents diaFileOpen As System.Windows.Forms.OpenFileDialog
   Friend WithEvents PrtDialog As System.Windows.Forms.PrintDialog
   Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
   Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
   Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
   Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
   Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
   Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
   Friend WithEvents MainMenu As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
   Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
   Friend WithEvents _frmMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
   Friend WithEvents _frmMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
   Friend WithEvents _frmMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
   Friend WithEvents FontDialog As System.Windows.Forms.FontDialog
   Friend WithEvents mycalc As Infragistics.Win.UltraWinSchedule.UltraCalendarLook
   Friend WithEvents MainExpBar As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
   Friend WithEvents splMain As System.Windows.Forms.Splitter

   Public Shared Property DefInstance() As frmMain
      Get
         ' Checking IsDisposed as well as Nothing means callers get a new form rather than a
         ' disposed one, for example after the window has been closed.
         If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
            m_InitializingDefInstance = True
            m_vb6FormDefInstance = New frmMain()
            m_InitializingDefInstance = False
         End If
         DefInstance = m_vb6FormDefInstance
      End Get
      Set(ByVal Value As frmMain)
         ' Assigning Nothing makes the next Get build a new instance.
         m_vb6FormDefInstance = Value
      End Set
   End Property

   Public Sub New()

      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      Dim vt_Value As Object

      ' Appending "" turns a Nothing preference into an empty string, so Trim cannot fail on it; a
      ' blank value then defaults to tabbed MDI.
      vt_Value = gf_GetRegistryPrefs("GENERAL", "TABBED_MDI_SCREENS") & ""
      If vt_Value.ToString.Trim.Length = 0 Then vt_Value = True

      ' With Option Strict Off the stored text is converted to Boolean for this comparison, so it
      ' should hold text such as "True" or "False"; only a value that converts to False turns
      ' tabbed MDI off.
      If vt_Value = False Then
         gb_TabMdi = False
      Else
         gb_TabMdi = True
      End If

      ' Blank defaults to False; any other value switches to non-MDI windows and also clears the
      ' tabbed flag set above, so this preference must be read after the tabbed one.
      vt_Value = gf_GetRegistryPrefs("GENERAL", "NON_MDI_SCREENS") & ""
      If vt_Value.ToString.Trim.Length = 0 Then vt_Value = False

      If vt_Value <> False Then
         gb_NonMdi = True
         gb_TabMdi = False
      End If

      ' The empty Then branch means the toolbar layout is loaded unless the hide flag is set and
      ' the user is not SUPERVISOR; for example, with the flag True and user "SUPERVISOR" it still
      ' loads.
      If gb_HideFeaturesThatIDontHaveAccess And gs_UserID <> "SUPERVISOR" Then
      Else
         gp_LoadSaveToolbar(Me, True)
      End If
      vt_Value = gf_GetRegistryPrefs("GENERAL", "SHOW_MAIN_TOOLBAR") & ""

      ' Only a blank or "0" preference hides the toolbar, so a missing entry leaves it hidden and
      ' "1" shows it.
      If vt_Value.ToString.Trim = "" Or vt_Value.ToString.Trim = "0" Then
         Me.MainMenu.Toolbars(1).Visible = False
      Else
         Me.MainMenu.Toolbars(1).Visible = True
      End If
   End Sub

   'Form overrides dispose to clean up the component list.
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      ' Designer components are released only on an explicit Dispose, not during finalization; the
      ' base form is disposed in both cases.
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub
End Class
