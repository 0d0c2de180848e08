' Builds the allocation form's calendar grid from two SQL queries. The first returns one row per
' employee or employee group. The second returns one row per employee, project and activity. Each
' COLn column sums the scheduled Units whose StartDate falls in interval n, multiplied by
' EmpBillRate when the view ends with "Amounts". fp_FillDateRangeArrays must fill the interval
' arrays before any SQL is built, because every date literal comes from them. The results become
' parent and child tables in a DataSet bound to gridCalView.
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each query is written twice: once with quoted dates, CASE and ISNULL(x,y) for the "SQL"
    ''' provider, and once with #-delimited dates, IIF and ISNULL(x) as a test for any other
    ''' provider. Both queries reuse the same interval expressions so their COLn columns line up.
    ''' </summary>
    Private Sub fp_fillCalViewdata()
        Dim ls_SQL As String
        Dim ls_SchHours As String = Nothing
        Dim ls_SchHoursCol As String = Nothing
        Dim ll_Counter As Integer
        Dim ldt_Emp As DataTable
        Dim ldt_EGEmp As DataTable
        Dim ls_DateFilter As String
        Dim ldt_FromDate As Date, ldt_ToDate As Date
        Dim lds_EmployeeTasks As DataSet
        Dim la_ToDate() As String, la_FromDate() As String
        Dim ls_Interval As String
        fp_GetDefaults()
        ' ldt_FromDate is passed to this call and then serves as the anchor date for every
        ' interval range below.
        ls_DateFilter = fp_GetDateFilter(CDate(CStr(cmbDate.Value)), ldt_FromDate, ldt_ToDate, True)
        lds_EmployeeTasks = New DataSet
        fs_FromDateString = ldt_FromDate
        ' Holds the anchor as a converted string; in month mode fp_FillDateRangeArrays later
        ' overwrites it with the first of that month.
        fs_FromDateString = MakeUSDATE(fs_FromDateString, False)

        ls_Interval = cmbInterval.Text
        ' ReDim takes an upper bound, so each array has fi_NumberofIntervals + 1 slots; index 0 is
        ' never filled and intervals use 1 to n.
        ReDim la_FromDate(fi_NumberofIntervals)
        ReDim la_ToDate(fi_NumberofIntervals)

        fp_FillDateRangeArrays(la_FromDate, la_ToDate, ldt_FromDate, ls_Interval, True)

        ' Builds two fragments. ls_SchHours is the sum of all intervals, used for the SchHours
        ' column and the non-zero filter. ls_SchHoursCol is the aliased column list. With three
        ' intervals in Units mode they are "MyCOL1 + MyCOL2 + MyCOL3" and "MyCOL1 AS COL1, MyCOL2
        ' AS COL2, MyCOL3 AS COL3"; Amounts mode appends "*EmpBillRate" to each term.
        For ll_Counter = 1 To fi_NumberofIntervals
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                If ll_Counter = 1 Then
                    ls_SchHours = "MyCOL" & CStr(ll_Counter) & "*EmpBillRate"
                    ls_SchHoursCol = "MyCOL" & CStr(ll_Counter) & "*EmpBillRate AS COL" & CStr(ll_Counter)
                Else
                    ls_SchHours &= " + MyCOL" & CStr(ll_Counter) & "*EmpBillRate"
                    ls_SchHoursCol &= ", MyCOL" & CStr(ll_Counter) & "*EmpBillRate AS COL" & CStr(ll_Counter)
                End If
            Else   'Units
                If ll_Counter = 1 Then
                    ls_SchHours = "MyCOL" & CStr(ll_Counter)
                    ls_SchHoursCol = "MyCOL" & CStr(ll_Counter) & " AS COL" & CStr(ll_Counter)
                Else
                    ls_SchHours &= " + MyCOL" & CStr(ll_Counter)
                    ls_SchHoursCol &= ", MyCOL" & CStr(ll_Counter) & " AS COL" & CStr(ll_Counter)
                End If
            End If
        Next

        If gs_DataProvider.ToUpper = "SQL" Then
            ' EmployeeTitle and EmpName fall back to EmployeeID when the LEFT JOIN to Employee
            ' finds no title or name, as happens for group IDs.
            ls_SQL = "SELECT EmpData.EmployeeID,(CASE WHEN EmpTitle IS NULL THEN EmpData.EmployeeID ELSE EmpTitle END) AS EmployeeTitle,  "
            ls_SQL &= "ISNULL(EmpFName+' ' +EmpLName,EmpData.EmployeeID) AS EmpName,"
            ls_SQL &= "StandardHours,[Actual Hours], "
            ls_SQL &= "IsItemGroup, IsEmployeeGroup, "
            ls_SQL &= ls_SchHours & " AS SchHours, "
            ls_SQL &= ls_SchHoursCol & " FROM "

            ' EmpData collapses EmployeeProjectData to one row per employee. The joined actual
            ' total repeats on every project row of that employee, so MAX takes it once instead of
            ' adding the copies.
            ls_SQL &= "(Select EmployeeProjectData.EmployeeID,MAX(ISnull(actHrs,0)) AS [Actual Hours], "
            ls_SQL &= "MIN(EmployeeProjectData.IsItemGroup) as IsItemGroup, MIN(EmployeeProjectData.IsEmployeeGroup) as IsEmployeeGroup, "
            For ll_Counter = 1 To fi_NumberofIntervals
                ' Both ends of each interval are inclusive, so a StartDate equal to the interval's
                ' end date still counts in that interval.
                ls_SQL &= "SUM(CASE WHEN StartDate>='" & la_FromDate(ll_Counter) & "' AND StartDate<='" & la_ToDate(ll_Counter) & "'  THEN  Units  ELSE 0  END)   as MyCOL" & CStr(ll_Counter)

                If ll_Counter < 10 Then ls_SQL &= ", " Else ls_SQL &= " "
            Next
            ' A LEFT JOIN keeps employees who have scheduled units but no time entries; their
            ' Actual Hours then become 0 through ISNULL.
            ls_SQL &= "from EmployeeProjectData   LEFT JOIN "
            ls_SQL &= "(SELECT EMPLOYEEID,"
            ' In Amounts mode actuals are hours × bill rate × WUD, so they match the billed-value
            ' scale of the interval columns; otherwise aHOURS is summed.
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                ls_SQL &= "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_SQL &= "SUM(aHOURS) as ActHrs "
            End If
            ' Actuals cover the whole span, from the first interval's start to the last interval's
            ' end, not each interval separately.
            ls_SQL &= "FROM TIMEENTRY WHERE TEDATE>='" & la_FromDate(1) & "' "
            ls_SQL &= "AND TEDATE<='" & la_ToDate(fi_NumberofIntervals) & "'  GROUP BY EmployeeID  "
            ' The second branch sums the time entries of each group's members under the group's
            ' EGID, so rows keyed by a group ID also get an actual total.
            ls_SQL &= "UNION ALL "
            ls_SQL &= " SELECT EG.EGID as EmployeeID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG "
            ls_SQL &= "INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>='" & la_FromDate(1) & "' "
            ls_SQL &= "AND TEDATE<='" & la_ToDate(fi_NumberofIntervals) & "' GROUP BY EGID  "
            ls_SQL &= " ) TE "
            ls_SQL &= "ON EmployeeProjectData.EmployeeID=TE.EmployeeID "
            ' Rows with IsExpense other than 0 are left out of both schedule and actual figures.
            ls_SQL &= "WHERE EmployeeProjectData.IsExpense = 0 "
            ls_SQL &= " Group BY EmployeeProjectData.EmployeeID) EmpData "
            ls_SQL &= "Left JOIN Employee E ON E.EmployeeID=EmpData.EmployeeID  "

            ' The sum is repeated here because a column alias such as SchHours cannot be
            ' referenced in WHERE. Employees with no scheduled value in any interval are dropped.
            ' A NULL Status keeps rows that have no matching Employee record.
            ls_SQL &= "WHERE " & ls_SchHours & " <>0 AND  "
            ls_SQL &= "(E.Status='Active' OR E.Status IS NULL)"
        Else
            ' Same query shape as the branch above, written with IIF, ISNULL as a test, and
            ' #-delimited date literals.
            ls_SQL = "SELECT  EmpData.EmployeeID,IIF(ISNull(EmpTitle), EmpData.EmployeeID,EmpTitle) AS EmployeeTitle,"
            ls_SQL &= "IIF(ISNULL(EmpFName),EmpData.EmployeeID,EmpFName+' ' +EmpLName) AS EmpName,StandardHours,[Actual Hours], "
            ls_SQL &= "IsItemGroup, IsEmployeeGroup, "
            ls_SQL &= ls_SchHours & " AS SchHours, "
            ls_SQL &= ls_SchHoursCol & " FROM "

            ls_SQL &= "(Select EmployeeProjectData.EmployeeID,MAX(IIF(ISNULL(actHrs),0,actHrs)) AS [Actual Hours],"
            ls_SQL &= "MIN(EmployeeProjectData.IsItemGroup) as IsItemGroup, MIN(EmployeeProjectData.IsEmployeeGroup) as IsEmployeeGroup, "
            For ll_Counter = 1 To fi_NumberofIntervals
                ls_SQL &= "SUM(IIF ( StartDate>=#" & la_FromDate(ll_Counter) & "# AND StartDate<= #" & la_ToDate(ll_Counter) & "#  ,  Units  , 0  ))   as MyCOL" & CStr(ll_Counter)
                If ll_Counter < 10 Then ls_SQL &= ", " Else ls_SQL &= " "
            Next
            ls_SQL &= "from EmployeeProjectData   LEFT JOIN "
            ls_SQL &= "(SELECT EMPLOYEEID,"
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                ls_SQL &= "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_SQL &= "SUM(aHOURS) as ActHrs "
            End If
            ls_SQL &= "FROM TIMEENTRY WHERE TEDATE>=#" & la_FromDate(1) & "# "
            ls_SQL &= "AND TEDATE<=#" & la_ToDate(fi_NumberofIntervals) & "#  GROUP BY EmployeeID  "
            ls_SQL &= "UNION ALL "
            ls_SQL &= " SELECT EG.EGID as EmployeeID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG "
            ls_SQL &= "INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>=#" & la_FromDate(1) & "# "
            ls_SQL &= "AND TEDATE<=#" & la_ToDate(fi_NumberofIntervals) & "# GROUP BY EGID  "
            ls_SQL &= " ) TE "
            ls_SQL &= "ON EmployeeProjectData.EmployeeID=TE.EmployeeID "
            ls_SQL &= "WHERE EmployeeProjectData.IsExpense = 0 "
            ls_SQL &= "Group BY EmployeeProjectData.EmployeeID) EmpData "
            ls_SQL &= "LEFT JOIN Employee E ON E.EmployeeID=EmpData.EmployeeID  "
            ls_SQL &= "WHERE " & ls_SchHours & " <>0 AND  "
            ls_SQL &= "(E.Status='Active' OR E.Status IS NULL)"
        End If

        'Employee Units for actual hours
        ldt_Emp = gf_GetDataTable(ls_SQL, cnGlobal)


        If gs_DataProvider.ToUpper = "SQL" Then
            ' The inner query AD is joined to Project so each child row can be filtered by project
            ' security and manager below.
            ls_SQL = "SELECT AD.* FROM ((" 'This is for restricting the data to selected projects only
            ls_SQL &= "SELECT ProjectID,EmpData.EmployeeID,ID,ActivityDescription AS EmployeeTitle,[Actual Hours], "
            ls_SQL &= ls_SchHours & " AS SchHours, "
            ls_SQL &= ls_SchHoursCol & " FROM "
            ' Child rows are grouped by employee, project and activity ID. Actuals join on all
            ' three keys, so each activity gets only its own time entries.
            ls_SQL &= " ((Select EmployeeProjectData.ProjectID,EmployeeProjectData.EmployeeID,EmployeeProjectData.ID , MAX(ISNULL(actHrs,0)) AS [Actual Hours], "
            For ll_Counter = 1 To fi_NumberofIntervals
                ls_SQL &= "SUM(CASE WHEN StartDate>='" & la_FromDate(ll_Counter) & "' AND StartDate<='" & la_ToDate(ll_Counter) & "'  THEN  Units  ELSE 0  END)   as MyCOL" & CStr(ll_Counter)
                If ll_Counter < 10 Then ls_SQL &= ", " Else ls_SQL &= " "
            Next
            ls_SQL &= "FROM EmployeeProjectData   LEFT JOIN "
            ls_SQL &= "(SELECT EMPLOYEEID,ProjectID, ActivityID, "
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                ls_SQL &= "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_SQL &= "SUM(aHOURS) as ActHrs "
            End If
            ls_SQL &= "FROM TIMEENTRY WHERE TEDATE>='" & la_FromDate(1) & "' "
            ls_SQL &= "AND TEDATE<='" & la_ToDate(fi_NumberofIntervals) & "' GROUP BY EmployeeID,ProjectID,ActivityID  "
            ls_SQL &= "UNION ALL "
            ls_SQL &= " SELECT EG.EGID as EmployeeID,ProjectID,ActivityID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG "
            ls_SQL &= "INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>='" & la_FromDate(1) & "' "
            ls_SQL &= "AND TEDATE<='" & la_ToDate(fi_NumberofIntervals) & "' GROUP BY EGID,ProjectID,ActivityID  "
            ls_SQL &= " ) TE "
            ls_SQL &= "ON EmployeeProjectData.EmployeeID=TE.EmployeeID AND te.ActivityID=EmployeeProjectData.id  AND EmployeeProjectData.ProjectID=TE.ProjectID "
            ls_SQL &= "WHERE EmployeeProjectData.IsExpense = 0 "
            ls_SQL &= "Group BY EmployeeProjectData.EmployeeID,EmployeeProjectData.ProjectID,EmployeeProjectData.ID) EmpData "
            ' Activity supplies the description shown in the EmployeeTitle column for child rows.
            ls_SQL &= "LEFT JOIN Activity A ON A.ActivityID=EmpData.ID)  "
            ' Employee is joined only when the interval expressions multiply by EmpBillRate.
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                ls_SQL &= "LEFT JOIN Employee E ON E.EmployeeID=EmpData.EmployeeID "
            End If
            ls_SQL &= "WHERE " & ls_SchHours & " <>0 "
            ls_SQL &= ") AD INNER JOIN Project ON AD.ProjectID = Project.ProjectID) "

            ' Unless fb_SkipEmployeeControl is set, a user other than SUPERVISOR sees only
            ' projects listed for them in EmployeeControl with ControlType 1 when security is on.
            ' Single quotes in the user ID are doubled so the ID stays inside the string literal.
            If Not fb_SkipEmployeeControl And gb_SecurityOn And (gs_UserID.ToUpper <> "SUPERVISOR") Then
                ls_SQL &= "INNER JOIN (SELECT ControlID FROM EmployeeControl WHERE  ControlType = 1 AND EmployeeControl.EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') EC "
                ls_SQL &= "ON Project.ProjectID = EC.ControlID "
            End If

            ' This WHERE restricts rows to projects whose Project.EmployeeID is the current user.
            If fb_RestrictToManager Then
                ls_SQL &= " WHERE  (Project.EmployeeID='" & Replace(gs_UserID, "'", "''") & "');"
            End If
        Else
            ' Same child query as above in the other provider's syntax; the later security and
            ' manager clauses are identical.
            ls_SQL = "SELECT AD.* FROM ((" 'This is for restricting the data to selected projects only
            ls_SQL &= "SELECT ProjectID,EmpData.EmployeeID,ID,ActivityDescription AS EmployeeTitle,[Actual Hours], "
            ls_SQL &= ls_SchHours & " AS SchHours, "
            ls_SQL &= ls_SchHoursCol & " FROM "
            ls_SQL &= " ((Select EmployeeProjectData.ProjectID,EmployeeProjectData.EmployeeID,EmployeeProjectData.ID, "
            ls_SQL &= "MAX(IIF(ISNULL(actHrs),0,actHrs)) AS [Actual Hours],"
            For ll_Counter = 1 To fi_NumberofIntervals
                ls_SQL &= "SUM(IIF ( StartDate>=#" & la_FromDate(ll_Counter) & "# AND StartDate<= #" & la_ToDate(ll_Counter) & "#  ,  Units  , 0  ))   as MYCOL" & CStr(ll_Counter)
                If ll_Counter < 10 Then ls_SQL &= ", " Else ls_SQL &= " "
            Next
            ls_SQL &= "FROM EmployeeProjectData   LEFT JOIN "
            ls_SQL &= "(SELECT EMPLOYEEID,ProjectID, ActivityID, "
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                ls_SQL &= "SUM(TEHOURS * TEBillRate * WUD) as ActHrs "
            Else
                ls_SQL &= "SUM(aHOURS) as ActHrs "
            End If
            ls_SQL &= "FROM TIMEENTRY WHERE TEDATE>=#" & la_FromDate(1) & "# "
            ls_SQL &= "AND TEDATE<=#" & la_ToDate(fi_NumberofIntervals) & "#  GROUP BY EmployeeID,ProjectID,ActivityID  "
            ls_SQL &= "UNION ALL "
            ls_SQL &= " SELECT EG.EGID as EmployeeID,ProjectID,ActivityID," & If(cmbViewByCal.Text.EndsWith("Amounts"), "SUM(TEHOURS * TEBillRate * WUD)", "Sum(aHOURS)") & "  FROM EmployeeGroupDetail EG "
            ls_SQL &= "INNER JOIN TimeEntry TE ON TE.EmployeeID=EG.EmployeeID WHERE TEDATE>=#" & la_FromDate(1) & "# "
            ls_SQL &= "AND TEDATE<=#" & la_ToDate(fi_NumberofIntervals) & "# GROUP BY EGID,ProjectID,ActivityID  "
            ls_SQL &= " ) TE "
            ls_SQL &= "ON EmployeeProjectData.EmployeeID=TE.EmployeeID AND te.ActivityID=EmployeeProjectData.id  "
            ls_SQL &= "AND EmployeeProjectData.ProjectID=TE.ProjectID "
            ls_SQL &= "WHERE EmployeeProjectData.IsExpense = 0 "
            ls_SQL &= "Group BY EmployeeProjectData.EmployeeID,EmployeeProjectData.ProjectID,EmployeeProjectData.ID)  EmpData  "
            ls_SQL &= "LEFT JOIN Activity A ON A.ActivityID=EmpData.ID)   "

            If cmbViewByCal.Text.EndsWith("Amounts") Then
                ls_SQL &= "LEFT JOIN Employee E ON E.EmployeeID=EmpData.EmployeeID "
            End If
            ls_SQL &= "WHERE " & ls_SchHours & " <>0 "
            ls_SQL &= ") AD INNER JOIN Project ON AD.ProjectID = Project.ProjectID) "

            If Not fb_SkipEmployeeControl And gb_SecurityOn And (gs_UserID.ToUpper <> "SUPERVISOR") Then
                ls_SQL &= "INNER JOIN (SELECT ControlID FROM EmployeeControl WHERE  ControlType = 1 AND EmployeeControl.EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') EC "
                ls_SQL &= "ON Project.ProjectID = EC.ControlID "
            End If
            If fb_RestrictToManager Then
                ls_SQL &= " WHERE  (Project.EmployeeID='" & Replace(gs_UserID, "'", "''") & "');"
            End If
        End If
        'Employee Units for Sch Hrs
        ldt_EGEmp = gf_GetDataTable(ls_SQL, cnGlobal)
        ' Runs before the tables are related, with the employee table first and the detail table
        ' second.
        fp_AddMissingRows(ldt_Emp, ldt_EGEmp, "Employee")
        ' The relation below looks tables up as Table1 and Table2; a DataTable added with an empty
        ' TableName receives these default names in the order it is added.
        lds_EmployeeTasks.Tables.Add(ldt_Emp)
        lds_EmployeeTasks.Tables.Add(ldt_EGEmp)

        With lds_EmployeeTasks
            ' Relations(name) returns Nothing when the name is absent, so this check keeps Remove
            ' from throwing on a new DataSet.
            If .Relations("dt_SubTable") IsNot Nothing Then
                .Relations.Remove("dt_SubTable")
            End If
            ' createConstraints False adds no unique or foreign-key constraint, so a detail row
            ' whose EmployeeID has no parent row does not raise an error.
            .Relations.Add("dt_SubTable", .Tables("Table1").Columns("EmployeeID"), .Tables("Table2").Columns("EmployeeID"), False)
        End With
        ' Setting DataSource to Nothing first makes the grid rebind completely, so the detail
        ' table appears as a child band through dt_SubTable. BeginUpdate and EndUpdate suspend
        ' painting while this happens.
        gridCalView.BeginUpdate()
        gridCalView.DataSource = Nothing
        gridCalView.DataSource = lds_EmployeeTasks.Tables("Table1")
        gridCalView.EndUpdate()

    End Sub

    ''' <summary>
    ''' Fills slots 1 to fi_NumberofIntervals with the inclusive start and end of consecutive
    ''' intervals from pSelectedDate. The arrays must already be sized to at least
    ''' fi_NumberofIntervals. When lb_MakeUSDATE is True, each date passes through MakeUSDATE before
    ''' it is stored.
    ''' </summary>
    Private Sub fp_FillDateRangeArrays(ByRef pStartDate() As String, ByRef pEndDate() As String, ByVal pSelectedDate As Date, ByVal pMode As String, Optional ByVal lb_MakeUSDATE As Boolean = True)
        Dim ll_Counter As Integer
        ' An empty mode means weekly, and so does any value other than "Month", through Case Else.
        If pMode = "" Then
            pMode = "Week"
        End If
        If pMode = "Month" Then
            ' Moves the date back to day 1 of its month; for example, day 17 plus (-17 + 1) days
            ' gives day 1.
            If pSelectedDate.Day <> 1 Then
                pSelectedDate = DateAdd(DateInterval.Day, -1 * pSelectedDate.Day + 1, pSelectedDate)
            End If
            ' Only month mode rewrites fs_FromDateString, replacing the caller's value with the
            ' first of the month.
            fs_FromDateString = pSelectedDate
            If lb_MakeUSDATE Then
                fs_FromDateString = MakeUSDATE(fs_FromDateString, False)
            End If
        End If
        For ll_Counter = 1 To fi_NumberofIntervals
            Select Case pMode
                Case "Month"
                    If lb_MakeUSDATE Then
                        pStartDate(ll_Counter) = MakeUSDATE(DateAdd(DateInterval.Month, ll_Counter - 1, pSelectedDate), False)
                        ' The end is the start of the next month minus one day, so it is always
                        ' the month's last day whatever its length. Interval 2, for example, runs
                        ' from one month after the anchor to one day before two months after it.
                        pEndDate(ll_Counter) = MakeUSDATE(DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, ll_Counter, pSelectedDate)), False)
                    Else
                        ' Without conversion, the Date is assigned to a String element through
                        ' VB's implicit conversion, which uses the current culture's format.
                        pStartDate(ll_Counter) = DateAdd(DateInterval.Month, ll_Counter - 1, pSelectedDate)
                        pEndDate(ll_Counter) = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, ll_Counter, pSelectedDate))
                    End If
                Case Else
                    If lb_MakeUSDATE Then
                        ' Week k spans day offsets 7(k−1) to 7k−1 from the anchor. Week 2 is
                        ' offsets 7 to 13, so weeks neither overlap nor leave gaps.
                        pStartDate(ll_Counter) = MakeUSDATE(DateAdd(DateInterval.Day, 7 * (ll_Counter - 1), pSelectedDate), False)
                        pEndDate(ll_Counter) = MakeUSDATE(DateAdd(DateInterval.Day, 7 * ll_Counter - 1, pSelectedDate), False)
                    Else
                        pStartDate(ll_Counter) = DateAdd(DateInterval.Day, 7 * (ll_Counter - 1), pSelectedDate)
                        pEndDate(ll_Counter) = DateAdd(DateInterval.Day, 7 * ll_Counter - 1, pSelectedDate)
                    End If
            End Select
        Next
    End Sub
End Class
