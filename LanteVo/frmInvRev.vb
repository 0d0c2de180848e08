' Lists, read-only, the invoices dated within a chosen time frame, and reloads them only when the
' data behind them has changed. The time frame combo and the two date pickers together give the
' range: fp_Dates reads the pickers and then lets TEData.FrameDates adjust them for the frame
' name. fp_Fill binds the grid and stores a signature of the data in fs_Loaded. Activation (and
' Load, through it) recomputes that signature and refills only when it differs, so coming back to
' the window does not requery without need.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports LanteVo.BQTimeEntry

''' <summary>
''' Invoice review: the invoices (TransactionTable) dated in a time frame with their amounts,
''' the payments applied to them and the balance still owed.
''' </summary>
Partial Public Class frmInvRev
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmInvRev
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmInvRev
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmInvRev()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmInvRev)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Signature of the last successful fill. It starts empty, and a signature always contains "|",
    ''' so the first check always differs and loads.
    ''' </summary>
    Private fs_Loaded As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The frame list, the default frame and its dates are all set before the first fill, so
        ' that fill reads a complete range.
        cmbTimeFrame.Items.AddRange(TEData.TimeFrames)
        cmbTimeFrame.Text = "This Year"
        fp_ShowFrameDates()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' The pickers supply the starting values, with the time of day dropped. FrameDates gets them
    ''' ByRef together with the frame name and may replace them.
    ''' </summary>
    Private Sub fp_Dates(ByRef pFrom As Date, ByRef pTo As Date)
        pFrom = dateFrom.Value.Date
        pTo = dateTo.Value.Date
        TEData.FrameDates(cmbTimeFrame.Text, pFrom, pTo)
    End Sub

    Private Sub fp_ShowFrameDates()
        TEData.ShowFrameDates(cmbTimeFrame.Text, dateFrom, dateTo)
    End Sub

    Private Sub fp_Fill()
        Try
            Dim ld_From, ld_To As Date
            fp_Dates(ld_From, ld_To)
            ' The upper bound is the day after the end date, compared with <. A frame ending on 31
            ' Dec therefore queries InvoiceDate < 1 Jan, which keeps invoices at any time on the
            ' last day.
            gridIR.DataSource = TEData.Invoices(cnGlobal, "InvoiceDate >= ? AND InvoiceDate < ?", ld_From, ld_To.AddDays(1))
            ' Stored only after the grid is bound, so a failed load leaves the previous signature
            ' in place.
            fs_Loaded = fp_Signature(ld_From, ld_To)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>The invoice rows of the frame and the payments applied to them, to see whether they changed.</summary>
    Private Function fp_Signature(ByVal pFrom As Date, ByVal pTo As Date) As String
        ' Joins the non-draft invoice count, the sum of TransactionManInvPaidToday over all the
        ' frame's invoices, and both dates with "|". For example, 12 invoices and 3400 paid give
        ' "12|3400|" followed by the dates. The count skips drafts while the sum includes them,
        ' and because the dates are part of the text, any change of frame always reloads.
        Return TEData.Scalar(cnGlobal, "SELECT COUNT(*) FROM TransactionTable WHERE InvoiceDate >= ? AND InvoiceDate < ? AND (IsDraft = 0 OR IsDraft IS NULL)", pFrom, pTo.AddDays(1)) & "|" &
            TEData.Scalar(cnGlobal, "SELECT SUM(TransactionManInvPaidToday) FROM TransactionTable WHERE InvoiceDate >= ? AND InvoiceDate < ?", pFrom, pTo.AddDays(1)) & "|" & pFrom & "|" & pTo
    End Function

    ''' <summary>Also run by the main window's background refresh: shows invoices and payments added meanwhile.</summary>
    Public Sub frmInvRev_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            Dim ld_From, ld_To As Date
            fp_Dates(ld_From, ld_To)
            ' Any failure is dropped without a message, and the grid stays as it was.
            If fp_Signature(ld_From, ld_To) <> fs_Loaded Then fp_Fill()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub gridIR_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles gridIR.InitializeLayout
        ' Each argument is "column|caption". The client and project captions use the first custom
        ' label.
        TEData.ShowColumns(e.Layout.Bands(0), "TransactionInvNum|Invoice #", "InvoiceDate|Date", "ClientID|" & gs_Client_CusLabels(0), "ProjectID|" & gs_Project_CusLabels(0),
            "TransactionInvBillAmt|Amount", "Paid|Paid", "Balance|Balance")
        ' Every column is made read-only, including any that ShowColumns does not list.
        For li As Integer = 0 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(li).CellActivation = Activation.NoEdit
        Next
        ' Two decimals on the money columns, so 1234.5 shows as 1234.50.
        For Each ls_Col As String In New String() {"TransactionInvBillAmt", "Paid", "Balance"}
            e.Layout.Bands(0).Columns(ls_Col).Format = "0.00"
        Next
        e.Layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                fp_Fill()
            Case "Export"
                TEData.ExportGrid(gridIR)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub cmbTimeFrame_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTimeFrame.SelectionChangeCommitted
        ' Appending "" turns a Nothing selection into empty text. The text is set first so that
        ' fp_ShowFrameDates and fp_Fill read the new frame.
        cmbTimeFrame.Text = cmbTimeFrame.SelectedItem & ""
        fp_ShowFrameDates()
        fp_Fill()
    End Sub

    Private Sub dateFrom_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateFrom.CloseUp, dateTo.CloseUp
        ' Set before fp_Fill so that fp_Dates passes "Custom" to FrameDates rather than the old
        ' frame name, which could override the picked dates.
        cmbTimeFrame.Text = "Custom"
        fp_Fill()
    End Sub

    Private Sub frmInvRev_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load reuses the signature check. Since fs_Loaded is still empty here, this always fills.
        frmInvRev_Activated(Nothing, Nothing)
    End Sub

End Class
