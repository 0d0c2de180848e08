' Runs before-edit, before-update and before-delete checks for the allocation grid and stores the
' outcomes in form-level fields (fn_DelayValue, fb_DelayChanged, fb_TaskCompleted,
' fb_ValueChanged, fs_DeleteInfo). Opening the PredecessorTask dropdown sets the combo's filters
' to hide the current row and every task that depends on it, directly or through a chain.
' ff_GetRecursiveRecords and GetDataColumn work together for this: the recursion queries one level
' of dependents at a time, and GetDataColumn adds a filter for each row it finds while also
' quoting its LineID for the next query.
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region "ALLOCATION GRID EVENTS"
    Private Sub gridEmployeeProjectData_BeforeCellListDropDown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles gridEmployeeProjectData.BeforeCellListDropDown
        Dim ls_DependentList As String
        Dim ls_Filter As String

        If e.Cell.Column.Key = "PredecessorTask" Then

            ' The LineID literal is formatted to suit the data provider: quoted for SQL, otherwise
            ' wrapped in the guid form.
            If gs_DataProvider = "SQL" Then
                ls_Filter = "'" & Me.gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString & "'"

            Else
                ls_Filter = "{guid {" & Me.gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString & "}}"
            End If
            ' This must run before the recursion, because GetDataColumn adds exclusion filters
            ' while the recursion runs, and old filters from a previously edited row would
            ' otherwise remain.
            Me.cmbPredecessorTask.Rows.ColumnFilters.ClearAllFilters()
            ' The return value is discarded. What matters are the filters added as a side effect
            ' and the dependent list, which is passed ByRef and starts empty.
            ff_GetRecursiveRecords(ls_Filter, ls_DependentList)
            ' Hides the row itself, so a task cannot be chosen as its own predecessor.
            Me.cmbPredecessorTask.Rows.ColumnFilters("LineID").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.DoesNotContain, Me.gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Each call finds the rows whose PredecessorTask is in ID, appends them to the ByRef list,
    ''' then recurses with those IDs. Example: B and C depend on A, and D depends on B. The first
    ''' call gives "B,C", the second gives "B,C,D", and the third finds nothing and returns the
    ''' list. If an exception occurs, ID is returned.
    ''' </summary>
    Private Function ff_GetRecursiveRecords(ByVal ID As String, ByRef ls_DependentList As String) As String
        Dim ls_Dependent As String
        Dim lds_DependentDS As DataTable
        Dim ls_SQL As String
        Dim drArr() As DataRow
        Dim ls_DataArr() As String


        Try
            ls_SQL = "SELECT LineID from EmployeeProjectData WHERE PredecessorTask IN (" & ID & ");"
            lds_DependentDS = gf_GetDataTable(ls_SQL, cnGlobal)

            ' When the query returns zero rows the upper bound is -1, which gives an empty array,
            ' so the join below produces an empty string.
            ReDim drArr(lds_DependentDS.Rows.Count - 1)
            lds_DependentDS.Rows.CopyTo(drArr, 0) ' add all DataRows to the array:
            ReDim ls_DataArr(lds_DependentDS.Rows.Count - 1)
            ' ConvertAll calls GetDataColumn once per row, so each dependent is also added as a
            ' combo filter here.
            ls_DataArr = Array.ConvertAll(Of DataRow, String)(drArr, AddressOf GetDataColumn)
            ls_Dependent = String.Join(",", ls_DataArr) ' the actual Join:

            ' An empty join means there are no dependents at this level, and the recursion ends
            ' here.
            If ls_Dependent = "" Then
                ff_GetRecursiveRecords = ls_DependentList
                Exit Function
            Else
                ' In VB an uninitialised string compares equal to "", so the first level assigns
                ' the list directly without a leading comma.
                If ls_DependentList <> "" Then
                    ls_DependentList = ls_DependentList & "," & ls_Dependent
                Else
                    ls_DependentList = ls_Dependent
                End If
                ff_GetRecursiveRecords(ls_Dependent, ls_DependentList)
            End If
        Catch ex As Exception
            Return ID
        End Try

    End Function
    ''' <summary>
    ''' Besides formatting the LineID in the same way as the dropdown handler, this adds a
    ''' DoesNotContain filter on the combo for that row.
    ''' </summary>
    Public Function GetDataColumn(ByVal dr As DataRow) As String
        cmbPredecessorTask.Rows.ColumnFilters("LineID").FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.DoesNotContain, dr("LineID").ToString)
        If gs_DataProvider = "SQL" Then
            Return "'" & dr("LineID").ToString & "'"
        Else
            Return "{guid {" & dr("LineID").ToString & "}}"
        End If
    End Function
    Private Sub gridEmployeeProjectData_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles gridEmployeeProjectData.BeforeCellUpdate
        Dim ln_DelayCol As Integer
        Dim ln_DelayPrevCol As Integer

        ' For each combo-bound column, the update is cancelled when the combo has no selected row.
        If e.Cell.Column.ToString = "EmployeeID" Then
            If cmbEmployeeIDForGrid.SelectedRow Is Nothing Then
                e.Cancel = True
            End If
        ElseIf e.Cell.Column.ToString = "ProjectID" Then
            If cmbProjectIDForGrid.SelectedRow Is Nothing Then
                e.Cancel = True
            End If
        ElseIf e.Cell.Column.ToString = "ID" Then
            If cmbItemIDForGrid.SelectedRow Is Nothing Then
                e.Cancel = True
            End If
        ElseIf e.Cell.Column.ToString = "Delay" Then
            ' Value holds the previous committed delay and Text holds the edited one, with DBNull
            ' and empty text both treated as 0. Example: a change from 2 to 5 sets fn_DelayValue
            ' to 3 and fb_DelayChanged to True.
            If e.Cell.Value.ToString <> e.Cell.Text Then

                If IsDBNull(e.Cell.Value) Then
                    ln_DelayPrevCol = 0
                Else
                    ln_DelayPrevCol = e.Cell.Value
                End If

                If e.Cell.Text = "" Then
                    ln_DelayCol = 0
                Else
                    ln_DelayCol = (e.Cell.Text)
                End If

                fn_DelayValue = ln_DelayCol - ln_DelayPrevCol
                If fn_DelayValue = 0 Then
                    fb_DelayChanged = False
                Else
                    fb_DelayChanged = True
                End If
            End If
        ElseIf e.Cell.Column.ToString = "PercentComplete" Then
            ' Only a real, non-null new value of 100 or more sets fb_TaskCompleted. Nothing here
            ' clears the flag.
            If (e.NewValue IsNot e.Cell.Value) AndAlso (e.NewValue IsNot DBNull.Value) AndAlso Not IsDBNull(e.NewValue) Then
                If e.NewValue >= 100 Then
                    fb_TaskCompleted = True
                End If
            End If
        End If
    End Sub

    Private Sub gridEmployeeProjectData_BeforeColumnChooserDisplayed(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeColumnChooserDisplayedEventArgs) Handles gridEmployeeProjectData.BeforeColumnChooserDisplayed
        gp_CustomizeColChooserDialog(e, 250, Me.Name)
    End Sub

    Private Sub gridEmployeeProjectData_BeforeExitEditMode(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventArgs) Handles gridEmployeeProjectData.BeforeExitEditMode
        Try
            If gridEmployeeProjectData.ActiveCell Is Nothing Then Exit Try
            ' The handler acts only once per flagged change, because the flag is cleared
            ' immediately.
            If fb_ValueChanged = False Then Exit Try
            fb_ValueChanged = False
            ' Events are turned off so that writing the flag cells below does not set off the
            ' grid's own handlers. The Finally block turns them back on after an early Exit Try or
            ' an error.
            gridEmployeeProjectData.EventManager.AllEventsEnabled = False

            If gridEmployeeProjectData.ActiveCell.Column.ToString = "EmployeeID" Then
                If cmbEmployeeIDForGrid.SelectedRow Is Nothing Then
                    Exit Try
                End If
                ' A nonzero IsGroup on the selected employee is stored as -1 and zero is stored as
                ' 0, matching the -1/0 flag convention used in the cells below.
                If cmbEmployeeIDForGrid.SelectedRow.Cells("IsGroup").Value <> 0 Then
                    gridEmployeeProjectData.ActiveRow.Cells("IsEmployeeGroup").Value = -1
                Else
                    gridEmployeeProjectData.ActiveRow.Cells("IsEmployeeGroup").Value = 0
                End If
            ElseIf gridEmployeeProjectData.ActiveCell.Column.ToString = "ID" Then
                If cmbItemIDForGrid.SelectedRow Is Nothing Then
                    Exit Try
                End If
                ' Only items whose Type is "Service" are marked as non-expense; every other type
                ' gets -1.
                If cmbItemIDForGrid.SelectedRow.Cells("Type").Value = "Service" Then
                    gridEmployeeProjectData.ActiveRow.Cells("IsExpense").Value = 0
                Else
                    gridEmployeeProjectData.ActiveRow.Cells("IsExpense").Value = -1
                End If
                If cmbItemIDForGrid.SelectedRow.Cells("IsGroup").Value = -1 Then
                    gridEmployeeProjectData.ActiveRow.Cells("IsItemGroup").Value = -1
                Else
                    gridEmployeeProjectData.ActiveRow.Cells("IsItemGroup").Value = 0
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            gridEmployeeProjectData.EventManager.AllEventsEnabled = True
        End Try
    End Sub

    Private Sub gridEmployeeProjectData_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles gridEmployeeProjectData.BeforeRowsDeleted
        ' The grid's built-in prompt is turned off in favour of the message box below.
        e.DisplayPromptMsg = False

        If e.Rows.Length > 0 Then
            ' Deleting the add-row is cancelled without asking.
            If e.Rows(0).IsAddRow Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        If MessageBox.Show("Are you sure you want to delete the selected record(s)?", My.Resources.ApplicationName, _
            MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
            e.Cancel = True
            Exit Sub
        End If

        ' Each selected row adds ProjectID, EmployeeID, ID and LineID, with a Chr(254) after each
        ' field, so two rows give eight fields and each row ends with a separator.
        fs_DeleteInfo = ""
        For i As Integer = 0 To gridEmployeeProjectData.Selected.Rows.Count - 1
            fs_DeleteInfo += gridEmployeeProjectData.Selected.Rows(i).Cells("ProjectID").Value & Chr(254) & gridEmployeeProjectData.Selected.Rows(i).Cells("EmployeeID").Value & Chr(254) & _
                            gridEmployeeProjectData.Selected.Rows(i).Cells("ID").Value & Chr(254) & gridEmployeeProjectData.Selected.Rows(i).Cells("LineID").Value.ToString & Chr(254)
        Next
    End Sub

#End Region
End Class
