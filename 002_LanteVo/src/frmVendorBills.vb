Option Strict Off
Option Explicit On

''' <summary>The bills of the vendors (VendorBill table): add, edit, delete, export.</summary>
Partial Public Class frmVendorBills
    Inherits System.Windows.Forms.Form

    Private fo_Data As clsScreenData
    Private fd_Loaded As Date

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmVendorBills_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Vendor_CusLabels(0) & " Bills"
            fo_Data = New clsScreenData("VendorBill", "SELECT * FROM VendorBill ORDER BY BillDate DESC")
            fo_Data.gp_PrepareGrid(gridVendorBill)
            clsScreenData.gp_ApplyRights(TB, gridVendorBill, gi_VendorSec)
            fd_Loaded = Now
            clsScreenData.gp_SetLookup(gridVendorBill, "VendorID", "SELECT EmployeeID, EmpCompany FROM Employee WHERE isSub=-1 ORDER BY EmployeeID")
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>Reads the records again when another screen or user changed them (g_dtVendorBills) and nothing here is pending.</summary>
    Public Sub frmVendorBills_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The timer calls this on the default instance; the screen the menu opened was made with New.
        If Not Me.Visible Then
            Dim lf As frmVendorBills = TryCast(Application.OpenForms("frmVendorBills"), frmVendorBills)
            If lf IsNot Nothing AndAlso lf IsNot Me Then lf.frmVendorBills_Activated(lf, e)
            Exit Sub
        End If
        If fo_Data Is Nothing OrElse fd_Loaded >= g_dtVendorBills OrElse fo_Data.HasChanges Then Exit Sub
        fo_Data.Fill()
        fd_Loaded = Now
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                fo_Data.AddRecord(gridVendorBill, "Bill ID")
            Case "kSave"
                If fo_Data.Save(gridVendorBill) Then lp_Stamp()
            Case "kDelete"
                If fo_Data.DeleteSelected(gridVendorBill, "bills") Then lp_Stamp()
            Case "kRefresh"
                If fo_Data.ConfirmClose(gridVendorBill) Then fo_Data.Fill() : fd_Loaded = Now
            Case "kExporttoExcel"
                clsScreenData.gp_Export(Me, gridVendorBill)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>Tells the other screens (and users) that the records changed.</summary>
    Private Sub lp_Stamp()
        g_dtVendorBills = Now
        fd_Loaded = g_dtVendorBills
        ff_WriteSettings("GENERAL", "G_DTVENDORBILLS", Now.ToUniversalTime)
    End Sub

    Private Sub frmVendorBills_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridVendorBill) Then e.Cancel = True
    End Sub

End Class
