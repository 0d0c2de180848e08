' Holds the fields, constructor and disposal of a dialog form built on Infragistics toolbar, tab,
' grid and combo controls. The constructor builds the designer controls, records the dialog type
' and account detail, adjusts the toolbar, then runs fp_InitializeForm. The fields hold state
' shared across the class's other parts: the dialog type, OleDb adapters with their DataSet, mouse
' and font settings, and two flags that other code can set.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Data.SqlClient

Partial Public Class frmGenDialog
    Inherits System.Windows.Forms.Form

    Dim fs_accountDetail As String
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlGenDlg As System.Windows.Forms.Panel
    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmProjDialog_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tbGenDlg As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents cmbMethod As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents datePay As System.Windows.Forms.DateTimePicker
    Friend WithEvents ExpandableGroupBoxMemo As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents txtCliNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents txtMemoFake As System.Windows.Forms.TextBox
    Friend WithEvents txtPayAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents gridCustomListDetail As Infragistics.Win.UltraWinGrid.UltraGrid

    Private m_DialogType As String
    Private daCustomddList As OleDbDataAdapter
    Private daCustomddListDetail As OleDbDataAdapter
    Private dsCustomFields As DataSet
    ''' <summary>
    ''' Declared As Object, so the False default is stored boxed rather than as a Boolean.
    ''' </summary>
    Friend fb_DCAAPasswordChange As Object = False
    Private foArray As Object
    Private fb_isMouseDown As Boolean
    ''' <summary>
    ''' These three fields start as Arial, size 10, regular style.
    ''' </summary>
    Private ls_fontName As String = "Arial"
    Private li_fontsize As Short = 10
    Private fntStyle As FontStyle = FontStyle.Regular
    Friend fb_OpenedFromBillRev As Boolean = False

#If False Then ' DialogType stands twice; the build takes the full property of frmGenDialog.Initialize.vb.
    Public Property DialogType As frmGenDialog.DlgType
#End If

    ''' <summary>
    ''' AccountDetail is optional; when omitted, fs_accountDetail holds an empty string.
    ''' </summary>
    Public Sub New(ByVal dgType As frmGenDialog.DlgType, Optional ByVal AccountDetail As String = "")
        InitializeComponent()
        ' The wait cursor is set before the slower setup below runs.
        Cursor.Current = Cursors.WaitCursor
        ' DialogType and fs_accountDetail are both assigned before fp_InitializeForm is called, so
        ' both values are already in place when it runs.
        DialogType = dgType
        mdlGProc.gp_HideToolBarTools(TB, False)
        fs_accountDetail = AccountDetail
        fp_InitializeForm()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (disposing True), and
        ' only if the designer created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on every call, whatever the branch above did.
        MyBase.Dispose(disposing)
    End Sub
End Class
