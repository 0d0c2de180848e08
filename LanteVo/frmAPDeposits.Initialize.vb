' Builds and fills the deposits form. The constructor creates the designer controls, then runs the
' initializer, which checks read permission first and closes the form if it is denied. Otherwise
' it places the form, loads tables, combos, undeposited payments and previous deposits, and
' restores column visibility from saved settings. On load the journal tool follows the selected
' tab and the bank account is preselected. Closing calls fp_SaveRegSettings.
Imports CrystalDecisions.CrystalReports.Engine
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win

Partial Public Class frmAPDeposits
    Inherits System.Windows.Forms.Form

    Private WithEvents gridPreviousDeposits As Infragistics.Win.UltraWinGrid.UltraGrid

    Dim fb_IsEdit As Boolean = False
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        fp_InitializeForm()

    End Sub

    Private Sub fp_InitializeForm()
        ' fbAllowRead is checked right after this call, so the security call must come before the
        ' check.
        Call fp_SetSecurity()

        'IF THE USERS CAN'T READ FROM ANY TABLES IN THIS FORM THEN QUIT NOW
        If Not Me.fbAllowRead Then
            Me.Close()
            Exit Sub
        End If

        Call mdlGProc.gp_SetFormPosition(Me, SetPosition.Left, 0, False, False)
        Call fp_FillDataTables("")
        Call fp_FillCombbos()
        Call mdlGProc.gp_HideToolBarTools(Me.TB, False)
        Call fp_GetUndepositedPayments("")
        Call fp_GetPreviousDeposits()
        With gridUnDepositedPayments.DisplayLayout.Bands(0)
            ' With no saved setting the default is True, so Paymemo and PayDate start hidden.
            .Columns.Item("Paymemo").Hidden = CBool(gf_GetRegSetting("BQ2013", Me.Name, "Paymemo", CStr(True)))
            .Columns.Item("PayDate").Hidden = CBool(gf_GetRegSetting("BQ2013", Me.Name, "PayDate", CStr(True)))
        End With


    End Sub
    Private Sub frmDeposits_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            Me.dtpDepositDate.Value = Today
            ' The journal tool is enabled only when a tab other than the first (index 0) is
            ' selected.
            If utcDeposits.SelectedTab.Index = 0 Then
                Me.TB.Tools.Item("kJournal").SharedProps.Enabled = False
            Else
                Me.TB.Tools.Item("kJournal").SharedProps.Enabled = True
            End If

            Dim strValue, strDefaultBankAccount As String

            strDefaultBankAccount = gf_GetSettings("AP", "DEFAULT_ACC_MAKE_DEPOSITS", "String", "")
            ' The AP default account wins; the value saved under the form's name is used only when
            ' that setting is empty.
            If strDefaultBankAccount <> "" Then
                Me.cmbBankAccount.Value = strDefaultBankAccount
            Else
                strValue = CStr(gf_GetRegSetting("BQ2013", Me.Name, "CMBBANKACCOUNT", ""))
                If strValue <> "" Then Me.cmbBankAccount.Value = strValue
            End If

            ' Usage is tracked only when the global instrument object exists.
            If Not objBQInstrumentGlobal Is Nothing Then
                objBQInstrumentGlobal.StartUsageTrack(Me.Name)
            End If
        Catch
        End Try
    End Sub

    Private Sub frmAPDeposits_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call fp_SaveRegSettings()
    End Sub

End Class
