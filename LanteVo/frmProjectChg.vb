' Lists every time entry and expense logged on the project picked in cmbProject as one
' date-sorted, read-only table with its total. Activated, also run on Load, re-reads the project
' list when g_dtProject is newer than fd_ListsLoaded. It rebuilds the charges only when
' fp_Signature differs from fs_Loaded, the signature taken after the last fill. Refresh, and
' closing the combo's drop-down, rebuild them in any case.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Project charges: every time and expense charge recorded on a project (date, kind, employee,
''' item, quantity, rate, amount, whether invoiced), with their total.
''' </summary>
Partial Public Class frmProjectChg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing until the first activation, which forces the first load of the list.
    ''' </summary>
    Private fdt_Proj As DataTable
    Private fd_ListsLoaded As Date
    ''' <summary>
    ''' A signature always holds two "|" separators, so this empty start never matches one and the
    ''' first activation fills the grid.
    ''' </summary>
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        lblProj.Text = gs_Project_CusLabels(0) & ":"
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Function fp_Signature() As String
        ' For project P1 with 3 time entries and 2 expenses this gives "P1|3|2"; only a different
        ' project or a changed row count differs, so edits that keep the counts wait for Refresh.
        Return cmbProject.Value & "|" & TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM TimeEntry WHERE ProjectID = ?", cmbProject.Value & "") & "|" &
            TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM ExpenseLog WHERE ProjectID = ?", cmbProject.Value & "")
    End Function

    ''' <summary>Also run by the main window's background refresh: reloads what changed meanwhile.</summary>
    Public Sub frmProjectChg_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If fdt_Proj Is Nothing OrElse fd_ListsLoaded < g_dtProject Then
                Dim lo_Value As Object = cmbProject.Value
                fdt_Proj = TEData.Table(cnGlobal, "SELECT ProjectID, ProjectName, ClientID FROM Project ORDER BY ProjectID")
                TEData.BindCombo(cmbProject, fdt_Proj, "ProjectID")
                ' The selection survives the reload only if the project is still listed; otherwise
                ' it is cleared.
                cmbProject.Value = If(TEData.InList(fdt_Proj, "ProjectID", lo_Value), lo_Value, Nothing)
                fd_ListsLoaded = Now
            End If
            ' Any error during activation ends it without a message, while fp_Fill reports its own
            ' errors.
            If fp_Signature() <> fs_Loaded Then fp_Fill()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fp_Fill()
        Try
            ' Rows.Add below fills columns by position, so this column order must match the order
            ' of the values passed.
            Dim ldt_Chg As New DataTable("Charges")
            ldt_Chg.Columns.Add("ChgDate", GetType(Date))
            For Each ls_Col As String In New String() {"Kind", "EmployeeID", "ItemID", "Description"}
                ldt_Chg.Columns.Add(ls_Col, GetType(String))
            Next
            For Each ls_Col As String In New String() {"Quantity", "Rate", "Amount"}
                ldt_Chg.Columns.Add(ls_Col, GetType(Decimal))
            Next
            ldt_Chg.Columns.Add("Billed", GetType(Boolean))
            Dim ld_Total As Decimal = 0D
            For Each lo_TE As DataRow In TEData.Table(cnGlobal, "SELECT TEDate, EmployeeID, ActivityID, TEDescription, TEHours, TEBillRate, WUD, TransactionID FROM TimeEntry WHERE ProjectID = ? ORDER BY TEDate", cmbProject.Value & "").Rows
                ' The time amount comes from frmMITD.Charge on the row, not from hours times rate
                ' here.
                Dim ld_Amount As Decimal = frmMITD.Charge(lo_TE)
                ' Missing or non-numeric hours and rates show as 0; a row counts as invoiced when
                ' it has a TransactionID.
                ldt_Chg.Rows.Add(lo_TE("TEDate"), "Time", lo_TE("EmployeeID"), lo_TE("ActivityID"), lo_TE("TEDescription"),
                    If(IsNumeric(lo_TE("TEHours")), CDec(lo_TE("TEHours")), 0D), If(IsNumeric(lo_TE("TEBillRate")), CDec(lo_TE("TEBillRate")), 0D), ld_Amount, Not IsDBNull(lo_TE("TransactionID")))
                ld_Total += ld_Amount
            Next
            For Each lo_EL As DataRow In TEData.Table(cnGlobal, "SELECT ELDate, EmployeeID, ExpID, ELDescription, ElUnits, ELCost, ELChgAmt, TransactionID FROM ExpenseLog WHERE ProjectID = ? ORDER BY ELDate", cmbProject.Value & "").Rows
                ' An expense's amount is its charge amount; its units and cost fill the Quantity
                ' and Rate columns.
                Dim ld_Amount As Decimal = If(IsNumeric(lo_EL("ELChgAmt")), CDec(lo_EL("ELChgAmt")), 0D)
                ldt_Chg.Rows.Add(lo_EL("ELDate"), "Expense", lo_EL("EmployeeID"), lo_EL("ExpID"), lo_EL("ELDescription"),
                    If(IsNumeric(lo_EL("ElUnits")), CDec(lo_EL("ElUnits")), 0D), If(IsNumeric(lo_EL("ELCost")), CDec(lo_EL("ELCost")), 0D), ld_Amount, Not IsDBNull(lo_EL("TransactionID")))
                ld_Total += ld_Amount
            Next
            ldt_Chg.DefaultView.Sort = "ChgDate"
            ' The two lists are each in date order, and sorting then copying the view interleaves
            ' them, e.g. an expense on the 3rd comes before time on the 5th.
            gridChg.DataSource = ldt_Chg.DefaultView.ToTable
            ' For example, charges of 150 and 12.5 show as "162.50".
            lblTotal.Text = ld_Total.ToString("0.00")
            ' Set only after a fill succeeds, so a failed fill is retried on the next activation.
            fs_Loaded = fp_Signature()
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub gridChg_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridChg.InitializeLayout
        ' Each "Column|Caption" pair names a column to show and its header.
        TEData.ShowColumns(e.Layout.Bands(0), "ChgDate|Date", "Kind|Kind", "EmployeeID|" & gs_Employee_CusLabels(0), "ItemID|Item", "Description|Description",
            "Quantity|Quantity", "Rate|Rate", "Amount|Amount", "Billed|Invoiced")
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                fp_Fill()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds even when the same project is chosen again.
    ''' </summary>
    Private Sub cmbProject_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProject.AfterCloseUp
        fp_Fill()
    End Sub

    Private Sub frmProjectChg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmProjectChg_Activated(Nothing, Nothing)
    End Sub

End Class
