' Defines the navigator form: its control fields, a shared default instance created on demand, and
' the window setup done in the constructor. DefInstance is the single entry point that builds or
' reuses the form. The constructor runs InitializeComponent first, then turns on double-buffered
' user painting and picks the window state from the global gb_TabMdi flag. Dispose releases the
' component container before the base form cleans up.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmNavCompany
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing store for DefInstance, shared by every caller in the process.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmNavCompany
    Friend WithEvents chkViewbyProject As System.Windows.Forms.CheckBox
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbYear As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblEmptyChart As System.Windows.Forms.Label
    Friend WithEvents lblClose As System.Windows.Forms.Label
    ''' <summary>
    ''' True only while DefInstance's getter is running New, false otherwise.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblEmployee As System.Windows.Forms.Label
    Friend WithEvents ImgEmployee As System.Windows.Forms.Panel
    Friend WithEvents lblPayment As System.Windows.Forms.Label
    Friend WithEvents lblIR As System.Windows.Forms.Label
    Friend WithEvents lblEC As System.Windows.Forms.Label
    Friend WithEvents lblAC As System.Windows.Forms.Label
    Friend WithEvents lblVendor As System.Windows.Forms.Label
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents ImgCompany As System.Windows.Forms.Panel
    Friend WithEvents ImgPayment As System.Windows.Forms.Panel
    Friend WithEvents ImgIR As System.Windows.Forms.Panel
    Friend WithEvents ImgEC As System.Windows.Forms.Panel
    Friend WithEvents ImgAC As System.Windows.Forms.Panel
    Friend WithEvents ImgVendor As System.Windows.Forms.Panel
    Friend WithEvents IMgProject As System.Windows.Forms.Panel
    Friend WithEvents imgClient As System.Windows.Forms.Panel
    Friend WithEvents lblTutorial As System.Windows.Forms.Label
    Friend WithEvents lblRestore As System.Windows.Forms.Label
    Friend WithEvents lblBackup As System.Windows.Forms.Label
    Friend WithEvents ImgTutorial As System.Windows.Forms.Panel
    Friend WithEvents IMgRestore As System.Windows.Forms.Panel
    Friend WithEvents ImgBackup As System.Windows.Forms.Panel
    Friend WithEvents TN1 As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents Chart1 As Infragistics.Win.UltraWinChart.UltraChart
    Friend WithEvents lnklblRpt5 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnklblRpt4 As System.Windows.Forms.LinkLabel

    Private fb_GlowOn As Boolean
    Private _StartXY As Point
    Private _MouseDown As Boolean
    Private fb_FormLoading As Boolean
    ''' <summary>
    ''' Evaluated as a field initializer, so AppPath is read before the constructor body runs.
    ''' </summary>
    Private fs_LoadPath As String = AppPath & "\Misc\Navigator"

#Region "frmNavCompany"

    ''' <summary>
    ''' The getter returns the stored form, or builds a new one when none exists or the old one was
    ''' disposed, so a closed form is replaced on next access; setting Nothing forces a rebuild.
    ''' </summary>
    Public Shared Property DefInstance() As frmNavCompany
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmNavCompany()
                m_InitializingDefInstance = False
            End If
            ' Assigning to the property name sets the getter's return value.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmNavCompany)
            m_vb6FormDefInstance = Value
        End Set
    End Property


    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' UserPaint with AllPaintingInWmPaint skips the separate background erase, and with
        ' DoubleBuffer reduces flicker on redraw.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)


        ' Only when gb_TabMdi is False is the form maximized; otherwise the WindowState from
        ' InitializeComponent stays.
        If gb_TabMdi = False Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing, so it is checked first; the base Dispose is still called in
        ' every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
