' Keeps this form's layout and filter choices between sessions by reading and writing named values
' through gf_GetRegSetting and gf_SaveRegSetting, always under "BQ2013" with the form's Name as
' the section. It also fills the predecessor task combo from EmployeeProjectData.
' fp_GetRegSettings restores window bounds or the maximized state, toolbar and check box states,
' combo values and grid preferences, and resets combo values that don't match the current custom
' labels. fp_SaveRegSettings writes the same keys back and adds grid widths, row height, column
' order, hidden columns and sort. fp_fillPredecessorCombo builds its query from whatever cmbViewBy
' and cmbEmpPrj hold when it is called.
Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region " Methods "
    ''' <summary>
    ''' Offers as predecessors the rows of the selected employee or project, plus every row that
    ''' those rows name in PredecessorTask, even when it belongs to someone else. Each row gets a
    ''' TaskID label of the other dimension, ID, units and the selected value. For example, viewing
    ''' by employee E1, a row with project P1, ID T1 and 12.5 units reads "P1 | T1 | 12.50 | E1".
    ''' </summary>
    Private Sub fp_fillPredecessorCombo()
        Try
            Dim StrSQL As String
            Dim gs_ViewBy As String

            ' Any value other than the first employee label, including an unexpected one, filters
            ' by ProjectID.
            If cmbViewBy.Value <> gs_Employee_CusLabels(0) Then
                gs_ViewBy = "ProjectID"
            Else
                gs_ViewBy = "EmployeeID"
            End If

            ' The two branches differ only in dialect. The "SQL" branch brackets [Description] and
            ' uses STR(units,10,2), whose padding spaces REPLACE strips. The other branch uses
            ' plain Description and single-argument str.
            If gs_DataProvider = "SQL" Then
                StrSQL = "SELECT LineID,ProjectID,EmployeeID,ID,Units,[Description],StartDate,EndDate,PredecessorTask,PercentComplete,"
                If gs_ViewBy = "EmployeeID" Then
                    StrSQL &= "(ProjectID  + ' | ' +ID+ ' | ' + REPLACE(str(units,10,2),' ','') + ' | ' + EmployeeID) AS TaskID "
                Else
                    StrSQL &= "(EmployeeID  + ' | ' +ID+ ' | ' + REPLACE(str(units,10,2),' ','') + ' | ' + ProjectID) AS TaskID "
                End If
                ' gs_ViewBy is one of two fixed column names, so it is concatenated directly.
                ' Quotes in the combo value are doubled so that a name such as O'Neil stays inside
                ' the literal.
                StrSQL += "FROM EmployeeProjectData WHERE " + gs_ViewBy + " ='" & Replace(Convert.ToString(cmbEmpPrj.Value), "'", "''") & "' "
                ' UNION drops duplicate rows, so a predecessor that is already among the selected
                ' rows is listed once.
                StrSQL += " UNION "
                StrSQL += " SELECT e1.LineID,e1.ProjectID,e1.EmployeeID,e1.ID,e1.Units,e1.[Description],e1.StartDate,e1.EndDate,e1.PredecessorTask,e1.PercentComplete,"
                If gs_ViewBy = "EmployeeID" Then
                    StrSQL &= " (ProjectID  + ' | ' +ID+ ' | ' + REPLACE(str(units,10,2),' ','') + ' | ' + EmployeeID) AS TaskID "
                Else
                    StrSQL &= " (EmployeeID  + ' | ' +ID+ ' | ' + REPLACE(str(units,10,2),' ','') + ' | ' + ProjectID) AS TaskID "
                End If
                StrSQL += "FROM EmployeeProjectData  e1 "
                ' The derived table x holds the PredecessorTask values of the selected rows.
                ' Joining them to LineID pulls in those predecessor rows.
                StrSQL += " INNER JOIN (SELECT PredecessorTask FROM EmployeeProjectData where " + gs_ViewBy + " ='" & Replace(Convert.ToString(cmbEmpPrj.Value), "'", "''") & "' "
                StrSQL += ")x ON x.predecessortask=e1.lineid ;"

            Else
                StrSQL = "SELECT LineID,ProjectID,EmployeeID,ID,Units,Description,StartDate,EndDate,PredecessorTask,PercentComplete,"

                If gs_ViewBy = "EmployeeID" Then
                    StrSQL &= "(ProjectID  + ' | ' +ID+ ' | ' + str(units)) + ' | ' + EmployeeID AS TaskID "
                Else
                    StrSQL &= "(EmployeeID  + ' | ' +ID+ ' | ' + str(units)) + ' | ' + ProjectID AS TaskID "
                End If
                StrSQL += "FROM EmployeeProjectData WHERE " + gs_ViewBy + " ='" & Replace(Convert.ToString(cmbEmpPrj.Value), "'", "''") & "' "
                StrSQL += " UNION "
                StrSQL += " SELECT e1.LineID,e1.ProjectID,e1.EmployeeID,e1.ID,e1.Units,e1.Description,e1.StartDate,e1.EndDate,e1.PredecessorTask,e1.PercentComplete,"
                If gs_ViewBy = "EmployeeID" Then
                    StrSQL &= " (ProjectID  + ' | ' +ID+ ' | ' + str(units)) + ' | ' + EmployeeID AS TaskID "
                Else
                    StrSQL &= " (EmployeeID  + ' | ' +ID+ ' | ' + str(units)) + ' | ' + ProjectID AS TaskID "
                End If
                StrSQL += "FROM EmployeeProjectData  e1 "
                StrSQL += " INNER JOIN (SELECT PredecessorTask FROM EmployeeProjectData where " + gs_ViewBy + " ='" & Replace(Convert.ToString(cmbEmpPrj.Value), "'", "''") & "' "
                StrSQL += ")x ON x.predecessortask=e1.lineid ;"
            End If
            ' If the query fails, the error is shown and the combo keeps its previous data source.
            cmbPredecessorTask.DataSource = gf_GetDataTable(StrSQL, cnGlobal)
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub fp_GetRegSettings()

        'Get the Window Location
        If gf_GetRegSetting("BQ2013", Me.Name, "State", "0") <> "2" Then ' WindowState must be < maxmimized to set height and width
            ' Without stored values the form opens at 0,0 with a size of 710 by 550.
            Me.SetBounds(CInt(gf_GetRegSetting("BQ2013", Me.Name, "Left", "0")), CInt(gf_GetRegSetting("BQ2013", Me.Name, "Top", "0")), CInt(gf_GetRegSetting("BQ2013", Me.Name, "Width", "710")), CInt(gf_GetRegSetting("BQ2013", Me.Name, "height", "550")))
            ' Pending messages are processed so that the new bounds apply before the remaining
            ' settings are set.
            Application.DoEvents()
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

        ' BestFit is always set to the opposite of AutoFit, so exactly one of them is checked.
        ' AutoFit defaults to checked.
        CType(TB.Tools("kAutoFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = gf_GetRegSetting("BQ2013", Me.Name, "kAutoFit", "1")
        CType(TB.Tools("kBestFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = Not CType(TB.Tools("kAutoFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked

        Me.chkShowVendors.CheckState = gf_GetRegSetting("BQ2013", Me.Name, "chkShowVendors", "0")

        ' Only a stored "1" changes the docked position. Any other value leaves the designer's
        ' position in place.
        If gf_GetRegSetting("BQ2013", Me.Name, "DockedPosition", "0") = "1" Then
            Me.TB.Toolbars(0).DockedPosition = CType(1, Infragistics.Win.UltraWinToolbars.DockedPosition)
        End If

        ' The default here is the project label, but a value that fails the check below falls back
        ' to the employee label.
        Me.cmbViewBy.Value = gf_GetRegSetting("BQ2013", Me.Name, Me.cmbViewBy.Name, gs_Project_CusLabels(0))
        Me.cmbEmpPrj.Value = gf_GetRegSetting("BQ2013", Me.Name, Me.cmbEmpPrj.Name, Nothing)
        Me.cmbInterval.Text = gf_GetRegSetting("BQ2013", Me.Name, Me.cmbInterval.Name, "Week")
        Me.cmbViewByCal.Value = gf_GetRegSetting("BQ2013", Me.Name, Me.cmbViewByCal.Name, gs_Employee_CusLabels(0) & ", Hours")

        ' The stored value must pair the current employee or project label with ", Hours" or ",
        ' Amounts". Anything else, such as a value saved under different labels, resets to
        ' employee hours.
        If cmbViewByCal.Value <> gs_Employee_CusLabels(0) & ", Hours" And cmbViewByCal.Value <> gs_Project_CusLabels(0) & ", Hours" And cmbViewByCal.Value <> gs_Employee_CusLabels(0) & ", Amounts" And cmbViewByCal.Value <> gs_Project_CusLabels(0) & ", Amounts" Then
            cmbViewByCal.Value = gs_Employee_CusLabels(0) & ", Hours"
        End If

        If cmbViewBy.Value <> gs_Employee_CusLabels(0) And cmbViewBy.Value <> gs_Project_CusLabels(0) Then
            cmbViewBy.Value = gs_Employee_CusLabels(0)
        End If
        ' Without a stored date the calendar starts at the current date and time.
        Me.cmbDate.Value = gf_GetRegSetting("BQ2013", Me.Name, Me.cmbDate.Name, Now)
        Me.chkConflict.CheckState = gf_GetRegSetting("BQ2013", Me.Name, "chkConflict", "0")
        ' Restores the grid layout, sized by the column count of band 0.
        gp_GetPreferences(Me.Name, gridEmployeeProjectData, gridEmployeeProjectData.DisplayLayout.Bands(0).Columns.Count)

    End Sub
    Private Sub fp_SaveRegSettings()
        ' The wait cursor is put back at the end of this method.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        ' --- Put things back the way they were
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal

        'Save window's location, size, and state
        If Me.WindowState <> FormWindowState.Maximized Then
            ' Bounds are written only in the normal state, so a maximized size never replaces
            ' them. A minimized form was switched to normal just above, so it saves normal bounds
            ' with State "0".
            gf_SaveRegSetting("BQ2013", Me.Name, "Top", Me.Top)
            gf_SaveRegSetting("BQ2013", Me.Name, "Height", Me.Height)
            gf_SaveRegSetting("BQ2013", Me.Name, "Width", Me.Width)
            gf_SaveRegSetting("BQ2013", Me.Name, "Left", Me.Left)
            gf_SaveRegSetting("BQ2013", Me.Name, "State", "0")
        ElseIf Me.WindowState = FormWindowState.Maximized Then
            ' "2" is the value fp_GetRegSettings checks to reopen the form maximized.
            gf_SaveRegSetting("BQ2013", Me.Name, "State", "2")
        End If

        ' The enum is stored, and only the value 1 is acted on when settings are read back.
        gf_SaveRegSetting("BQ2013", Me.Name, "DockedPosition", TB.Toolbars(0).DockedPosition)
        gf_SaveRegSetting("BQ2013", Me.Name, "kAutoFit", CType(TB.Tools("kAutoFit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked)
        gf_SaveRegSetting("BQ2013", Me.Name, "chkShowVendors", chkShowVendors.CheckState)
        gf_SaveRegSetting("BQ2013", Me.Name, "chkConflict", chkConflict.CheckState)
        ' Column widths, row height and column positions are saved separately through the gp_
        ' helpers.
        gp_RegistrySetColWidths(Me, gridEmployeeProjectData, gridEmployeeProjectData.DisplayLayout.Bands(0).Columns.Count)
        gp_RegistrySetRowHeight(Me, gridEmployeeProjectData)
        gp_RegistrySetColPos(Me, gridEmployeeProjectData, gridEmployeeProjectData.DisplayLayout.Bands(0).Columns.Count)
        gf_SaveRegSetting("BQ2013", Me.Name, cmbViewBy.Name, cmbViewBy.Value)
        gf_SaveRegSetting("BQ2013", Me.Name, cmbInterval.Name, cmbInterval.Text)
        gf_SaveRegSetting("BQ2013", Me.Name, cmbViewByCal.Name, cmbViewByCal.Value)
        gf_SaveRegSetting("BQ2013", Me.Name, cmbDate.Name, cmbDate.Value)
        If Not cmbEmpPrj.Value Is Nothing Then 'In Reason that on load It won't be nothing
            gf_SaveRegSetting("BQ2013", Me.Name, cmbEmpPrj.Name, cmbEmpPrj.Value)
        End If
        With gridEmployeeProjectData.DisplayLayout.Bands(0)
            ' Hidden flags go to a ShowHideCols subkey under the form's section. Each named column
            ' must exist in band 0 for the lookup to succeed.
            gf_SaveRegSetting("BQ2013", Me.Name & "\ShowHideCols", "PredecessorTask", .Columns("PredecessorTask").Hidden)
            gf_SaveRegSetting("BQ2013", Me.Name & "\ShowHideCols", "PercentComplete", .Columns("PercentComplete").Hidden)
            gf_SaveRegSetting("BQ2013", Me.Name & "\ShowHideCols", "Priority", .Columns("Priority").Hidden)
            gf_SaveRegSetting("BQ2013", Me.Name & "\ShowHideCols", "Delay", .Columns("Delay").Hidden)
            gf_SaveRegSetting("BQ2013", Me.Name & "\ShowHideCols", "IsEmployeeGroup", .Columns("IsEmployeeGroup").Hidden)
            gf_SaveRegSetting("BQ2013", Me.Name & "\ShowHideCols", "IsExpense", .Columns("IsExpense").Hidden)
            gf_SaveRegSetting("BQ2013", Me.Name & "\ShowHideCols", "HasNotification", .Columns("HasNotification").Hidden)
        End With
        ' The grid's sort is saved under its own sort and source keys, with "ID" passed as well.
        SaveGridSort(gridEmployeeProjectData, Me.Name, "RECORDSORTEmployeeProjectData", "RECORDSOURCEEmployeeProjectData", "ID")
        Cursor.Current = Cursors.Default
        gp_ShowConfirmMessage("", False, True)
        ' Usage tracking ends only when the global instrumentation object exists.
        If objBQInstrumentGlobal IsNot Nothing Then
            objBQInstrumentGlobal.EndUsageTrack(Me.Name)
        End If
    End Sub
#End Region

End Class
