' Shows every member of the employee, activity and expense groups in one read-only grid. The grid
' is loaded when the form loads and again on Refresh. A single query unions the three detail
' tables under shared column names, and each row's kind is the first custom label for employees,
' activities or expenses.
Option Strict Off
Option Explicit On

''' <summary>Who belongs to which group: the members of the employee, activity and expense groups.</summary>
Partial Public Class frmGrouping
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmGrouping
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmGrouping
        Get
            ' A disposed form cannot be shown again, so once the screen has been closed the next
            ' read builds a new one. Until then, every read returns the same instance.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmGrouping()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmGrouping)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmGrouping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        Me.Text = "Groups"
        ' The screen has no save, so editing and deleting are blocked rather than allowed and then
        ' lost on the next refresh.
        gridGrouped.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        gridGrouped.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        lp_Fill()
    End Sub

    ''' <summary>Reads the group members, one row per group and member.</summary>
    Private Sub lp_Fill()
        Try
            ' The three ? take the labels in order. UNION ALL keeps duplicate rows, and the column
            ' names come from the first SELECT. ORDER BY 1, 2, 3 sorts by position, so the kinds
            ' sort by label text: labels Employee, Activity, Expense list the activity groups
            ' first.
            gridGrouped.DataSource = clsScreenData.gf_Query("SELECT ? AS GroupType, EGID AS GroupID, EmployeeID AS MemberID FROM EmployeeGroupDetail" & _
                " UNION ALL SELECT ?, AGID, ActivityID FROM ActivityGroupDetail UNION ALL SELECT ?, XGID, ExpID FROM ExpenseGroupDetail ORDER BY 1, 2, 3", _
                gs_Employee_CusLabels(0), gs_ActivityCode_CusLabels(0), gs_ExpenseCode_CusLabels(0))
        Catch ex As Exception
            ' If the query fails, the DataSource is never assigned, so the grid keeps whatever it
            ' showed before.
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                lp_Fill()
            Case "Export"
                clsScreenData.gp_Export(Me, gridGrouped)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
