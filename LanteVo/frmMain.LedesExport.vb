' Handles clicks on the Ledes menu tools. Either export key first checks the paid-user count, then
' builds an export wizard, copies the main form's database settings into it, sets the format from
' the clicked key, runs it and disposes it. The about key only shows a message box.
#Region "Imports"
Imports ADODB
Imports System
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks
Imports BQMessageBox2013.ApiHelper
Imports BQUserManagment2013
Imports BQCCProcess2013
Imports DuplicateModule
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGanttView
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.UltraGantt.Shared.Settings
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.Misc
Imports LanteVo.mdlMain

#End Region


Partial Public Class frmMain

	Inherits System.Windows.Forms.Form


#Region " Window Menu Events "
   ''' <summary>
   ''' Tool keys other than these three match no Case and do nothing.
   ''' </summary>
   Public Sub mnuExportInvToLedes(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
      Dim lFrmExportToLedesMainWiz As BQInvoicesToLedesExportWiz2013.frmBilllQuickInvoicesToLedesExportMainWiz
      Select Case e.Tool.Key
         Case "mnuLedes1998Format", "mnuLedes2KXML"
            ' A count of exactly 1 shows the lite message, and any count below 5 shows the basic
            ' message; both then exit. For example, 3 users passes the first test, fails 3 < 5 and
            ' exits, while 5 or more goes on to the export.
            If gvi_NumOfPaidUsers = 1 Then
               MsgBox(My.Resources.LiteMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
               Exit Sub
            ElseIf gvi_NumOfPaidUsers < 5 Then
               MsgBox(My.Resources.BasicMessage, MsgBoxStyle.Information, My.Resources.ApplicationName)
               Exit Sub
            End If
            lFrmExportToLedesMainWiz = New BQInvoicesToLedesExportWiz2013.frmBilllQuickInvoicesToLedesExportMainWiz
            ' These settings are set before StartWizard so that the wizard has them when it
            ' starts.
            lFrmExportToLedesMainWiz.gs_ConnectString = gs_ConnectString
            lFrmExportToLedesMainWiz.gs_DBDir = gs_DBDir
            lFrmExportToLedesMainWiz.gs_DataProvider = gs_DataProvider
            ' Only the XML key picks XMLFormat, and the 1998 key falls through to OriginalFormat.
            If e.Tool.Key = "mnuLedes2KXML" Then
               lFrmExportToLedesMainWiz.ExportTo = BQInvoicesToLedesExportWiz2013.frmBilllQuickInvoicesToLedesExportMainWiz.ExportFormat.XMLFormat
            Else
               lFrmExportToLedesMainWiz.ExportTo = BQInvoicesToLedesExportWiz2013.frmBilllQuickInvoicesToLedesExportMainWiz.ExportFormat.OriginalFormat
            End If
            lFrmExportToLedesMainWiz.StartWizard("BQ2013", "SOFTWARE\BRINOMEX\BQ2013\", gsHelpFilePath)
            ' The wizard form is disposed as soon as StartWizard returns.
            lFrmExportToLedesMainWiz.Dispose()
            lFrmExportToLedesMainWiz = Nothing

         Case "mnuAboutLedes"
            Dim lMessage As String
            ' The lines are joined with CrLf, with an extra blank line before the web address.
            lMessage = "Ledes(R) is a registered trademark of Ledes Organization. To" & ControlChars.CrLf
            lMessage &= "obtain more information about Ledes(R)," & ControlChars.CrLf
            lMessage &= "please visit their web site at:" & ControlChars.CrLf & ControlChars.CrLf
            lMessage &= "http://www.ledes.org" & ControlChars.CrLf
            MsgBox(lMessage, MsgBoxStyle.Information, "About Ledes")
      End Select
   End Sub

#End Region


End Class
