' Holds two helpers of the main form for its child windows. fp_ExportToExcel reads the active MDI
' child's Name, picks the grid on that child (sometimes by its selected tab or its role), passes
' it to gp_SendToExcel, and hands any non-empty result to gp_Navigate along with this form.
' fp_AssignParent prepares a child form before use, either docking it under this form as MDI
' parent or, when the global gb_NonMdi flag is set, showing it in the taskbar instead.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports system.drawing
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports System.Net.Mail
Imports System.Security.AccessControl

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exports the grid of whichever child window is active, then navigates to the string the
    ''' export returns.
    ''' </summary>
    Private Sub fp_ExportToExcel()

        Dim lform As String
        Dim lsSheetName As String
        Dim lgrid As Infragistics.Win.UltraWinGrid.UltraGrid

        ' With no active child there is no grid to pick, so it returns before doing anything.
        If Me.ActiveMdiChild Is Nothing = True Then
            Exit Sub
        End If

        ' Matching is by the form's Name property, so renaming a child form means updating its
        ' Case label here as well.
        lform = Me.ActiveMdiChild.Name

        Select Case lform
            Case "frmAllocate"
                ' The tab keyed "kCalView" exports the calendar grid, and any other tab exports
                ' the employee project grid.
                If frmAllocate.UltraTabControl1.ActiveTab.Key = "kCalView" Then
                    lgrid = frmAllocate.gridCalView
                Else
                    lgrid = frmAllocate.gridEmployeeProjectData
                End If
            Case "frmSearch"
                lgrid = frmSearch.DefInstance.gridDetails
            Case "frmEmp"
                lgrid = frmEmp.DefInstance.gridEmp
            Case "frmClient"
                lgrid = frmClient.DefInstance.gridClient
            Case "frmActivity"
                lgrid = frmActivity.DefInstance.gridActivity
            Case "frmExpense"
                lgrid = frmExpense.DefInstance.gridExpense
            Case "frmFeeShed"
                lgrid = frmFeeShed.DefInstance.gridFS
            Case "frmFeeSchedExp"
                lgrid = frmFeeSchedExp.DefInstance.gridFSExp
            Case "frmVendor"
                lgrid = frmVendor.DefInstance.gridVendor
            Case "frmCliCon"
                lgrid = frmCliCon.DefInstance.grdCliCon
            Case "frmReminder"
                lgrid = frmReminder.DefInstance.gridReminder
            Case "frmProject"
                lgrid = frmProject.DefInstance.gridProject
            Case "frmBudg"
                ' The key is trimmed, so a padded "Service" still matches and exports the activity
                ' grid; every other tab exports the expense grid.
                If frmBudg.DefInstance.tabBudget.SelectedTab.Key.Trim = "Service" Then
                    lgrid = frmBudg.DefInstance.gridBudgetActivity
                Else
                    lgrid = frmBudg.DefInstance.gridBudgetExpense
                End If
            Case "frmEstimate"
                If frmEstimate.DefInstance.tabBudget.SelectedTab.Key.Trim = "Service" Then
                    lgrid = frmEstimate.DefInstance.gridBudgetActivity
                Else
                    lgrid = frmEstimate.DefInstance.gridBudgetExpense
                End If
            Case "frmTimeCard"
                lgrid = frmTimeCard.DefInstance.gridTE
            Case "frmCalView"
                lgrid = frmCalView.DefInstance.gridWV
            Case "frmExpLog"
                lgrid = frmExpLog.DefInstance.gridEl
            Case "frmBillSched"
                lgrid = frmBillSched.DefInstance.gridProgPay
            Case "frmBillRev"
                lgrid = frmBillRev.DefInstance.gridBR
            Case "frmInvRev"
                lgrid = frmInvRev.DefInstance.gridIR
            Case "frmManInv"
                lgrid = frmManInv.DefInstance.gridManInv
            Case "frmPayment"
                lgrid = frmPayment.DefInstance.gridP
            Case "frmArchiveRestore"
                lgrid = frmArchiveRestore.DefInstance.GridProjCli
            Case "frmPO"
                ' frmPO is fetched from the open forms by name rather than through DefInstance,
                ' and its frmRole picks the grid: CREATE gives the detail grid and RECEIVE the
                ' received items grid.
                Select Case CType(System.Windows.Forms.Application.OpenForms.Item("frmPO"), frmPO).frmRole
                    Case frmPO.FormRole.CREATE
                        lgrid = CType(System.Windows.Forms.Application.OpenForms.Item("frmPO"), frmPO).gridPODetail
                    Case frmPO.FormRole.RECEIVE
                        lgrid = CType(System.Windows.Forms.Application.OpenForms.Item("frmPO"), frmPO).gridReciveItems
                End Select
            Case "frmVendorBills"
                lgrid = CType(System.Windows.Forms.Application.OpenForms.Item("frmVendorBills"), frmVendorBills).gridVendorBill
            Case "frmGrouping"
                lgrid = frmGrouping.DefInstance.gridGrouped
            Case "frmMIED"
                lgrid = frmMIED.DefInstance.gridED
            Case "frmMITD"
                lgrid = frmMITD.DefInstance.gridTD
            Case "frmAutoComplete"
        End Select


        ' The returned string is the only signal used afterwards; an empty string means there is
        ' nothing to navigate to.
        lsSheetName = gp_SendToExcel(lgrid)

        If lsSheetName <> "" Then
            gp_Navigate(Me, lsSheetName)
        End If
    End Sub

    ''' <summary>
    ''' Sets up a child form so it displays consistently with this main form.
    ''' </summary>
    Friend Sub fp_AssignParent(ByRef pForm As System.Windows.Forms.Form)


        If gb_NonMdi = False Then
            pForm.MdiParent = Me
        Else
            pForm.ShowInTaskbar = True
        End If

        ' Every child gets the shared gc_FormColor background, whichever mode is used.
        pForm.BackColor = gc_FormColor

        ' A minimized form is restored to normal so it is visible when shown.
        If pForm.WindowState = FormWindowState.Minimized Then
            pForm.WindowState = FormWindowState.Normal
        End If

    End Sub

End Class
