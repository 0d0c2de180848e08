Option Strict Off
Option Explicit On

''' <summary>
''' The estimates (Estimate) with their service lines (EstimateActivity, tab "Service") and expense lines
''' (EstimateExpense, tab "Expense"): add and delete estimates, edit their lines, export.
''' </summary>
Partial Public Class frmEstimate
    Inherits frmBudgetEstimateBase

    Private Shared m_vb6FormDefInstance As frmEstimate
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmEstimate
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmEstimate()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmEstimate)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fp_Init(TB, cmbID, lblID, tabBudget, gridBudgetActivity, gridBudgetExpense, "Estimate", "EstimateID", gs_Estimate_Cuslabels, gi_EstimateSec)
    End Sub

    ''' <summary>Reads the estimates again when another screen or user changed them (g_dtEstimate) and nothing here is pending.</summary>
    Public Sub frmEstimate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        fp_ReloadIfChanged(g_dtEstimate)
    End Sub

    Protected Overrides Function fp_Stamp() As Date
        g_dtEstimate = Now
        ff_WriteSettings("GENERAL", "G_DTESTIMATE", Now.ToUniversalTime)
        Return g_dtEstimate
    End Function

End Class
