' Builds the tree TN1 with up to three top-level branches: submitted time, submitted expenses and
' submitted invoices. Each branch keeps only records whose latest workflow rows pass a filter. For
' each branch it builds a SQL string, runs it through gf_GetDataTable on cnGlobal, and walks the
' sorted rows to add folder nodes and leaf nodes under that branch. The chkViewbyProject checkbox
' decides the layout: either projects as folders with employees or submitters as leaves, or the
' reverse. Both the GROUP BY/ORDER BY clauses and the node keys follow that choice. Leaf keys pack
' IDs, a date range and a branch tag joined by Chr(246), so each one carries enough to locate its
' records. The routine reads and updates the shared gs_DataProvider and reads gs_UserID and
' cnGlobal.
Imports System.Drawing
Imports Infragistics.Win.UltraWinTree
Imports System.Windows.Forms
Partial Public Class frmNavCompany
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Clears TN1 and rebuilds it from three queries run one after another, so calling it again,
    ''' for example after chkViewbyProject changes, replaces the whole tree instead of adding to it.
    ''' </summary>
    Friend Sub fp_FillTreeNode()

        ' The wait cursor stays on through all three queries; Cursors.Default is set again only at
        ' the end of the routine.
        Cursor.Current = Cursors.WaitCursor

        Dim rsLocData As DataTable
        Dim rsLocData2 As DataTable

        Dim i As Integer

        Dim l_Key As String
        Dim l_EmployeeText As String
        Dim l_ProjectText As String
        ' l_Key2 and l_Key3 start empty because the loops compare each row's folder ID against
        ' them, so the first row with a non-empty ID always opens a new folder node.
        Dim l_Key2 As String = ""
        Dim l_Key3 As String = ""

        Dim l_CheckboxChecked As Boolean

        Dim strSQL As String
        Dim l_Date1 As String
        Dim l_Date2 As String
        Dim ParentNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim NewChildNode As Infragistics.Win.UltraWinTree.UltraTreeNode

        strSQL = "SELECT TimeEntry.EmployeeID, TimeEntry.ProjectID, Max(Employee.EmpFName) AS EmpFName, MAX(Employee.EmpLName) AS EmpLName, "
        strSQL = strSQL & "  Max(TimeEntry.ProjectName) AS MaxOfProjectName, "
        strSQL = strSQL & " Sum(TimeEntry.TEHours) AS SumOfTEHours, MAX(TimeEntry.TEDate) as MaxofTEDate, MIN(TimeEntry.TEDate) as MinofTEDate "
        strSQL = strSQL & " FROM (TimeEntry INNER JOIN "
        ' The innermost subquery finds, for every LinkedRecordID and WorkFlowType pair, its last
        ' update time; joining back on that time keeps only the latest workflow rows. DISTINCT
        ' then lets each record join TimeEntry once, so SumOfTEHours is not multiplied by several
        ' matching workflow rows.
        strSQL = strSQL & " ( SELECT DISTINCT WorkFlow.LinkedRecordID FROM WorkFlow INNER JOIN"
        strSQL = strSQL & " (SELECT WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType, Max(WorkFlow.LastUpdated) AS MaxOfLastUpdated"
        strSQL = strSQL & " FROM WorkFlow GROUP BY WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType) LastWFItems"
        strSQL = strSQL & " ON (WorkFlow.LinkedRecordID = LastWFItems.LinkedRecordID AND WorkFlow.WorkFlowType = LastWFItems.WorkFlowType AND WorkFlow.LastUpdated ="
        strSQL = strSQL & " LastWFItems.MaxofLastUpdated)"
        strSQL = strSQL & " WHERE (WorkFlow.EntryType = 8) AND (WorkFlow.WorkFlowAction=1 OR WorkFlow.WorkFlowAction=3) "
        ' Any user other than SUPERVISOR, compared case-insensitively, sees only records whose
        ' latest workflow row was sent to them; doubling single quotes keeps a user ID containing
        ' an apostrophe inside the SQL string literal.
        If gs_UserID.ToUpper <> "SUPERVISOR" Then
            strSQL = strSQL & " AND (WorkFlow.SentTo='" & Replace(gs_UserID, "'", "''") & "')"
        End If
        strSQL = strSQL & " ) WorkFlow "
        ' With the SQL provider TEID is matched to LinkedRecordID directly; otherwise
        ' LinkedRecordID is wrapped in braces first, so a LinkedRecordID of X joins a TEID stored
        ' as {X}.
        If gs_DataProvider.ToUpper = "SQL" Then
            strSQL = strSQL & " ON TimeEntry.TEID=WorkFlow.LinkedRecordID) "
        Else
            strSQL = strSQL & " ON TimeEntry.TEID=('{' + WorkFlow.LinkedRecordID + '}')) "
        End If
        strSQL = strSQL & " INNER JOIN Employee ON TimeEntry.EmployeeID = Employee.EmployeeID "
        strSQL = strSQL & " WHERE "

        Try
            ' An SQLOLEDB connection forces gs_DataProvider to SQL, which selects the date
            ' delimiter below; any exception while reading cnGlobal.Provider is swallowed and
            ' gs_DataProvider keeps its earlier value.
            If cnGlobal.Provider.ToUpper = "SQLOLEDB" Then
                gs_DataProvider = "SQL"
            End If
        Catch ex As Exception
        End Try


        ' Only time entries dated after a cutoff of now minus six calendar months are counted; the
        ' non-SQL form wraps the MakeUSDATE text in # while the SQL form quotes it as a string.
        If gs_DataProvider <> "SQL" Then
            strSQL = strSQL & " (TimeEntry.TEDate > #" & MakeUSDATE(DateAdd(DateInterval.Month, -6, Now), False) & "#) "
        Else
            strSQL = strSQL & " (TimeEntry.TEDate > '" & MakeUSDATE(DateAdd(DateInterval.Month, -6, Now), False) & "') "
        End If
        ' The checkbox is read once into l_CheckboxChecked and reused by the expense query, so the
        ' time and expense branches are grouped the same way.
        l_CheckboxChecked = chkViewbyProject.Checked
        ' Project view groups and sorts by project first; the node loop below relies on that order
        ' to meet each project's rows as one contiguous run.
        If l_CheckboxChecked = True Then
            strSQL = strSQL & " GROUP BY TimeEntry.ProjectID, TimeEntry.EmployeeID "
            strSQL = strSQL & "ORDER BY TimeEntry.ProjectID,TimeEntry.EmployeeID;"
        Else
            strSQL = strSQL & " GROUP BY TimeEntry.EmployeeID, TimeEntry.ProjectID "
            strSQL = strSQL & "ORDER BY TimeEntry.EmployeeID, TimeEntry.ProjectID;"
        End If

        rsLocData = New DataTable
        rsLocData = gf_GetDataTable(strSQL, cnGlobal)


        ' The tree is hidden while being rebuilt, and each branch that returns rows makes it
        ' visible again, so it stays hidden only when all three queries come back empty.
        TN1.Nodes.Clear()
        TN1.Visible = False

        If rsLocData.Rows.Count > 0 Then
            If l_CheckboxChecked = True Then
                TN1.Visible = True
                ParentNode = TN1.Nodes.Add("TE", "Submitted Time")
                ParentNode.Override.NodeAppearance.ForeColor = Color.Navy
                For i = 0 To rsLocData.Rows.Count - 1
                    ' A project folder is created only when ProjectID differs from the previous
                    ' row's; because of the ORDER BY, all employees of that project follow and
                    ' NewChildNode keeps pointing at its folder.
                    If rsLocData.Rows(i).Item("ProjectID") <> l_Key3 Then
                        l_Key3 = rsLocData.Rows(i).Item("ProjectID")
                        l_ProjectText = ("[" & l_Key3 & "] ") & rsLocData.Rows(i).Item("MaxOfProjectName")
                        ' Folder keys end in the branch tag, so project P7 gets P7, Chr(246), TE
                        ' here and a different key under the expense branch, which lets one
                        ' project appear in both branches.
                        NewChildNode = ParentNode.Nodes.Add(l_Key3 & Chr(246) & "TE", l_ProjectText)
                    End If
                    ' A leaf key joins employee ID, project ID, earliest date, latest date and the
                    ' tag TE with Chr(246); employee E1 on project P7 yields E1, P7, the two date
                    ' texts, then TE.
                    l_Key2 = rsLocData.Rows(i).Item("EmployeeID") & Chr(246) & l_Key3
                    ' Appending an empty string turns a null date into empty text, so the key can
                    ' still be built.
                    l_Date2 = rsLocData.Rows(i).Item("MaxofTEDate") & ""
                    l_Date1 = rsLocData.Rows(i).Item("MinofTEDate") & ""
                    l_Key2 = l_Key2 & Chr(246) & l_Date1 & Chr(246) & l_Date2 & Chr(246) & "TE"
                    ' The leaf text is the employee's first and last name followed by the summed
                    ' hours in brackets.
                    l_EmployeeText = rsLocData.Rows(i).Item("EmpFName") & " " & rsLocData.Rows(i).Item("EmpLName") & " [" & rsLocData.Rows(i).Item("SumOfTEHours") & "]"
                    NewChildNode.Nodes.Add(l_Key2, l_EmployeeText)
                Next
                ParentNode.Expanded = True
            Else
                TN1.Visible = True
                ParentNode = TN1.Nodes.Add("TE", "Submitted Time")
                ParentNode.Override.NodeAppearance.ForeColor = Color.Navy
                For i = 0 To rsLocData.Rows.Count - 1
                    ' In employee view the roles swap: l_Key2 holds the current EmployeeID for the
                    ' folder check, and l_Key3 builds the leaf key.
                    If rsLocData.Rows(i).Item("EmployeeID") <> l_Key2 Then
                        l_Key2 = rsLocData.Rows(i).Item("EmployeeID")
                        l_EmployeeText = rsLocData.Rows(i).Item("EmpFName") & " " & rsLocData.Rows(i).Item("EmpLName")
                        NewChildNode = ParentNode.Nodes.Add(l_Key2 & Chr(246) & "TE", l_EmployeeText)
                    End If
                    ' Here the project ID comes first and the employee ID second, the reverse of
                    ' project view, so the first key part means something different depending on
                    ' the view that built the tree.
                    l_Key3 = rsLocData.Rows(i).Item("ProjectID") & Chr(246) & l_Key2
                    l_Date2 = rsLocData.Rows(i).Item("MaxofTEDate") & ""
                    l_Date1 = rsLocData.Rows(i).Item("MinofTEDate") & ""
                    l_Key3 = l_Key3 & Chr(246) & l_Date1 & Chr(246) & l_Date2 & Chr(246) & "TE"
                    ' The leaf shows project name and summed hours; only project-view folders show
                    ' the bracketed project ID.
                    l_ProjectText = rsLocData.Rows(i).Item("MaxOfProjectName") & " [" & rsLocData.Rows(i).Item("SumOfTEHours") & "]"
                    NewChildNode.Nodes.Add(l_Key3, l_ProjectText)
                Next
                ParentNode.Expanded = True

            End If
        Else
            TN1.Visible = False

        End If
        rsLocData = Nothing

        ' The expense query takes the project name from the Project table rather than from the log
        ' row, and it adds no date cutoff, so all matching expense rows are summed.
        strSQL = "SELECT Expenselog.EmployeeID, Expenselog.ProjectID, MAX(Employee.EmpFName) AS EmpFName, MAX(Employee.EmpLName) AS EmpLName, "
        strSQL = strSQL & " Max(Project.ProjectName) AS MaxOfProjectName, "
        strSQL = strSQL & " Sum(Expenselog.ELChgAmt) AS SumofAmount, MAX(Expenselog.ELDate) as MaxofELDate, MIN(Expenselog.ELDate) as MinofELDate "
        strSQL = strSQL & " FROM ((Expenselog INNER JOIN "
        strSQL = strSQL & " ( SELECT DISTINCT WorkFlow.LinkedRecordID FROM WorkFlow INNER JOIN"
        strSQL = strSQL & " (SELECT WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType, Max(WorkFlow.LastUpdated) AS MaxOfLastUpdated"
        strSQL = strSQL & " FROM WorkFlow GROUP BY WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType) LastWFItems"
        strSQL = strSQL & " ON (WorkFlow.LinkedRecordID = LastWFItems.LinkedRecordID AND WorkFlow.WorkFlowType = LastWFItems.WorkFlowType AND WorkFlow.LastUpdated ="
        strSQL = strSQL & " LastWFItems.MaxofLastUpdated)"
        ' Same latest-workflow filter as the time query, with EntryType 7 in place of 8.
        strSQL = strSQL & " WHERE (WorkFlow.EntryType = 7) AND (WorkFlow.WorkFlowAction=1 OR WorkFlow.WorkFlowAction=3) "
        If gs_UserID.ToUpper <> "SUPERVISOR" Then
            strSQL = strSQL & " AND (WorkFlow.SentTo='" & Replace(gs_UserID, "'", "''") & "')"
        End If
        strSQL = strSQL & " ) WorkFlow "
        If gs_DataProvider.ToUpper = "SQL" Then
            strSQL = strSQL & " ON Expenselog.ELID=WorkFlow.LinkedRecordID) "
        Else
            strSQL = strSQL & " ON Expenselog.ELID=('{' + WorkFlow.LinkedRecordID + '}')) "
        End If
        strSQL = strSQL & " INNER JOIN Employee ON Expenselog.EmployeeID = Employee.EmployeeID) "
        strSQL = strSQL & " INNER JOIN Project ON ExpenseLog.ProjectID = Project.ProjectID "
        If l_CheckboxChecked = True Then
            strSQL = strSQL & " GROUP BY Expenselog.ProjectID, Expenselog.EmployeeID "
            strSQL = strSQL & " ORDER BY Expenselog.ProjectID,Expenselog.EmployeeID;"
        Else
            strSQL = strSQL & " GROUP BY Expenselog.EmployeeID, Expenselog.ProjectID "
            strSQL = strSQL & " ORDER BY Expenselog.EmployeeID, Expenselog.ProjectID;"
        End If

        rsLocData2 = New DataTable
        rsLocData2 = gf_GetDataTable(strSQL, cnGlobal)

        ' These are reset so the expense loop's first row opens a fresh folder. Without the reset,
        ' a first ProjectID or EmployeeID equal to the last one from the time branch would skip
        ' folder creation and put leaves under the time branch's last folder.
        l_Key2 = ""
        l_Key = ""
        l_Key3 = ""
        l_EmployeeText = ""
        If rsLocData2.Rows.Count > 0 Then
            If l_CheckboxChecked = True Then
                TN1.Visible = True
                ParentNode = TN1.Nodes.Add("EL", "Submitted Expenses")
                ParentNode.Override.NodeAppearance.ForeColor = Color.Navy
                For i = 0 To rsLocData2.Rows.Count - 1
                    If rsLocData2.Rows(i).Item("ProjectID") <> l_Key3 Then
                        l_Key3 = rsLocData2.Rows(i).Item("ProjectID")
                        l_ProjectText = ("[" & l_Key3 & "] ") & rsLocData2.Rows(i).Item("MaxOfProjectName")
                        NewChildNode = ParentNode.Nodes.Add(l_Key3 & Chr(246) & "EL", l_ProjectText)
                    End If
                    l_Key2 = rsLocData2.Rows(i).Item("EmployeeID") & Chr(246) & l_Key3
                    l_Date2 = rsLocData2.Rows(i).Item("MaxofELDate") & ""
                    l_Date1 = rsLocData2.Rows(i).Item("MinofELDate") & ""
                    l_Key2 = l_Key2 & Chr(246) & l_Date1 & Chr(246) & l_Date2 & Chr(246) & "EL"
                    ' FormatCurrency with two digits shows SumOfAmount in the current culture's
                    ' currency format; for example, 1234.5 becomes the culture's form of 1,234.50.
                    l_EmployeeText = rsLocData2.Rows(i).Item("EmpFName") & " " & rsLocData2.Rows(i).Item("EmpLName") & " [" & FormatCurrency(rsLocData2.Rows(i).Item("SumOfAmount"), 2) & "]"
                    NewChildNode.Nodes.Add(l_Key2, l_EmployeeText)
                Next
                ParentNode.Expanded = True
            Else
                TN1.Visible = True
                ParentNode = TN1.Nodes.Add("EL", "Submitted Expenses")
                ParentNode.Override.NodeAppearance.ForeColor = Color.Navy
                For i = 0 To rsLocData2.Rows.Count - 1
                    If rsLocData2.Rows(i).Item("EmployeeID") <> l_Key2 Then
                        l_Key2 = rsLocData2.Rows(i).Item("EmployeeID")
                        l_EmployeeText = rsLocData2.Rows(i).Item("EmpFName") & " " & rsLocData2.Rows(i).Item("EmpLName")
                        NewChildNode = ParentNode.Nodes.Add(l_Key2 & Chr(246) & "EL", l_EmployeeText)
                    End If
                    l_Key3 = rsLocData2.Rows(i).Item("ProjectID") & Chr(246) & l_Key2
                    l_Date2 = rsLocData2.Rows(i).Item("MaxofELDate") & ""
                    l_Date1 = rsLocData2.Rows(i).Item("MinofELDate") & ""
                    l_Key3 = l_Key3 & Chr(246) & l_Date1 & Chr(246) & l_Date2 & Chr(246) & "EL"
                    l_ProjectText = rsLocData2.Rows(i).Item("MaxOfProjectName") & " [" & FormatCurrency(rsLocData2.Rows(i).Item("SumOfAmount"), 2) & "]"
                    NewChildNode.Nodes.Add(l_Key3, l_ProjectText)
                Next
                ParentNode.Expanded = True
            End If
        End If
        rsLocData2 = Nothing




        Cursor.Current = Cursors.WaitCursor
        l_Key2 = ""
        l_Key = ""
        l_Key3 = ""
        l_EmployeeText = ""

        ' For invoices the submitter fills EmpFName and EmpLName is blank, so the person text is
        ' the submitter plus a trailing space. WorkflowType is the constant Billing and is later
        ' put into the leaf key.
        strSQL = "SELECT TransactionTable.SubmittedBy, TransactionTable.SubmittedBy AS EmpFName, '' AS EmpLName, "
        strSQL = strSQL & " TransactionTable.ProjectID,TransactionTable.TransactionInvNum, "
        strSQL = strSQL & " MAX(TransactionTable.TransactionDate) as MaxofIRDate, MIN(TransactionTable.TransactionDate) as MinofIRDate "
        strSQL = strSQL & " ,'Billing' AS WorkflowType "
        strSQL = strSQL & " FROM TransactionTable INNER JOIN "
        strSQL = strSQL & " ( SELECT DISTINCT WorkFlow.LinkedRecordID FROM WorkFlow INNER JOIN"
        strSQL = strSQL & " (SELECT WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType, Max(WorkFlow.LastUpdated) AS MaxOfLastUpdated"
        strSQL = strSQL & " FROM WorkFlow GROUP BY WorkFlow.LinkedRecordID, WorkFlow.WorkFlowType"
        strSQL = strSQL & " ) LastWFItems"
        strSQL = strSQL & " ON (WorkFlow.LinkedRecordID = LastWFItems.LinkedRecordID AND WorkFlow.WorkFlowType = LastWFItems.WorkFlowType AND WorkFlow.LastUpdated = LastWFItems.MaxofLastUpdated)"
        ' EntryType 9 selects the workflow rows here, and the join below compares
        ' TransactionInvNum with LinkedRecordID directly for every provider.
        strSQL = strSQL & " WHERE (WorkFlow.EntryType = 9) AND (WorkFlow.WorkFlowAction=1 OR WorkFlow.WorkFlowAction=3) "
        If gs_UserID.ToUpper <> "SUPERVISOR" Then
            strSQL = strSQL & " AND (WorkFlow.SentTo='" & Replace(gs_UserID, "'", "''") & "')"
        End If
        strSQL = strSQL & " ) WorkFlow "
        strSQL = strSQL & " ON TransactionTable.TransactionInvNum=WorkFlow.LinkedRecordID "

        Try
            If cnGlobal.Provider.ToUpper = "SQLOLEDB" Then
                gs_DataProvider = "SQL"
            End If
        Catch ex As Exception
        End Try

        ' Only transactions with no PayID and an InvoiceDate after the six-month cutoff are
        ' listed.
        If gs_DataProvider <> "SQL" Then
            strSQL = strSQL & " WHERE (PayID IS NULL AND (TransactionTable.InvoiceDate > #" & MakeUSDATE(DateAdd(DateInterval.Month, -6, Now), False) & "#)) "
        Else
            strSQL = strSQL & " WHERE (PayID IS NULL AND (TransactionTable.InvoiceDate > '" & MakeUSDATE(DateAdd(DateInterval.Month, -6, Now), False) & "')) "
        End If
        l_CheckboxChecked = chkViewbyProject.Checked
        If l_CheckboxChecked = True Then
            ' Grouping includes TransactionInvNum, so each invoice becomes its own row and its own
            ' leaf; no amounts are summed.
            strSQL = strSQL & " GROUP BY TransactionTable.ProjectID, TransactionTable.SubmittedBy, TransactionTable.TransactionInvNum"
            strSQL = strSQL & " ORDER BY TransactionTable.ProjectID,TransactionTable.SubmittedBy,TransactionTable.TransactionInvNum;"
        Else
            strSQL = strSQL & " GROUP BY TransactionTable.SubmittedBy, TransactionTable.TransactionInvNum,TransactionTable.ProjectID"
            strSQL = strSQL & " ORDER BY TransactionTable.SubmittedBy, TransactionTable.ProjectID,TransactionTable.TransactionInvNum;"

        End If

        rsLocData = gf_GetDataTable(strSQL, cnGlobal)

        If rsLocData.Rows.Count > 0 Then
            If l_CheckboxChecked = True Then
                TN1.Visible = True
                ParentNode = TN1.Nodes.Add("IR", "Submitted Invoices")
                ParentNode.Override.NodeAppearance.ForeColor = Color.Navy
                For i = 0 To rsLocData.Rows.Count - 1
                    ' In project view the folder text is the bare ProjectID, since this query
                    ' returns no project name.
                    If rsLocData.Rows(i).Item("ProjectID") <> l_Key3 Then
                        l_Key3 = rsLocData.Rows(i).Item("ProjectID")
                        l_ProjectText = "[" & l_Key3 & "] "
                        NewChildNode = ParentNode.Nodes.Add(l_Key3 & Chr(246) & "IR", l_Key3)
                    End If
                    l_Key2 = rsLocData.Rows(i).Item("SubmittedBy") & Chr(246) & l_Key3
                    l_Date2 = rsLocData.Rows(i).Item("MaxofIRDate") & ""
                    l_Date1 = rsLocData.Rows(i).Item("MinofIRDate") & ""
                    ' Invoice leaf keys extend the usual pattern: after the dates comes IR, plus
                    ' the invoice number, then the workflow type in brackets. Invoice 1001
                    ' therefore ends with IR,1001 and [Billing] as separate Chr(246)-joined parts.
                    l_Key2 = l_Key2 & Chr(246) & l_Date1 & Chr(246) & l_Date2 & Chr(246) & "IR," & rsLocData.Rows(i).Item("TransactionInvNum") & Chr(246) & "[" & rsLocData.Rows(i).Item("WorkFlowType") & "]"
                    ' The leaf text is the submitter followed by the invoice number in brackets.
                    l_EmployeeText = rsLocData.Rows(i).Item("EmpFName") & " " & rsLocData.Rows(i).Item("EmpLName") & " [" & rsLocData.Rows(i).Item("TransactionInvNum") & "]"
                    NewChildNode.Nodes.Add(l_Key2, l_EmployeeText)
                Next
                ParentNode.Expanded = True
            Else
                TN1.Visible = True
                ParentNode = TN1.Nodes.Add("IR", "Submitted Invoices")
                ParentNode.Override.NodeAppearance.ForeColor = Color.Navy
                For i = 0 To rsLocData.Rows.Count - 1
                    ' In this view each submitter gets a folder, and each project and invoice pair
                    ' under it becomes a leaf.
                    If rsLocData.Rows(i).Item("SubmittedBy") <> l_Key2 Then
                        l_Key2 = rsLocData.Rows(i).Item("SubmittedBy")
                        l_EmployeeText = rsLocData.Rows(i).Item("EmpFName") & " " & rsLocData.Rows(i).Item("EmpLName")
                        NewChildNode = ParentNode.Nodes.Add(l_Key2 & Chr(246) & "IR", l_EmployeeText)
                    End If
                    l_Key3 = rsLocData.Rows(i).Item("ProjectID") & Chr(246) & l_Key2
                    l_Date2 = rsLocData.Rows(i).Item("MaxofIRDate") & ""
                    l_Date1 = rsLocData.Rows(i).Item("MinofIRDate") & ""
                    l_Key3 = l_Key3 & Chr(246) & l_Date1 & Chr(246) & l_Date2 & Chr(246) & "IR," & rsLocData.Rows(i).Item("TransactionInvNum") & Chr(246) & "[" & rsLocData.Rows(i).Item("WorkFlowType") & "]"
                    ' The leaf text is the project ID followed by the invoice number in brackets.
                    l_ProjectText = rsLocData.Rows(i).Item("ProjectID") & " [" & rsLocData.Rows(i).Item("TransactionInvNum") & "]"
                    NewChildNode.Nodes.Add(l_Key3, l_ProjectText)
                Next
                ParentNode.Expanded = True
            End If
        End If
        rsLocData = Nothing

        ' The normal cursor comes back only after all three branches are built.
        Cursor.Current = Cursors.Default

    End Sub
End Class
