Option Strict Off
Option Explicit On

Imports System.Globalization
Imports LanteVo

Namespace Global.BQCompanyWiz2013

    ''' <summary>
    ''' The company set-up interview: walks through the company's name and address, its contact
    ''' details and its settings (currency, week start, books closed through, report basis), shows
    ''' what the company file already holds, and saves the answers (Company table, BQSTABLE).
    ''' </summary>
    Public Class clsCompanyWiz

        Public Shared Property CurrentUser As String = ""
        Public Shared Property ConnectionString As String = ""
        ''' <summary>"JET" or "SQL"; the interview's SQL is the same for both.</summary>
        Public Shared Property Provider As String = "JET"
        Public Shared Property ShowAsModal As Boolean = True
        ''' <summary>The window the interview is shown over.</summary>
        Public Shared Property ParentMDIForm As Object
        Public Shared Property FormBackColor As Color = Color.Empty

        ''' <summary>Runs the interview. psAppName/psRegKey name the program's settings; pHelpFile is opened by F1.</summary>
        Public Shared Sub StartWizard(ByVal psAppName As String, ByVal psRegKey As String, ByVal pHelpFile As Object)
            Dim lo As New frmSetupWizard(My.Resources.ApplicationName & " Interview", "company information", ConnectionString, "Company", "", FormBackColor)
            lo.HelpFile = pHelpFile & ""
            lo.StampKey = "G_DTSETTING"
            lo.SingleRow = True
            lo.SetFixed("CompanyID", 1)
            lo.AddPage("Your company", "The company's name and address, as they appear on invoices and reports.")
            lo.AddText("CompanyName", "Company name", True)
            lo.AddText("Address1", "Address")
            lo.AddText("Address2", "Address (line 2)")
            lo.AddText("City", "City")
            lo.AddText("State", "State")
            lo.AddText("Zip", "Zip")
            lo.AddPage("Contact", "How clients reach the company.")
            lo.AddText("Phone", "Phone")
            lo.AddText("Fax", "Fax")
            lo.AddText("Email", "E-mail")
            lo.AddPage("Settings", "How amounts are shown, when the week begins, the date through which the books are closed and the basis of the payables reports.")
            Dim lo_Culture As NumberFormatInfo = NumberFormatInfo.CurrentInfo
            lo.AddSetting("CURRENCY", "SYMBOL", "Currency symbol", lo_Culture.CurrencySymbol)
            lo.AddSetting("CURRENCY", "DECIMALPLACES", "Decimal places", CStr(lo_Culture.CurrencyDecimalDigits), "0", "1", "2", "3", "4")
            lo.AddSetting("WEEK", "WEEKBEGINDAY", "Week begins on", CultureInfo.CurrentCulture.DateTimeFormat.DayNames(0), CultureInfo.CurrentCulture.DateTimeFormat.DayNames)
            lo.AddDate("ClosingDate", "Books closed through")
            lo.AddSetting("AP", "REPORT_BASIS", "Payables report basis", "ACCRUAL", "ACCRUAL", "CASH")
            lo.ShowWizard(ShowAsModal, ParentMDIForm)
            If lo.DialogResult = DialogResult.OK Then gp_GetCompanyInfo(False)
        End Sub

    End Class

End Namespace
