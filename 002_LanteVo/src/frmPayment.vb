Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Payments received from clients over a time frame, entered and changed in gridP and saved to
''' Payment. A payment already deposited is not deleted.
''' </summary>
Partial Public Class frmPayment
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmPayment
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmPayment
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmPayment()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmPayment)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private fda_P As OleDbDataAdapter
    Private fdt_P As DataTable

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        cmbTimeFrame.Items.AddRange(TEData.TimeFrames)
        cmbTimeFrame.Text = "This Month"
        fp_ShowFrameDates()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub fp_ShowFrameDates()
        TEData.ShowFrameDates(cmbTimeFrame.Text, dateFrom, dateTo)
    End Sub

    Private Sub fp_Fill()
        Try
            Dim ld_From As Date = dateFrom.Value.Date, ld_To As Date = dateTo.Value.Date
            TEData.FrameDates(cmbTimeFrame.Text, ld_From, ld_To)
            fda_P = TEData.Adapter(cnGlobal, "SELECT * FROM Payment WHERE PayDate >= ? AND PayDate < ? ORDER BY PayDate", ld_From, ld_To.AddDays(1))
            fdt_P = New DataTable("Payment")
            fda_P.Fill(fdt_P)
            fdt_P.Columns("PayDate").DefaultValue = Date.Today
            gridP.DataSource = fdt_P
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Function fp_Save() As Boolean
        gridP.UpdateData()
        If fdt_P Is Nothing Then Return True
        Try
            For Each lo_Row As DataRow In fdt_P.Rows
                If lo_Row.RowState = DataRowState.Added Then
                    If lo_Row("ClientID") & "" = "" OrElse Not IsNumeric(lo_Row("PayAmt")) Then
                        MessageBox.Show("Please enter the " & gs_Client_CusLabels(0) & " and the amount.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                    lo_Row("PayID") = TEData.NextNumber(cnGlobal, "Payment", "PayID")
                    If fdt_P.Columns.Contains("IsLegacy") Then lo_Row("IsLegacy") = 0
                    If IsDBNull(lo_Row("PayMethod")) Then lo_Row("PayMethod") = "1"
                    fda_P.Update(New DataRow() {lo_Row})
                End If
            Next
            fda_P.Update(fdt_P)
            fdt_P.AcceptChanges()
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return False
        End Try
    End Function

    Private Sub fp_Delete()
        Dim lo_Rows As List(Of UltraGridRow) = TEData.SelectedRows(gridP)
        If lo_Rows.Count = 0 Then Exit Sub
        For Each lo_Row As UltraGridRow In lo_Rows
            If CInt(TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM DepositDetails WHERE PayID = ?", lo_Row.Cells("PayID").Value & "")) > 0 Then
                MessageBox.Show("Payment " & lo_Row.Cells("PayID").Value & " has been deposited and cannot be deleted.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next
        If MessageBox.Show("Delete the selected payments?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        For Each lo_Row As UltraGridRow In lo_Rows
            lo_Row.Delete()
        Next
        fp_Save()
    End Sub

    Private Sub gridP_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridP.InitializeLayout
        Dim lo_Band As UltraGridBand = e.Layout.Bands(0)
        TEData.ShowColumns(lo_Band, "PayID|Payment #", "PayDate|Date", "ClientID|" & gs_Client_CusLabels(0), "PayAmt|Amount",
            "PayMethod|Method", "PayRef|Reference", "PayMemo|Memo")
        TEData.KeyValueList(e.Layout, lo_Band, "ClientID", TEData.Table(cnGlobal, "SELECT ClientID FROM Client ORDER BY ClientID"), "ClientID")
        If Not e.Layout.ValueLists.Exists("PayMethod") Then
            Dim lo_List As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("PayMethod")
            For Each ls_Method As String In TEData.PayMethodNames()
                lo_List.ValueListItems.Add(TEData.PayMethodCode(ls_Method)).DisplayText = ls_Method
            Next
        End If
        If lo_Band.Columns.Exists("PayMethod") Then lo_Band.Columns("PayMethod").ValueList = e.Layout.ValueLists("PayMethod")
        lo_Band.Columns("PayID").CellActivation = Activation.NoEdit
        lo_Band.Columns("PayAmt").Format = "0.00"
        e.Layout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                fp_Save()
            Case "kRefresh"
                fp_Fill()
            Case "kDelete"
                fp_Delete()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbTimeFrame_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTimeFrame.SelectionChangeCommitted
        cmbTimeFrame.Text = cmbTimeFrame.SelectedItem & ""
        fp_ShowFrameDates()
        fp_Fill()
    End Sub

    Private Sub dateFrom_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateFrom.CloseUp, dateTo.CloseUp
        cmbTimeFrame.Text = "Custom"
        fp_Fill()
    End Sub

    Private Sub frmPayment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fp_Fill()
    End Sub

End Class
