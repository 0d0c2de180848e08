Option Strict Off
Option Explicit On

''' <summary>
''' The budgets (Budget) with their service lines (BudgetActivity, tab "Service") and expense lines
''' (BudgetExpense, tab "Expense"): add and delete budgets, edit their lines, export.
''' </summary>
Partial Public Class frmBudg
    Inherits frmBudgetEstimateBase

    Private Shared m_vb6FormDefInstance As frmBudg
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmBudg
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmBudg()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmBudg)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fp_Init(TB, cmbID, lblID, tabBudget, gridBudgetActivity, gridBudgetExpense, "Budget", "BudgetID", gs_Budget_Cuslabels, gi_BudgetSec)
    End Sub

    ''' <summary>Reads the budgets again when another screen or user changed them (g_dtBudget) and nothing here is pending.</summary>
    Public Sub frmBudg_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        fp_ReloadIfChanged(g_dtBudget)
    End Sub

    Protected Overrides Function fp_Stamp() As Date
        g_dtBudget = Now
        ff_WriteSettings("GENERAL", "G_DTBUDGET", Now.ToUniversalTime)
        Return g_dtBudget
    End Function

End Class
