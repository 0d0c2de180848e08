Option Strict Off
Option Explicit On

Imports BQClientWiz2013
Imports BQCompanyWiz2013
Imports BQEFSWiz2013
Imports BQEmployeeWiz2013
Imports BQExpenseWiz2013
Imports BQInitialSetupWizard2013
Imports BQInvoicesToLedesExportWiz2013
Imports BQMYOBIntegration2013
Imports BQMessageBox2013
Imports BQPTIntegration2013
Imports BQProjectWiz2013
Imports BQSFSWiz2013
Imports BQUserManagment2013
Imports CrystalDecisions.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports BQInstrument2013.SpecialMessageMgr
Imports BillingAgentWiz2013
Imports BQActivityWiz2013


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Shared Function GetStateButtonTool(ByVal tool As ToolBase) As StateButtonTool
        ' Throws InvalidCastException if the tool is not a StateButtonTool.
        Return DirectCast(tool, StateButtonTool)
    End Function


    Private Sub fp_SettingsCompany()

        Dim afrmCompany As frmCompany
        Me.Refresh()
        afrmCompany = frmCompany.DefInstance
        ' DefInstance can be Nothing, and then no window opens.
        If Not afrmCompany Is Nothing Then
            fp_AssignParent(afrmCompany)
            afrmCompany.Show()
            afrmCompany.BringToFront()
        End If

    End Sub


    Private Sub fp_FilePrintSetup()
        On Error GoTo PROC_ERR

        'display Windows' print settings dialog
        PrtDialog.Document = VelroVioPrinter

TRY_AGAIN:
        Dim result As DialogResult = PrtDialog.ShowDialog
        If result = System.Windows.Forms.DialogResult.OK Then

            'chk if is valid printer
            If VelroVioPrinter.PrinterSettings.IsValid Then
                ' Keeps the dialog's document for later printing. gb_UserPrinter marks that a
                ' printer was chosen here.
                VelroVioPrinter = PrtDialog.Document
                gb_UserPrinter = True
            End If


        End If

PROC_EXIT:

        Exit Sub
PROC_ERR:

        Select Case Err.Number
            Case 5
                'dont display error..... usually cancel btn was pressed on the control.....
                Err.Clear()
                ' Error 5 retries once with a fresh document. If the dialog raises it again, the
                ' printer choice stays as it was. VelroVioPrinter stays unchanged until OK.
                If PrtDialog.Document Is VelroVioPrinter Then
                    PrtDialog.Document = New System.Drawing.Printing.PrintDocument
                    Resume TRY_AGAIN
                End If

            Case Else

                MsgBox("Error: " & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.Information, My.Resources.ApplicationName)

        End Select

        ' Any other error is reported, and the printer choice stays as it was.
        Resume PROC_EXIT

    End Sub


End Class
