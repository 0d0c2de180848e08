Option Strict Off
Option Explicit On

''' <summary>
''' Finds records by ID or name (clients, projects, employees, vendors, activities, expense items)
''' and opens the screen of the one double-clicked, on that record.
''' </summary>
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmSearch
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmSearch
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmSearch()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmSearch)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        gridDetails.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        gridDetails.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        lblSeacrch.Enabled = False
    End Sub

    ''' <summary>Lists the records whose ID or name contains the text; lblSeacrch is enabled while there are some (the export follows it).</summary>
    Private Sub lp_Search()
        Dim ls As String = "%" & txtSearch.Text.Trim & "%"
        Try
            Dim ls_SQL As String = _
                "SELECT ? AS RecordType, ClientID AS ID, ClientCompany AS Name FROM Client WHERE ClientID LIKE ? OR ClientCompany LIKE ? " & _
                "UNION ALL SELECT ?, ProjectID, ProjectName FROM Project WHERE ProjectID LIKE ? OR ProjectName LIKE ? " & _
                "UNION ALL SELECT ?, EmployeeID, EmpLName FROM Employee WHERE isSub=0 AND (EmployeeID LIKE ? OR EmpLName LIKE ? OR EmpFName LIKE ?) " & _
                "UNION ALL SELECT ?, EmployeeID, EmpCompany FROM Employee WHERE isSub=-1 AND (EmployeeID LIKE ? OR EmpCompany LIKE ? OR EmpLName LIKE ?) " & _
                "UNION ALL SELECT ?, ActivityID, ActivityDescription FROM Activity WHERE ActivityID LIKE ? OR ActivityDescription LIKE ? " & _
                "UNION ALL SELECT ?, ExpID, ExpDescription FROM Expense WHERE ExpID LIKE ? OR ExpDescription LIKE ? ORDER BY 1, 2"
            gridDetails.DataSource = clsScreenData.gf_Query(ls_SQL, _
                gs_Client_CusLabels(0), ls, ls, gs_Project_CusLabels(0), ls, ls, gs_Employee_CusLabels(0), ls, ls, ls, _
                gs_Vendor_CusLabels(0), ls, ls, ls, gs_ActivityCode_CusLabels(0), ls, ls, gs_ExpenseCode_CusLabels(0), ls, ls)
            lblSeacrch.Enabled = gridDetails.Rows.Count > 0
            lblSeacrch.Text = gridDetails.Rows.Count & " found"
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            lp_Search()
        End If
    End Sub

    ''' <summary>Opens the screen of the record and makes it the active row there.</summary>
    Private Sub lp_Open()
        If gridDetails.ActiveRow Is Nothing Then Exit Sub
        Dim ls_Type As String = gridDetails.ActiveRow.Cells("RecordType").Value & ""
        Dim ls_ID As String = gridDetails.ActiveRow.Cells("ID").Value & ""
        Dim lf As Form = Nothing
        Dim ls_Grid As String = "", ls_Key As String = ""
        If ls_Type = gs_Client_CusLabels(0) Then
            lf = frmClient.DefInstance : ls_Grid = "gridClient" : ls_Key = "ClientID"
        ElseIf ls_Type = gs_Project_CusLabels(0) Then
            lf = frmProject.DefInstance : ls_Grid = "gridProject" : ls_Key = "ProjectID"
        ElseIf ls_Type = gs_Employee_CusLabels(0) Then
            lf = frmEmp.DefInstance : ls_Grid = "gridEmp" : ls_Key = "EmployeeID"
        ElseIf ls_Type = gs_Vendor_CusLabels(0) Then
            lf = frmVendor.DefInstance : ls_Grid = "gridVendor" : ls_Key = "EmployeeID"
        ElseIf ls_Type = gs_ActivityCode_CusLabels(0) Then
            lf = frmActivity.DefInstance : ls_Grid = "gridActivity" : ls_Key = "ActivityID"
        ElseIf ls_Type = gs_ExpenseCode_CusLabels(0) Then
            lf = frmExpense.DefInstance : ls_Grid = "gridExpense" : ls_Key = "ExpID"
        End If
        If lf Is Nothing Then Exit Sub
        frmMain.DefInstance.fp_AssignParent(lf)
        lf.Show()
        lf.BringToFront()
        clsScreenData.gf_FindRow(CType(lf.Controls.Find(ls_Grid, True)(0), Infragistics.Win.UltraWinGrid.UltraGrid), ls_Key, ls_ID)
    End Sub

    Private Sub gridDetails_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridDetails.DoubleClickRow
        lp_Open()
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSearch"
                lp_Search()
            Case "kOpen"
                lp_Open()
            Case "Export"
                If lblSeacrch.Enabled Then clsScreenData.gp_Export(Me, gridDetails)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
