Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' What frmNavCompany and frmNavRole share: the folder of their pictures and opening what is
''' double-clicked in their approvals trees.
''' </summary>
Module Navigator

    ''' <summary>
    ''' The folder the navigators load their pictures from (fs_LoadPath), ending in a separator:
    ''' AppPath\Misc\Navigator\. The navigators append names that start with "\" ("\NavBanner.png");
    ''' where "\" is no separator (Mono on Linux) the pictures ship in this folder under exactly
    ''' those names (LanteVo.vbproj), so the path resolves on either system.
    ''' </summary>
    Friend Function gf_NavigatorPath() As String
        Return IO.Path.Combine(AppPath, "Misc", "Navigator") & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' Shows the picture file ps_File as the control's background and frees the picture it
    ''' replaces, so hovering over the navigators' tiles keeps no old pictures or their files open.
    ''' </summary>
    Friend Sub gp_SetBackImage(ByVal po_Control As System.Windows.Forms.Control, ByVal ps_File As String)
        Dim lo_Old As System.Drawing.Image = po_Control.BackgroundImage
        po_Control.BackgroundImage = System.Drawing.Image.FromFile(ps_File)
        If lo_Old IsNot Nothing Then lo_Old.Dispose()
    End Sub

    '*******************************************************************************
    'Effect: opens what was double-clicked in a navigator's approvals tree (fp_FillTreeNode):
    '        submitted time in the time card and submitted expenses in the expense log, for
    '        the employee, project and dates of the node, showing only the entries awaiting
    '        approval (ApprovalStatus 1 or 3); a submitted invoice in invoice review.
    '        Keys are joined by Chr(246): a heading is "TE", "EL" or "IR"; a group is
    '        "ID<246>TE"; an item is "ID1<246>ID2<246>first date<246>last date<246>TE" with
    '        ID1 the employee (for invoices the submitter) and ID2 the project when the tree
    '        is grouped by project (pbByProject), the other way round otherwise; an invoice
    '        item ends in "IR,<invoice number><246>[type]". A group opens all its items.
    '*******************************************************************************
    Public Sub NavigatorTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs, ByVal pbByProject As Boolean)
        Dim lo_Node As UltraTreeNode = sender.ActiveNode
        If lo_Node Is Nothing OrElse lo_Node.Key.Split(Chr(246)).Length < 2 Then Exit Sub

        Dim ls_Type As String = "", ls_Emp As String = Nothing, ls_Proj As String = Nothing, ls_Inv As String = Nothing
        Dim ld_From As Date = Date.MaxValue, ld_To As Date = Date.MinValue
        ' A value shared by every item is kept; items that differ leave it "" (all).
        Dim lf_Same As Func(Of String, String, String) = Function(psWas, psNew) If(psWas Is Nothing OrElse psWas = psNew, psNew, "")

        For Each lo_Item As UltraTreeNode In If(lo_Node.Nodes.Count > 0, CType(lo_Node.Nodes, IEnumerable(Of UltraTreeNode)), {lo_Node})
            Dim ls_Key() As String = lo_Item.Key.Split(Chr(246))
            If ls_Key.Length < 5 Then Continue For
            ls_Type = ls_Key(4).Split(","c)(0)
            If ls_Type = "IR" Then ls_Inv = lf_Same(ls_Inv, ls_Key(4).Substring(3))
            ls_Emp = lf_Same(ls_Emp, ls_Key(If(pbByProject, 0, 1)))
            ls_Proj = lf_Same(ls_Proj, ls_Key(If(pbByProject, 1, 0)))
            If IsDate(ls_Key(2)) AndAlso CDate(ls_Key(2)).Date < ld_From Then ld_From = CDate(ls_Key(2)).Date
            If IsDate(ls_Key(3)) AndAlso CDate(ls_Key(3)).Date > ld_To Then ld_To = CDate(ls_Key(3)).Date
        Next
        If ld_From = Date.MaxValue Then ld_From = DateAdd(DateInterval.Month, -6, Date.Today)
        If ld_To = Date.MinValue Then ld_To = Date.Today

        Cursor.Current = Cursors.WaitCursor
        Select Case ls_Type
            Case "TE", "EL"
                lp_OpenSubmitted(ls_Type = "TE", ls_Emp, ls_Proj, ld_From, ld_To)
            Case "IR"
                lp_OpenInvoice(ls_Inv, ld_To)
        End Select
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows the submitted time (frmTimeCard) or expenses (frmExpLog) of an employee ("" all)
    ''' and project ("" all) between two dates, opened as the role navigator's submit links
    ''' open them.
    ''' </summary>
    Private Sub lp_OpenSubmitted(ByVal pbTime As Boolean, ByVal psEmployee As String, ByVal psProject As String, ByVal pdFrom As Date, ByVal pdTo As Date)
        Dim lb_Loaded As Boolean = frmMain.DefInstance.IsLoaded(If(pbTime, "frmTimeCard", "frmExpLog"), False)
        Dim lf As Form, lo_TB As UltraToolbarsManager, lo_ViewBy, lo_TimeFrame As ComboBox
        Dim lo_From, lo_To As DateTimePicker, lo_Emp As UltraCombo, lo_Grid As UltraGrid, lp_Refresh As Action
        If pbTime Then
            lf = frmTimeCard.DefInstance
            With frmTimeCard.DefInstance
                lo_TB = .TB : lo_ViewBy = .cmbViewBy : lo_TimeFrame = .cmbTimeFrame : lo_From = .dateFrom : lo_To = .dateTo
                lo_Emp = .cmbEmp : lo_Grid = .gridTE : lp_Refresh = AddressOf .cmdRefresh_Click
            End With
        Else
            lf = frmExpLog.DefInstance
            With frmExpLog.DefInstance
                lo_TB = .TB : lo_ViewBy = .cmbViewBy : lo_TimeFrame = .cmbTimeFrame1 : lo_From = .dateFrom : lo_To = .dateTo
                lo_Emp = .cmbEmp : lo_Grid = .gridEl : lp_Refresh = AddressOf .cmdRefresh_Click
            End With
        End If
        If Not lb_Loaded Then
            lf.MdiParent = frmMain.DefInstance
            DirectCast(lo_TB.Tools.Item("kAutoRefresh"), StateButtonTool).Checked = False
        End If
        Application.DoEvents()

        lo_ViewBy.Text = gs_Employee_CusLabels(0)
        lo_TimeFrame.Text = "Custom"
        lo_From.Value = pdFrom
        lo_To.Value = pdTo
        lo_Emp.Value = If(psEmployee = "", Nothing, psEmployee)
        lp_Refresh()

        lo_Grid.Rows.ColumnFilters.ClearAllFilters()
        With lo_Grid.Rows.ColumnFilters("ApprovalStatus")
            .FilterConditions.Add(FilterComparisionOperator.Equals, 1)
            .FilterConditions.Add(FilterComparisionOperator.Equals, 3)
            .LogicalOperator = FilterLogicalOperator.Or
        End With
        If psProject <> "" Then lo_Grid.Rows.ColumnFilters("ProjectID").FilterConditions.Add(FilterComparisionOperator.Equals, psProject)
        lf.Show()
        lf.BringToFront()
    End Sub

    ''' <summary>Opens invoice review over the tree's six months (to pdTo at the latest) with the invoice ("" none) active.</summary>
    Private Sub lp_OpenInvoice(ByVal psInvoice As String, ByVal pdTo As Date)
        With frmInvRev.DefInstance
            .cmbTimeFrame.Text = "Custom"
            .dateFrom.Value = DateAdd(DateInterval.Month, -6, Date.Today)
            .dateTo.Value = If(pdTo > Date.Today, pdTo, Date.Today)
        End With
        With frmMain.DefInstance
            .mnuBilling(.MainMenu, New ToolClickEventArgs(.MainMenu.Tools("mnuBillingInvoiceReview"), Nothing))
        End With
        For Each lo_Row As UltraGridRow In frmInvRev.DefInstance.gridIR.Rows
            If psInvoice <> "" AndAlso lo_Row.Cells("TransactionInvNum").Value & "" = psInvoice Then
                frmInvRev.DefInstance.gridIR.ActiveRow = lo_Row
                Exit For
            End If
        Next
    End Sub

End Module
