' Maintains the expense codes in one grid, backed by a clsScreenData over the Expense table and
' driven by the toolbar. Freshness is tracked by comparing fd_Loaded, the time this screen last
' read or wrote, with the shared g_dtExpense stamp. lp_Stamp advances both after each successful
' write and stores the stamp in UTC in settings. Refresh and closing both pass through
' ConfirmClose first.
Option Strict Off
Option Explicit On

''' <summary>The expense codes (Expense table): add, edit, delete, export.</summary>
Partial Public Class frmExpense
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmExpense
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmExpense
        Get
            ' IsDisposed catches a form that was closed, which cannot be shown again, so a new one
            ' is built in its place.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmExpense()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmExpense)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fo_Data As clsScreenData
    ''' <summary>
    ''' Time of the last read or own write, compared with g_dtExpense to decide whether a reread is
    ''' due.
    ''' </summary>
    Private fd_Loaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmExpense_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_ExpenseCode_CusLabels(0) & " Codes"
            fo_Data = New clsScreenData("Expense", "SELECT * FROM Expense ORDER BY ExpID")
            fo_Data.gp_PrepareGrid(gridExpense)
            clsScreenData.gp_ApplyRights(TB, gridExpense, gi_ExpenseCodeSec)
            ' If setup throws before fo_Data is assigned, fo_Data stays Nothing, which the
            ' Activated and FormClosing guards check.
            fd_Loaded = Now
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtExpense) and nothing here is pending.</summary>
    Public Sub frmExpense_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Example: the screen is loaded at 10:00 and another screen stamps 10:05, so 10:00 < 10:05
        ' and the grid refills. Pending edits block the refill so that they are not overwritten.
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtExpense OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridExpense, gs_ExpenseCode_CusLabels(0) & " ID")
            Case "kSave"
                If fo_Data.Save(gridExpense) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridExpense, gs_ExpenseCode_CusLabels(0) & " codes") Then lp_Stamp()
            Case "kRefresh"
                ' Both statements after Then belong to the single-line If, so fd_Loaded moves only
                ' when the fill happens.
                If fo_Data.ConfirmClose(gridExpense) Then fo_Data.Fill() : fd_Loaded = Now
                If fo_Data.ConfirmSaved Then lp_Stamp()
            Case "Export"
                clsScreenData.gp_Export(Me, gridExpense)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        g_dtExpense = Now
        ' Moving fd_Loaded along with the stamp keeps this screen's own write from causing a
        ' reread on its next activation.
        fd_Loaded = g_dtExpense
        ff_WriteSettings("GENERAL", "G_DTEXPENSE", Now.ToUniversalTime)
    End Sub

    Private Sub frmExpense_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridExpense) Then e.Cancel = True
        ' ConfirmSaved is checked whether or not the close was cancelled.
        If fo_Data IsNot Nothing AndAlso fo_Data.ConfirmSaved Then lp_Stamp()
    End Sub

End Class
