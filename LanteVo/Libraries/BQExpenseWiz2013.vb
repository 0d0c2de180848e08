Option Strict Off
Option Explicit On

Imports LanteVo

Namespace Global.BQExpenseWiz2013

    ''' <summary>
    ''' The expense-code set-up wizard: asks the new expense code, its description, whether it is
    ''' billable and its income and expense accounts, and adds it.
    ''' </summary>
    Public Class ExpenseWiz

        Public Property ConnectString As String = ""
        ''' <summary>The window the wizard is shown over.</summary>
        Public Property ParentMDIForm As Object
        Public Property ShowAsModal As Boolean = True
        ''' <summary>"JET" or "SQL"; the wizard's SQL is the same for both.</summary>
        Public Property DataProvider As String = "JET"
        Public Property LoggedUser As String = ""
        Public Property SecurityON As Boolean
        Public Property NumberOfPaidUsers As Integer
        Public Property FormBackColor As Color = Color.Empty

        ''' <summary>Runs the wizard. psAppName/psRegKey name the program's settings; pHelpFile is opened by F1.</summary>
        Public Sub LaunchMe(ByVal psAppName As String, ByVal psRegKey As String, ByVal pHelpFile As Object)
            Dim lo As New frmSetupWizard("Expense Code Wizard", "Expense code", ConnectString, "Expense", "ExpID", FormBackColor)
            lo.HelpFile = pHelpFile & ""
            lo.StampKey = "G_DTEXPENSE"
            lo.SetFixed("IsInActive", 0)
            lo.AddPage("New expense code", "Enter a code that no other expense has, and what the expense is.")
            lo.AddText("ExpID", "Expense code", True)
            lo.AddText("ExpDescription", "Description")
            lo.AddCheck("ExpBillable", "Billable", True)
            lo.AddPage("Accounts", "The accounts the expense's income and cost are posted to (optional).")
            lo.AddList("IncomeAccountID", "Income account", "SELECT AccountID, AccountName FROM AccountList WHERE IsInActive = 0 OR IsInActive IS NULL ORDER BY AccountID")
            lo.AddList("ExpenseAccountID", "Expense account", "SELECT AccountID, AccountName FROM AccountList WHERE IsInActive = 0 OR IsInActive IS NULL ORDER BY AccountID")
            lo.ShowWizard(ShowAsModal, ParentMDIForm)
        End Sub

    End Class

End Namespace
