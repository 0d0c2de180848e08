' Builds the project calendar view of the allocation form. It works out the first period from the
' chosen date and interval, splits the range into per-interval date bounds, and generates two SQL
' statements in either SQL Server or Access syntax. The first statement returns one row per
' project, with scheduled units or amounts per interval (COL1, COL2, ...) and time-entry totals.
' The second returns one row per employee and activity within each project. fp_AddMissingRows then
' reconciles actual totals between the two tables, after which the tables are related on ProjectID
' and the project table is bound to gridCalView.
Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region " Fill Project Calender Details"
    ''' <summary>
    ''' Rebuilds the grid from scratch on every call, reading cmbDate, cmbInterval and cmbViewByCal,
    ''' and relying on fi_NumberofIntervals for how many period columns to generate. When the view
    ''' text ends in "Amounts", every unit sum becomes a units-times-bill-rate sum and every actual
    ''' sum becomes hours times TEBillRate times WUD.
    ''' </summary>
    Private Sub fp_fillCalViewProjdata()
        fp_GetDefaults()
        Dim ls_FromDateFilter As String
        Dim ldt_From As Date
        Dim ldt_To As Date
        Dim ls_Query As String
        Dim ls_Ucols As String
        Dim ls_UnboundColsname As String
        Dim ls_SchUcolText As String
        Dim ls_ActUcolName As String
        Dim ls_Interval As String
        Dim ldsData As New DataSet
        Dim ldt_ProActual As DataTable
        Dim ldt_Emp As DataTable
        Dim lsa_FromDateArray() As String
        Dim lsa_ToDateArray() As String
        ' fp_GetDateFilter writes the start and end of the first period back into ldt_From and
        ' ldt_To through its ByRef parameters; only ldt_From is used afterwards, as the starting
        ' point for the interval arrays.
        ls_FromDateFilter = fp_GetDateFilter(CStr(cmbDate.Value), ldt_From, ldt_To)

        '''''''''******* Notes about Filtering Method
        ''''''''' Existing Filter Method uses columns Year, Week, Month ; But Month is Always 1 and weekEnding has also Year , So this can be easily changed to use a Date Field as there is a Daily Amount table
        '''''''''So Weekending, Month ends can be dynamically generated as dates and filtered - to date and from date can be generated.
        fs_FromDateString = CStr(ldt_From)
        ' The period start is kept in the form-level field fs_FromDateString, which outlives this
        ' call, in the text form MakeUSDATE produces.
        fs_FromDateString = MakeUSDATE(CDate(fs_FromDateString), False)
        ls_Interval = cmbInterval.Text
        'Get the Date Ranges in Date Format
        ReDim lsa_FromDateArray(fi_NumberofIntervals)
        ReDim lsa_ToDateArray(fi_NumberofIntervals)

        ' The filled bounds are pasted as literals into the SQL and compared inclusively at both
        ' ends, so they must already be in text the provider accepts; slot 1's start and the last
        ' slot's end also bound the whole time-entry window.
        fp_FillDateRangeArrays(lsa_FromDateArray, lsa_ToDateArray, ldt_From, ls_Interval, True)


        ' Builds four column expressions reused by both queries. With two intervals in an Amounts
        ' view: ls_UnboundColsname = "MyCOL1*EmpBillRate + MyCOL2*EmpBillRate", ls_Ucols =
        ' "MyCOL1*EmpBillRate AS COL1, MyCOL2*EmpBillRate AS COL2", ls_SchUcolText = "MyCOL1 +
        ' MyCOL2", ls_ActUcolName = "MyCOL1 AS COL1, MyCOL2 AS COL2". In an hours view the
        ' *EmpBillRate factors are dropped.
        For li_Index As Integer = 1 To fi_NumberofIntervals
            ' The rate-bearing pair serves the detail query, whose inner sums are plain units; the
            ' project query already multiplies by the rate inside its SUM, so its pair
            ' (ls_SchUcolText, ls_ActUcolName) never multiplies again.
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                If li_Index = 1 Then
                    ls_UnboundColsname = "MyCOL" & li_Index & "*EmpBillRate"
                    ls_Ucols = "MyCOL" & li_Index & "*EmpBillRate AS COL" & li_Index
                    ls_SchUcolText = "MyCOL" & li_Index
                    ls_ActUcolName = "MyCOL" & li_Index & " AS COL" & li_Index
                Else
                    ls_UnboundColsname = ls_UnboundColsname + " + MyCOL" & li_Index & "*EmpBillRate"
                    ls_Ucols = ls_Ucols & ", " & "MyCOL" & li_Index & "*EmpBillRate AS COL" & li_Index
                    ls_SchUcolText = ls_SchUcolText & " + MyCOL" & li_Index
                    ls_ActUcolName = ls_ActUcolName & ", " & "MyCOL" & li_Index & " AS COL" & li_Index
                End If
            Else
                If li_Index = 1 Then
                    ls_UnboundColsname = "MyCOL" & li_Index
                    ls_Ucols = "MyCOL" & li_Index & " AS COL" & li_Index
                    ls_SchUcolText = "MyCOL" & li_Index
                    ls_ActUcolName = "MyCOL" & li_Index & " AS COL" & li_Index
                Else
                    ls_UnboundColsname = ls_UnboundColsname + " + MyCOL" & li_Index
                    ls_Ucols = ls_Ucols & ", " & "MyCOL" & li_Index & " AS COL" & li_Index
                    ls_SchUcolText = ls_SchUcolText & " + MyCOL" & li_Index
                    ls_ActUcolName = ls_ActUcolName & ", " & "MyCOL" & li_Index & " AS COL" & li_Index
                End If
            End If

        Next li_Index
        ' The inner ProjData select groups EmployeeProjectData by project, giving one MyCOLn per
        ' interval plus the actual total; the outer select renames MyCOLn to COLn and adds
        ' SchHours as their sum.
        If gs_DataProvider.ToUpper = "SQL" Then
            ls_Query = "SELECT ProjData.ProjectID,ProjectName,[Actual Hours],"
            ls_Query = ls_Query & "IsItemGroup, IsEmployeeGroup, "
            ls_Query = ls_Query & ls_SchUcolText & " AS SchHours, "
            ls_Query = ls_Query & ls_ActUcolName & " FROM "
            ' MAX rather than SUM because the join to TE repeats the same project total on every
            ' detail row, and summing would multiply it by the number of detail rows; ISNULL turns
            ' a project with no time entries into 0.
            ls_Query = ls_Query & "(Select EmployeeProjectData.ProjectID,MAX(ISnull(actHrs,0)) AS [Actual Hours],"
            ' MIN collapses the per-row group flags to a single value per project so they survive
            ' the GROUP BY.
            ls_Query = ls_Query & "MIN(EmployeeProjectData.IsItemGroup) as IsItemGroup, MIN(EmployeeProjectData.IsEmployeeGroup) as IsEmployeeGroup, "
            For li_Inner As Integer = 1 To fi_NumberofIntervals
                If cmbViewByCal.Text.EndsWith("Amounts") Then
                    ' Each interval becomes a conditional sum: a row counts only when StartDate
                    ' lies between that interval's bounds, both ends inclusive, and contributes
                    ' Units times the employee's bill rate.
                    ls_Query = ls_Query & "SUM(CASE WHEN StartDate>='" & lsa_FromDateArray(li_Inner) & "' AND StartDate<='" & lsa_ToDateArray(li_Inner) & "'  THEN  Units*EmpBillRate  ELSE 0  END)   as MyCOL" & li_Inner
                Else
                    ls_Query = ls_Query & "SUM(CASE WHEN StartDate>='" & lsa_FromDateArray(li_Inner) & "' AND StartDate<='" & lsa_ToDateArray(li_Inner) & "'  THEN  Units  ELSE 0  END)   as MyCOL" & li_Inner
                End If
                ' A comma follows each column up to the tenth and a space follows the tenth, so
                ' the list closes before FROM when there are ten intervals, the same ten COL
                ' columns fp_AddMissingRows fills.
                If li_Inner < 10 Then
                    ls_Query = ls_Query & ", "
                Else
                    ls_Query = ls_Query & " "
                End If
            Next li_Inner
            ls_Query = ls_Query & "from EmployeeProjectData   "
            If cmbViewByCal.Text.EndsWith("Amounts") Then ''09/21/2011 START
                ' The Employee join is needed only to supply EmpBillRate to the amount sums.
                ls_Query = ls_Query & "Left JOIN Employee E ON E.EmployeeID=EmployeeProjectData.EmployeeID  "
            End If ''09/21/2011 END
            ' TE holds actual totals for the whole window, from the first interval's start to the
            ' last interval's end, not per interval.
            ls_Query = ls_Query & "LEFT JOIN (SELECT ProjectID,"
            If cmbViewByCal.Text.EndsWith("Amounts") Then ''09/21/2011 START
                ls_Query = ls_Query & "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_Query = ls_Query & "SUM(aHOURS) as ActHrs "
            End If
            ls_Query = ls_Query & "FROM TIMEENTRY WHERE TEDATE>='" & lsa_FromDateArray(1) & "' AND TEDATE<='" & lsa_ToDateArray(fi_NumberofIntervals) & "' GROUP BY ProjectID  "
            ' UNION ALL appends employee-group totals keyed by EGID; a union takes its column
            ' names from its first branch, so these rows are matched through TE.ProjectID.
            ls_Query = ls_Query & "UNION ALL "
            ls_Query = ls_Query & " SELECT EG.EGID as EmployeeID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG "
            ls_Query = ls_Query & "INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>='" & lsa_FromDateArray(1) & "' "
            ls_Query = ls_Query & "AND TEDATE<='" & lsa_ToDateArray(fi_NumberofIntervals) & "' GROUP BY EGID  "
            ls_Query = ls_Query & " ) TE "
            ls_Query = ls_Query & "ON EmployeeProjectData.ProjectID=TE.ProjectID "
            ' Expense lines are excluded from both the scheduled sums and the joined actuals.
            ls_Query = ls_Query & "WHERE EmployeeProjectData.IsExpense = 0 "
            ''NOTE :it would seem ok if a Expense was associated both at Project and Activity Level for it to show twice.
            ls_Query = ls_Query & " Group BY EmployeeProjectData.ProjectID) ProjData LEFT JOIN Project P ON P.ProjectID=Projdata.ProjectID "
            ' Unless the form opts out, with security on, every user other than SUPERVISOR
            ' (compared ignoring case) sees only projects listed for them in EmployeeControl with
            ' ControlType 1; quotes in the user ID are doubled so it stays inside the literal.
            If fb_SkipEmployeeControl = False And gb_SecurityOn = True And gs_UserID.ToUpper <> "SUPERVISOR" Then
                ls_Query = ls_Query & "INNER JOIN (SELECT ControlID FROM EmployeeControl WHERE  ControlType = 1 AND EmployeeControl.EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') EC "
                ls_Query = ls_Query & "ON ProjData.ProjectID = EC.ControlID "
            End If
            ' Projects with no scheduled units or amounts across all intervals are dropped; the
            ' status test keeps active projects and those with no Project row, whose status comes
            ' back NULL from the left join.
            ls_Query = ls_Query & "WHERE " & ls_SchUcolText & " <>0 "
            ls_Query = ls_Query & "AND (P.ProjectStatus='Active' OR P.ProjectStatus IS NULL) "
            ' When restricted to the manager, only projects whose Project.EmployeeID equals the
            ' current user ID remain.
            If fb_RestrictToManager = True Then
                ls_Query = ls_Query & " AND  (P.EmployeeID='" & Replace(gs_UserID, "'", "''") & "');"
            End If
        Else

            ' The Access branch produces the same shape, using IIF in place of CASE and ISNULL, #
            ' as the date delimiter, and the extra parentheses Access needs around chained joins.
            ls_Query = "SELECT ProjData.ProjectID,ProjectName,[Actual Hours],"
            ls_Query = ls_Query & "IsItemGroup, IsEmployeeGroup, "
            ls_Query = ls_Query & ls_SchUcolText & " AS SchHours, "
            ls_Query = ls_Query & ls_ActUcolName & " FROM ("
            ls_Query = ls_Query & "(Select EmployeeProjectData.ProjectID,MAX(IIF(ISNULL(actHrs),0,actHrs)) AS [Actual Hours],"
            ls_Query = ls_Query & "MIN(EmployeeProjectData.IsItemGroup) as IsItemGroup, MIN(EmployeeProjectData.IsEmployeeGroup) as IsEmployeeGroup, "
            For li_Inner As Integer = 1 To fi_NumberofIntervals  '09/21/2011
                If cmbViewByCal.Text.EndsWith("Amounts") Then
                    ls_Query = ls_Query & "SUM(IIF ( StartDate>=#" & lsa_FromDateArray(li_Inner) & "# AND StartDate<= #" & lsa_ToDateArray(li_Inner) & "#  ,  Units*EmpBillRate  , 0  ))   as MyCOL" & li_Inner
                Else
                    ls_Query = ls_Query & "SUM(IIF ( StartDate>=#" & lsa_FromDateArray(li_Inner) & "# AND StartDate<= #" & lsa_ToDateArray(li_Inner) & "#  ,  Units  , 0  ))   as MyCOL" & li_Inner
                End If
                If li_Inner < 10 Then
                    ls_Query = ls_Query & ", "
                Else
                    ls_Query = ls_Query & " "
                End If
            Next li_Inner
            If cmbViewByCal.Text.EndsWith("Amounts") Then ''09/21/2011 START
                ls_Query = ls_Query & "FROM (EmployeeProjectData   "
                ls_Query = ls_Query & "Left JOIN Employee E ON E.EmployeeID=EmployeeProjectData.EmployeeID)  " ''09/21/2011 END
            Else
                ls_Query = ls_Query & "FROM EmployeeProjectData   "
            End If
            ls_Query = ls_Query & "LEFT JOIN (SELECT ProjectID," ''09/21/2011
            If cmbViewByCal.Text.EndsWith("Amounts") Then ''09/21/2011 START
                ls_Query = ls_Query & "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_Query = ls_Query & "SUM(aHOURS) as ActHrs "
            End If
            ls_Query = ls_Query & "FROM TIMEENTRY WHERE TEDATE>=#" & lsa_FromDateArray(1) & "# AND TEDATE<=#" & lsa_ToDateArray(fi_NumberofIntervals) & "#  GROUP BY ProjectID  " ''09/21/2011
            ls_Query = ls_Query & "UNION ALL "
            ls_Query = ls_Query & " SELECT EG.EGID as EmployeeID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG "
            ls_Query = ls_Query & "INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>=#" & lsa_FromDateArray(1) & "# "
            ls_Query = ls_Query & "AND TEDATE<=#" & lsa_ToDateArray(fi_NumberofIntervals) & "# GROUP BY EGID  "
            ls_Query = ls_Query & " ) TE "
            ls_Query = ls_Query & "ON EmployeeProjectData.ProjectID=TE.ProjectID "
            ls_Query = ls_Query & "WHERE EmployeeProjectData.IsExpense = 0 "

            ''NOTE :it would seem ok if a Expense was associated both at Project and Activity Level for it to show twice.
            ls_Query = ls_Query & " Group BY EmployeeProjectData.ProjectID) ProjData   LEFT JOIN Project P ON P.ProjectID=Projdata.ProjectID)  "
            If fb_SkipEmployeeControl = False And gb_SecurityOn = True And gs_UserID.ToUpper <> "SUPERVISOR" Then
                ls_Query = ls_Query & "INNER JOIN (SELECT ControlID FROM EmployeeControl WHERE  ControlType = 1 AND EmployeeControl.EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') EC "
                ls_Query = ls_Query & "ON ProjData.ProjectID = EC.ControlID "
            End If
            ls_Query = ls_Query & "WHERE " & ls_SchUcolText & " <>0 "
            ls_Query = ls_Query & "AND  (P.ProjectStatus='Active' OR P.ProjectStatus IS NULL)"
            If fb_RestrictToManager = True Then
                ls_Query = ls_Query & " AND  (P.EmployeeID='" & Replace(gs_UserID, "'", "''") & "');"
            End If
        End If
        ' This becomes the parent table, with ProjectID, ProjectName, Actual Hours, the group
        ' flags, SchHours and COL1 upward.
        ldt_ProActual = gf_GetDataTable(ls_Query, cnGlobal)

        ' The detail query returns one row per project, employee and activity ID, with plain unit
        ' sums per interval; when viewing amounts, the outer select applies EmpBillRate from the
        ' Employee join.
        If gs_DataProvider.ToUpper = "SQL" Then
            ' If either name part is NULL, the concatenation yields NULL under SQL Server's
            ' default null handling, so the employee ID is shown instead.
            ls_Query = "SELECT ISNULL(EmpFName + ' ' + EmpLName,ProjData.EmployeeID) AS Name,ProjectID,ID,ActivityDescription AS ProjectName,[Actual Hours], "
            ls_Query = ls_Query & ls_UnboundColsname & " AS SchHours, "
            ls_Query = ls_Query & ls_Ucols & " FROM "
            ls_Query = ls_Query & " (Select EmployeeProjectData.EmployeeID,EmployeeProjectData.ProjectID,EmployeeProjectData.ID ,MAX(ISnull(actHrs,0)) AS [Actual Hours],"
            For li_Inner As Integer = 1 To fi_NumberofIntervals
                ls_Query = ls_Query & "SUM(CASE WHEN StartDate>='" & lsa_FromDateArray(li_Inner) & "' AND StartDate<='" & lsa_ToDateArray(li_Inner) & "'  THEN  Units  ELSE 0  END)   as MyCOL" & li_Inner
                If li_Inner < 10 Then
                    ls_Query = ls_Query & ", "
                Else
                    ls_Query = ls_Query & " "
                End If
            Next li_Inner
            ls_Query = ls_Query & "FROM EmployeeProjectData   LEFT JOIN "
            ' TE is grouped by project, employee and activity here, so the join below matches all
            ' three keys and each actual total lands on its own detail row.
            ls_Query = ls_Query & "(SELECT ProjectID,EmployeeID,ACtivityid,"
            If cmbViewByCal.Text.EndsWith("Amounts") Then ''09/21/2011 START
                ls_Query = ls_Query & "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_Query = ls_Query & "SUM(aHOURS) as ActHrs "
            End If
            ls_Query = ls_Query & "FROM TIMEENTRY WHERE TEDATE>='" & lsa_FromDateArray(1) & "' AND TEDATE<='" & lsa_ToDateArray(fi_NumberofIntervals) & "' "
            ls_Query = ls_Query & "GROUP BY ProjectID,EmployeeID,ActivityID   "
            ls_Query = ls_Query & "UNION ALL "
            ' In this branch EGID sits in the EmployeeID column, so group totals attach to detail
            ' rows whose EmployeeID is the group's ID.
            ls_Query = ls_Query & " SELECT ProjectID,EG.EGID as EmployeeID,ActivityID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>='" & lsa_FromDateArray(1) & "' "
            ls_Query = ls_Query & "AND TEDATE<='" & lsa_ToDateArray(fi_NumberofIntervals) & "' GROUP BY ProjectID,EGID,ActivityID  "
            ls_Query = ls_Query & " ) TE "
            ls_Query = ls_Query & "ON EmployeeProjectData.ProjectID=TE.ProjectID AND te.ActivityID=EmployeeProjectData.id AND EmployeeProjectData.EmployeeID=TE.EmployeeID "
            ls_Query = ls_Query & "WHERE EmployeeProjectData.IsExpense = 0 "
            ls_Query = ls_Query & "Group BY EmployeeProjectData.ProjectID,EmployeeProjectData.EmployeeID,EmployeeProjectData.ID) ProjData  "
            ls_Query = ls_Query & "Left JOIN Activity A ON A.ActivityID=ProjData.ID "
            ls_Query = ls_Query & " LEFT JOIN  Employee  E ON E.EmployeeID=ProjData.EmployeeID"
            ' Drops detail rows with nothing scheduled; in an Amounts view the test uses the
            ' rate-multiplied sum, so a row with units but a NULL bill rate gives NULL, fails the
            ' comparison and is dropped too.
            ls_Query = ls_Query & " WHERE " & ls_UnboundColsname & " <>0"
        Else

            ' Access falls back to the employee ID only when EmpFName is NULL.
            ls_Query = "SELECT IIF(ISNULL(EmpFName),ProjData.EmployeeID,EmpFName+' ' +EmpLName)  AS Name,ProjectID,ID,ActivityDescription AS ProjectName,[Actual Hours], "
            ls_Query = ls_Query & ls_UnboundColsname & " AS SchHours, "
            ls_Query = ls_Query & ls_Ucols & " FROM "
            ls_Query = ls_Query & " ((Select EmployeeProjectData.EmployeeID,EmployeeProjectData.ProjectID,EmployeeProjectData.ID ,"
            ls_Query = ls_Query & "MAX(IIF(ISNULL(actHrs),0,actHrs)) AS [Actual Hours],"
            For li_Inner As Integer = 1 To fi_NumberofIntervals  '09/21/2011
                ls_Query = ls_Query & "SUM(IIF ( StartDate>=#" & lsa_FromDateArray(li_Inner) & "# AND StartDate<= #" & lsa_ToDateArray(li_Inner) & "#  ,  Units  , 0  ))   as MyCOL" & li_Inner
                If li_Inner < 10 Then
                    ls_Query = ls_Query & ", "
                Else
                    ls_Query = ls_Query & " "
                End If
            Next li_Inner
            ls_Query = ls_Query & "FROM EmployeeProjectData   LEFT JOIN "
            ls_Query = ls_Query & "(SELECT ProjectID,EmployeeID,ActivityID,"
            If cmbViewByCal.Text.EndsWith("Amounts") Then ''09/21/2011 START
                ls_Query = ls_Query & "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_Query = ls_Query & "SUM(aHOURS) as ActHrs "
            End If
            ls_Query = ls_Query & "FROM TIMEENTRY WHERE TEDATE>=#" & lsa_FromDateArray(1) & "# AND TEDATE<=#" & lsa_ToDateArray(fi_NumberofIntervals) & "#  GROUP BY ProjectID,EmployeeID,ActivityID "
            ls_Query = ls_Query & "UNION ALL "
            ls_Query = ls_Query & " SELECT ProjectID,EG.EGID as EmployeeID,ActivityID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG "
            ls_Query = ls_Query & "INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>=#" & lsa_FromDateArray(1) & "# "
            ls_Query = ls_Query & "AND TEDATE<=#" & lsa_ToDateArray(fi_NumberofIntervals) & "# GROUP BY  ProjectID,EGID,ActivityID   "
            ls_Query = ls_Query & " ) TE "
            ls_Query = ls_Query & "ON EmployeeProjectData.ProjectID=TE.ProjectID AND te.ActivityID=EmployeeProjectData.id  AND EmployeeProjectData.EmployeeID=TE.EmployeeID "
            ls_Query = ls_Query & "WHERE EmployeeProjectData.IsExpense = 0 "
            ls_Query = ls_Query & "Group BY EmployeeProjectData.ProjectID,EmployeeProjectData.EmployeeID,EmployeeProjectData.ID) ProjData   "
            ls_Query = ls_Query & "LEFT JOIN Activity A ON A.ActivityID=ProjData.ID )   "
            ls_Query = ls_Query & " LEFT JOIN  Employee  E ON E.EmployeeID=ProjData.EmployeeID"
            ls_Query = ls_Query & " WHERE " & ls_UnboundColsname & " <>0"
        End If
        ldt_Emp = gf_GetDataTable(ls_Query, cnGlobal)
        'Fill missing data in  the main table
        fp_AddMissingRows(ldt_ProActual, ldt_Emp, "Project")
        ldsData.Tables.Add(ldt_ProActual)
        ldsData.Tables.Add(ldt_Emp)
        With ldsData
            If .Relations("dt_SubTable") IsNot Nothing Then .Relations.Remove("dt_SubTable")
            ' The relation looks the tables up as Table1 and Table2, and the project table is
            ' added first so it is the parent; passing False creates no constraints, so a repeated
            ' parent key or an orphan detail row does not throw.
            .Relations.Add("dt_SubTable", .Tables("Table1").Columns("ProjectID"), .Tables("Table2").Columns("ProjectID"), False)
        End With
        ' BeginUpdate and EndUpdate bracket the rebinding so the grid redraws once after its
        ' source changes.
        gridCalView.BeginUpdate()
        gridCalView.DataSource = Nothing
        gridCalView.DataSource = ldsData.Tables("Table1")
        gridCalView.EndUpdate()
    End Sub
#End Region

    ''''''''''******* loops the MaindataTable to check for number of rows for the pViewBy ****
    ''''''''''******* How many rows does a Specified Pro or Emp have in the SubTable ********
    ''''''''''*** If the total hours for all subrows of the ProID or EmpID in the maintable is less than the total Actual Hours for that ProID or Emp then a new row is added ****
    Private Sub fp_AddMissingRows(ByRef pMaintable As DataTable, ByVal pSubTable As DataTable, ByVal pViewBy As String)
        ' Works on pSubTable in place; pMaintable is changed only for employee groups in Employee
        ' view. Example: a project with Actual Hours 40 whose detail rows hold 25 and 10 gets a
        ' new Other Tasks row carrying 5; if the details held 42, the new row would carry -2.
        Dim li_Cnt As Integer
        Dim ls_PEID As String
        Dim ls_ActHrs As String
        Dim lr_SelRows() As DataRow
        Dim lr_New As DataRow
        Dim ldec_SumHours As Decimal
        Dim li_Cnt2 As Integer
        Dim lb_Updated As Boolean
        ' A null or empty main table leaves both tables untouched.
        If pMaintable IsNot Nothing AndAlso pMaintable.Rows.Count > 0 Then
            For li_Cnt = 0 To pMaintable.Rows.Count - 1
                If pViewBy = "Project" Then
                    ls_PEID = pMaintable.Rows(li_Cnt).Item("ProjectID") & ""
                Else
                    ls_PEID = pMaintable.Rows(li_Cnt).Item("EmployeeID") & ""
                End If
                ' Actual Hours is read as text so DBNull becomes an empty string, which is then
                ' treated as 0.
                ls_ActHrs = pMaintable.Rows(li_Cnt).Item("Actual Hours") & ""
                If ls_ActHrs = "" Then ls_ActHrs = "0"
                ' If the sub table is null or empty, the loop exits at the first main row, so
                ' nothing is reconciled.
                If pSubTable IsNot Nothing AndAlso pSubTable.Rows.Count > 0 Then
                    If pViewBy = "Project" Then
                        ' The ID is matched as a quoted string literal with quotes doubled, as
                        ' DataTable.Select expression syntax requires.
                        lr_SelRows = pSubTable.Select("ProjectID = '" & Replace(ls_PEID, "'", "''") & "'")
                    Else
                        lr_SelRows = pSubTable.Select("EmployeeID = '" & Replace(ls_PEID, "'", "''") & "'")
                    End If
                    ldec_SumHours = 0
                    ' A main row with no matching detail rows gets nothing added, even when it has
                    ' actual hours.
                    If lr_SelRows IsNot Nothing AndAlso lr_SelRows.Length > 0 Then
                        For li_Cnt2 = 0 To lr_SelRows.Length - 1
                            ldec_SumHours += IIf(IsDBNull(lr_SelRows(li_Cnt2).Item("Actual Hours")), 0, lr_SelRows(li_Cnt2).Item("Actual Hours"))
                        Next li_Cnt2
                        If ldec_SumHours <> CDec(ls_ActHrs) Then
                            lb_Updated = False
                            ' For an employee group in Employee view, the main total is
                            ' overwritten with the detail sum instead of adding a row; -1 is how
                            ' the flag reads as true.
                            If pViewBy = "Employee" AndAlso IsDBNull(pMaintable.Rows(li_Cnt).Item("IsEmployeeGroup")) = False AndAlso pMaintable.Rows(li_Cnt).Item("IsEmployeeGroup") = -1 Then
                                pMaintable.Rows(li_Cnt).Item("Actual Hours") = ldec_SumHours
                                lb_Updated = True
                            End If
                            If lb_Updated = False Then
                                'Add the Missing Row Here
                                lr_New = pSubTable.NewRow
                                If pViewBy = "Project" Then
                                    lr_New.Item("ProjectID") = ls_PEID
                                    lr_New.Item("Name") = ""
                                    lr_New.Item("ProjectName") = "Other Tasks"
                                Else
                                    lr_New.Item("EmployeeID") = ls_PEID
                                    lr_New.Item("ProjectID") = ""
                                    lr_New.Item("EmployeeTitle") = "Other Tasks"
                                End If
                                lr_New.Item("Actual Hours") = CDec(ls_ActHrs) - ldec_SumHours
                                lr_New.Item("SchHours") = 0
                                For li_Cnt2 = 1 To 10
                                    lr_New.Item("COL" & li_Cnt2) = 0
                                Next li_Cnt2
                                pSubTable.Rows.Add(lr_New)
                                ' AcceptChanges commits this row and any earlier pending changes
                                ' in pSubTable, so none of them remain marked as added.
                                pSubTable.AcceptChanges()
                            End If
                        End If
                    End If
                Else
                    Exit For
                End If
            Next li_Cnt
        End If
    End Sub

    ''' <summary>
    ''' Month view: a pDate of 15 March becomes 1 March, and the end is 1 March plus 11 months minus
    ''' a day, which is 31 January of the next year. Other views snap back to the week's first day
    ''' and end six days later.
    ''' </summary>
    Private Function fp_GetDateFilter(ByVal pDate As Date, Optional ByRef fromDate As String = "", Optional ByRef toDate As String = "", Optional ByVal lb_MakeUSDate As Boolean = True) As String
        Dim ls_Filter As String
        Dim li_DateDiff As Short
        Dim ls_FromDate As String = "01/01/1900"
        Dim ls_ToDate As String = "01/01/2099"
        ls_FromDate = CStr(pDate)
        If cmbInterval.Text = "Month" Then
            ' Subtracting Day and adding one moves any date to the first of its month; for the
            ' 15th, that is -15 + 1 = -14 days.
            If CDate(ls_FromDate).Day <> 1 Then
                ls_FromDate = DateAdd(DateInterval.Day, (-1 * CDate(ls_FromDate).Day) + 1, CDate(ls_FromDate))
            End If
            ls_ToDate = DateAdd(DateInterval.Month, 11, CDate(ls_FromDate))
            ls_ToDate = DateAdd(DateInterval.Day, -1, CDate(ls_ToDate))
            fromDate = ls_FromDate
            toDate = ls_ToDate
        Else
            ' Weekday counts Sunday as 1, and fs_FirstDay is read on that scale. With fs_FirstDay
            ' 2 (Monday), a Wednesday (4) gives -2 and moves back to Monday; a Sunday (1) gives
            ' +1, which lands on the next Monday, and the -7 step brings it back to the Monday
            ' before, so the start never moves forward.
            If Weekday(CDate(ls_FromDate), FirstDayOfWeek.Sunday) <> CInt(fs_FirstDay) Then
                li_DateDiff = -1 * (Weekday(CDate(ls_FromDate), FirstDayOfWeek.Sunday) - CInt(fs_FirstDay))
                ls_FromDate = DateAdd(DateInterval.Day, li_DateDiff, CDate(ls_FromDate))
                If li_DateDiff > 0 Then
                    ls_FromDate = DateAdd(DateInterval.Day, -7, CDate(ls_FromDate))
                End If
            End If
            ' Adding six days gives a seven-day period with both ends inclusive.
            ls_ToDate = DateAdd("d", 6, CDate(ls_FromDate))
            fromDate = ls_FromDate
            fromDate = ls_FromDate
            toDate = ls_ToDate
        End If
        If lb_MakeUSDate = True Then
            ls_FromDate = MakeUSDATE(CDate(ls_FromDate), False)
            ls_ToDate = MakeUSDATE(CDate(ls_ToDate), False)
        End If
        Return ls_Filter
    End Function


End Class
