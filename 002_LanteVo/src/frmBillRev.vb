Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Billing review: for each project, the billable time and expenses not yet invoiced (hours, time
''' charges, expense charges and their total), for all clients and projects or one of each.
''' </summary>
Partial Public Class frmBillRev
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmBillRev
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmBillRev
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmBillRev()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmBillRev)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fdt_Proj As DataTable
    Private fd_ListsLoaded As Date
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblClient.Text = gs_Client_CusLabels(0) & ":"
        lblProj.Text = gs_Project_CusLabels(0) & ":"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Fills the client and project lists ("ALL", "CLIENT" or "PROJECT") when they are new or their
    ''' records changed, pb_Reset clearing the choices, and refreshes the review when its entries changed.
    ''' Also run by the main window's background refresh.
    ''' </summary>
    Friend Sub subFillCombos(ByVal pb_Reset As Boolean, ByVal ps_Which As String)
        Try
            Dim lb_Lists As Boolean = fdt_Proj Is Nothing OrElse fd_ListsLoaded < g_dtProject OrElse fd_ListsLoaded < g_dtClient
            If lb_Lists AndAlso (ps_Which = "ALL" OrElse ps_Which = "CLIENT") Then
                Dim lo_Value As Object = If(pb_Reset, Nothing, cmbClient.Value)
                Dim ldt_Client As DataTable = TEData.Table(cnGlobal, "SELECT ClientID, ClientLName, ClientFName, ClientCompany FROM Client ORDER BY ClientID")
                TEData.BindCombo(cmbClient, ldt_Client, "ClientID")
                cmbClient.Value = If(TEData.InList(ldt_Client, "ClientID", lo_Value), lo_Value, Nothing)
            End If
            If lb_Lists AndAlso (ps_Which = "ALL" OrElse ps_Which = "PROJECT") Then
                Dim lo_Value As Object = If(pb_Reset, Nothing, cmbProject.Value)
                fdt_Proj = TEData.ProjectList(cnGlobal)
                TEData.BindCombo(cmbProject, fdt_Proj, "ProjectID")
                cmbProject.Value = If(TEData.InList(fdt_Proj, "ProjectID", lo_Value), lo_Value, Nothing)
            End If
            If lb_Lists Then fd_ListsLoaded = Now
            If pb_Reset OrElse fp_Signature() <> fs_Loaded Then fp_Fill()
        Catch ex As Exception
        End Try
    End Sub

    Private Function fp_Signature() As String
        Return TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM TimeEntry WHERE TransactionID IS NULL AND TEBill <> 0") & "|" &
            TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM ExpenseLog WHERE TransactionID IS NULL AND ELBillable <> 0") & "|" & cmbClient.Value & "|" & cmbProject.Value
    End Function

    Private Sub fp_Fill()
        Try
            Dim ldt_Time As DataTable = TEData.Table(cnGlobal, "SELECT ProjectID, SUM(TEHours) AS Hours, SUM(TEHours * TEBillRate * IIF(WUD IS NULL, 1, WUD)) AS Amount FROM TimeEntry WHERE TransactionID IS NULL AND TEBill <> 0 GROUP BY ProjectID")
            Dim ldt_Exp As DataTable = TEData.Table(cnGlobal, "SELECT ProjectID, SUM(ELChgAmt) AS Amount FROM ExpenseLog WHERE TransactionID IS NULL AND ELBillable <> 0 GROUP BY ProjectID")
            Dim ldt_Rev As New DataTable("Review")
            For Each ls_Col As String In New String() {"ProjectID", "ProjectName", "ClientID"}
                ldt_Rev.Columns.Add(ls_Col, GetType(String))
            Next
            For Each ls_Col As String In New String() {"Hours", "TimeAmt", "ExpAmt", "Total"}
                ldt_Rev.Columns.Add(ls_Col, GetType(Decimal)).DefaultValue = 0D
            Next
            For Each lo_Proj As DataRow In TEData.Table(cnGlobal, "SELECT ProjectID, ProjectName, ClientID FROM Project ORDER BY ProjectID").Rows
                If cmbProject.Value & "" <> "" AndAlso lo_Proj("ProjectID") & "" <> cmbProject.Value & "" Then Continue For
                If cmbClient.Value & "" <> "" AndAlso lo_Proj("ClientID") & "" <> cmbClient.Value & "" Then Continue For
                Dim lo_Row As DataRow = ldt_Rev.NewRow
                lo_Row("ProjectID") = lo_Proj("ProjectID") & ""
                lo_Row("ProjectName") = lo_Proj("ProjectName") & ""
                lo_Row("ClientID") = lo_Proj("ClientID") & ""
                For Each lo_T As DataRow In ldt_Time.Rows
                    If lo_T("ProjectID") & "" = lo_Row("ProjectID") Then
                        lo_Row("Hours") = If(IsNumeric(lo_T("Hours")), CDec(lo_T("Hours")), 0D)
                        lo_Row("TimeAmt") = If(IsNumeric(lo_T("Amount")), Math.Round(CDec(lo_T("Amount")), 2), 0D)
                    End If
                Next
                For Each lo_E As DataRow In ldt_Exp.Rows
                    If lo_E("ProjectID") & "" = lo_Row("ProjectID") Then lo_Row("ExpAmt") = If(IsNumeric(lo_E("Amount")), CDec(lo_E("Amount")), 0D)
                Next
                lo_Row("Total") = CDec(lo_Row("TimeAmt")) + CDec(lo_Row("ExpAmt"))
                If CDec(lo_Row("Hours")) <> 0D OrElse CDec(lo_Row("Total")) <> 0D Then ldt_Rev.Rows.Add(lo_Row)
            Next
            gridBR.DataSource = ldt_Rev
            fs_Loaded = fp_Signature()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub gridBR_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridBR.InitializeLayout
        TEData.ShowColumns(e.Layout.Bands(0), "ProjectID|" & gs_Project_CusLabels(0), "ProjectName|Name", "ClientID|" & gs_Client_CusLabels(0),
            "Hours|Unbilled Hours", "TimeAmt|Time", "ExpAmt|Expenses", "Total|Total")
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                fd_ListsLoaded = Date.MinValue
                subFillCombos(False, "ALL")
                fp_Fill()
            Case "Send to Excel"
                TEData.ExportGrid(gridBR)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbClient_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClient.AfterCloseUp, cmbProject.AfterCloseUp
        fp_Fill()
    End Sub

    Private Sub frmBillRev_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        subFillCombos(True, "ALL")
    End Sub

End Class
