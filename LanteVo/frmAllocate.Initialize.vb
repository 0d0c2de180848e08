' Sets up an allocation form and loads its allocation grid. The constructor builds the designer
' controls and then runs subInitiliazeForm. That method applies security, closes the form when
' reading is not allowed, fills the view-by, priority and calendar combos, and creates the Gantt
' data table. fp_FillGrid builds a parameterized OleDb query over EmployeeProjectData joined to
' Project. It filters by one project or one employee, and the access flags can narrow it further.
' It then refills the shared dataset, binds the grid, restores its saved sort and refreshes the
' predecessor combo.
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Holds the EmployeeProjectData table across calls to fp_FillGrid, which clears its rows and
    ''' refills it in place.
    ''' </summary>
    Private ds_EmpProjData As DataSet = New DataSet
    Private fb_IncompleteRow As Boolean = False
    Private fb_IsClosing As Boolean = False
    ''' <summary>
    ''' These permission fields default to full access; fbAllowRead is checked after fp_SetSecurity
    ''' runs.
    ''' </summary>
    Private fbAllowUpdate As Boolean = True
    Private fbAllowDelete As Boolean = True
    Private fbAllowAddNew As Boolean = True
    Private fbAllowRead As Boolean = True
    Private fb_RestrictToManager As Boolean = False
    Private fb_SkipEmployeeControl As Boolean = True
    Private fb_SkipActivityEmployeeControl As Boolean = True
    Private fb_SkipExpenseEmployeeControl As Boolean = True
    Private fb_SkipProjectEmployeeControl As Boolean = True
    Private fbAllowAccessAllAllocation As Boolean = True
    Private fbAllowUpdatePercentComplete As Boolean = True
    Private fbAllowUpdateMemo As Boolean = True
    Private fbAllowAccessNotifications As Boolean = True
    Private fb_ValueChanged As Boolean = False
    Private _mQAE As mdlGDecl.QuickAddEntities = mdlGDecl.QuickAddEntities.None
    Private fb_ChangePredecessorTask As Boolean = False
    Private fs_LastEndDate As String = ""
    Private fs_Memo As String = ""
    Private ls_fontName As String = "Arial"
    Private li_fontsize As Short = 10
    Private fntStyle As FontStyle = FontStyle.Regular
    Private fs_FirstDay As String = "1"
    Private fc_ExceedStandardHrs As Color = Color.FromArgb(255, 118, 90)
    Private fc_BelowExceedStandardHrs As Color = Color.FromArgb(255, 222, 158)
    Private fb_DelayChanged As Boolean = False
    Private fi_NumberofIntervals As Short = 10
    Private fd_LastDateEntered As Date = CDate("01/01/1990")
    Private fbGanttUpdatedByUser As Boolean = False
    Private fbTBSpellChangedByCode As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because the setup reads and changes designer controls
        ' such as SplitContainer, TB and the combos.
        Call subInitiliazeForm()
    End Sub

    Private blnIsLoading As Boolean = True
    Private Sub subInitiliazeForm()
        Try
            ' The Finally block restores the cursor on every path, including an exception or the
            ' early Exit Sub.
            Cursor.Current = Cursors.WaitCursor
            blnIsLoading = True

            SplitContainer.Panel2Collapsed = True

            '*** Setup forms security
            Call fp_SetSecurity()

            '*** Hide some toolbar buttons if required.
            Call gp_HideToolBarTools(TB, False)

            ' Exit Sub skips the rest of the setup, so a form without read access never builds its
            ' combos or Gantt table.
            If fbAllowRead = False Then
                Me.Close()
                Exit Sub
            End If
            ' Builds the caption from the first custom vendor label plus "s", so a label of
            ' "Supplier" gives "Show Suppliers".
            Me.chkShowVendors.Text = "Show " & mdlGDecl.gs_Vendor_CusLabels(0) & "s"

            ' Only a stored value of "1" docks the toolbar on the right; a missing key returns "0"
            ' and keeps the designer position.
            If GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "DockedPosition", "0") = "1" Then
                TB.Toolbars(0).DockedPosition = DockedPosition.Right
            End If

            '*** Set View by combobox.
            Dim l_dtViewBy As DataTable = New DataTable
            ' A one-column table lets the combo show the custom project and employee labels, and
            ' setting its value to the project label makes the form open in project view.
            l_dtViewBy.Columns.Add("ViewBy", System.Type.GetType("System.String"))
            Dim l_NewRow As DataRow

            l_NewRow = l_dtViewBy.NewRow
            l_NewRow.Item("ViewBy") = mdlGDecl.gs_Project_CusLabels(0)
            l_dtViewBy.Rows.Add(l_NewRow)

            l_NewRow = l_dtViewBy.NewRow
            l_NewRow.Item("ViewBy") = mdlGDecl.gs_Employee_CusLabels(0)
            l_dtViewBy.Rows.Add(l_NewRow)
            Me.cmbViewBy.DataSource = l_dtViewBy
            Me.cmbViewBy.Value = mdlGDecl.gs_Project_CusLabels(0)

            f_dtLastRefreshed = Now
            dtGanttData = New DataTable

            ' GanttID is a Guid and GanttLinkTo an Integer; the columns are created before
            ' GanttViewInitialize is called.
            dtGanttData.Columns.Add("GanttSeries", GetType(String))
            dtGanttData.Columns.Add("GanttTask", GetType(String))
            dtGanttData.Columns.Add("GanttStart", GetType(Date))
            dtGanttData.Columns.Add("GanttEnd", GetType(Date))
            dtGanttData.Columns.Add("GanttID", GetType(System.Guid))
            dtGanttData.Columns.Add("GanttLinkTo", GetType(Integer))
            dtGanttData.Columns.Add("GanttPercentComplete", GetType(Double))
            dtGanttData.Columns.Add("GanttOwner", GetType(String))
            Call GanttViewInitialize()

            ' Set Priority drop down for allocation 
            Dim dtPriorityStatus As New DataTable
            dtPriorityStatus.Columns.Add("Value", GetType(Integer))
            dtPriorityStatus.Columns.Add("Priorty", GetType(String))

            ' Value 0 with empty text lets an allocation carry no priority, and higher values are
            ' more urgent, from 100 (Urgent) down to 40 (Low).
            dtPriorityStatus.Rows.Add(0, "")
            dtPriorityStatus.Rows.Add(100, "Urgent")
            dtPriorityStatus.Rows.Add(80, "High")
            dtPriorityStatus.Rows.Add(60, "Medium")
            dtPriorityStatus.Rows.Add(40, "Low")
            cmbPrioity.DisplayMember = "Priorty"
            cmbPrioity.ValueMember = "Value"
            cmbPrioity.DataSource = dtPriorityStatus

            ' Each entry pairs employee or project with hours or amounts, and they are added in a
            ' fixed order.
            cmbViewByCal.Items.Add(mdlGDecl.gs_Employee_CusLabels(0) & ", Hours")
            cmbViewByCal.Items.Add(mdlGDecl.gs_Employee_CusLabels(0) & ", Amounts")
            cmbViewByCal.Items.Add(mdlGDecl.gs_Project_CusLabels(0) & ", Hours")
            cmbViewByCal.Items.Add(mdlGDecl.gs_Project_CusLabels(0) & ", Amounts")


            Dim btn3 As New SpinEditorButton
            cmbDate.ButtonsRight.Add(btn3)

        Catch ex As Exception
            ' Any setup failure is only shown as a message, so the form can still open with part
            ' of its setup done.
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' This function will fill the grid with Project data.
    ''' </summary>
    ''' <param name="ls_ID">If we want to show a project's allocations, then this parameter will be ProjectID. If we want to show Employee own
    ''' projects only, then we will pass employee ID.</param>
    Private Sub fp_FillGrid(ByVal ls_ID As String, Optional ByVal lb_ViewByEmployee As Boolean = False)
        Dim ls_SQLString As String
        ' OleDb placeholders are positional, so values must be added to l_Params in the same order
        ' as each "?" is appended to the SQL.
        Dim l_Params As New List(Of String)

        Try
            '*** Add the projects.
            ls_SQLString = "SELECT EmployeeProjectData.* FROM EmployeeProjectData "
            ls_SQLString = ls_SQLString & "INNER JOIN Project ON EmployeeProjectData.ProjectID = Project.ProjectID WHERE "

            ' With employee view and no access to all allocations, the filter becomes "(EmployeeID
            ' = ?) AND (EmployeeID = ? AND IsEmployeeGroup = 0)" with parameters [ls_ID,
            ' gs_UserID], so rows come back only when ls_ID is the current user.
            If lb_ViewByEmployee = False Then
                ls_SQLString = ls_SQLString & " (EmployeeProjectData.ProjectID =  ?) "
                l_Params.Add(ls_ID)
            Else
                ls_SQLString = ls_SQLString & " (EmployeeProjectData.EmployeeID = ?) "
                l_Params.Add(ls_ID)
            End If

            '*** Do not show other employee allocation if record access is employee.
            If fbAllowAccessAllAllocation = False Then
                ls_SQLString = ls_SQLString & " AND (EmployeeProjectData.EmployeeID =  ? AND IsEmployeeGroup = 0) "
                l_Params.Add(gs_UserID)
            End If

            '*** Do not show other PM's allocation if Record Access is Manager
            If fb_RestrictToManager = True Then
                ' Compares the project's own EmployeeID with the current user, limiting rows to
                ' projects that user owns.
                ls_SQLString = ls_SQLString & " AND (Project.EmployeeID =  ?) "
                l_Params.Add(gs_UserID)
            End If

            ls_SQLString = ls_SQLString & ";"

            ' Fill would otherwise merge new rows into the old ones, so the rows are cleared
            ' first; on the first call the table does not exist yet and Fill creates it.
            If Not ds_EmpProjData.Tables("EmployeeProjectData") Is Nothing Then
                ds_EmpProjData.Tables("EmployeeProjectData").Rows.Clear()
            End If


            ' Attaching the update, insert and delete commands to the adapter with the same
            ' connection lets a later adapter update write grid edits back.
            OleDbDeleteCommand.Connection = cnGlobal
            OleDbUpdateCommand.Connection = cnGlobal
            OleDbInsertCommand.Connection = cnGlobal
            OleDbSelectCommand.Connection = cnGlobal
            da_EmpProjData.SelectCommand.CommandText = ls_SQLString
            da_EmpProjData.SelectCommand.Parameters.Clear()
            For Each ls_Param As String In l_Params
                ' A Nothing ID is sent as an empty string rather than as a null parameter.
                da_EmpProjData.SelectCommand.Parameters.AddWithValue("?", If(ls_Param, ""))
            Next
            da_EmpProjData.DeleteCommand = OleDbDeleteCommand
            da_EmpProjData.UpdateCommand = OleDbUpdateCommand
            da_EmpProjData.InsertCommand = OleDbInsertCommand
            da_EmpProjData.Fill(ds_EmpProjData, "EmployeeProjectData")

            Me.gridEmployeeProjectData.DataSource = ds_EmpProjData.Tables("EmployeeProjectData")
            ' Restores the user's saved sort for this grid, with "ID" as the fallback.
            Call gp_SortFromRegistry(Me.gridEmployeeProjectData, Me.Name, "RECORDSOURCEEmployeeProjectData", "RECORDSORTEmployeeProjectData", "ID")
            ' The predecessor combo is rebuilt after the fill, so it reflects the rows just
            ' loaded.
            Call fp_fillPredecessorCombo()
        Catch ex As Exception
            ' A failed query leaves the rows cleared and is reported only as a warning.
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
