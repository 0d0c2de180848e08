' Converts between company time entries and expense log rows and QuickBooks transaction records,
' each class overriding clsTxnSync for one record kind. ToOther fills QuickBooks fields from a
' company row; FromOther turns QuickBooks fields back into a company record. Each method adds
' every failed lookup to pWhy before deciding, so one pass gathers all reasons a record was left
' out. The employee, job and item IDs are resolved through the lists that pListOf gives for kinds
' such as "EMPLOYEE", which the bridge supplies as ff_List.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports LanteVo

Namespace Global.BQQBClient2013

    ''' <summary>
    ''' Time entries as QuickBooks time tracking (TimeTracking): the employee (EntityRef), the job
    ''' (CustomerRef), the service item (ItemServiceRef) by their QuickBooks names, the duration as
    ''' QuickBooks writes it ("PT2H30M"), whether it is billable, and the notes. An entry brought in
    ''' gets the rates the program finds for it, as one entered on the time card.
    ''' </summary>
    Friend NotInheritable Class clsQBTimeTracking
        Inherits clsTxnSync

        Public Sub New(ByVal pListOf As Func(Of String, clsListSync))
            MyBase.New("Time entries", "QuickBooks", pListOf, "TimeEntry", "TEID", "QBLinkID", "TimeTracking")
        End Sub

        Protected Overrides ReadOnly Property Unsent As String
            Get
                ' Only unlinked entries are offered for sending, oldest first.
                Return "SELECT * FROM TimeEntry WHERE QBLinkID IS NULL ORDER BY TEDate"
            End Get
        End Property

        Protected Overrides Sub ToOther(ByVal pRow As DataRow, ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String))
            pFields("TxnDate") = clsListSync.ff_Text(pRow("TEDate"))
            pFields("EntityRef") = OtherID("EMPLOYEE", pRow("EmployeeID"), pWhy)
            pFields("CustomerRef") = OtherID("PROJECT", pRow("ProjectID"), pWhy)
            pFields("ItemServiceRef") = OtherID("ACTIVITY", pRow("ActivityID"), pWhy)
            ' Hours become whole minutes first, so 2.5 becomes 150 minutes, written "PT2H30M";
            ' 1.2345 rounds to 74 minutes, and a blank value gives zero.
            pFields("Duration") = XmlConvert.ToString(TimeSpan.FromMinutes(Math.Round(Val(pRow("TEHours") & "") * 60)))
            ' Any nonzero TEBill, such as -1, counts as billable.
            pFields("BillableStatus") = If(Val(pRow("TEBill") & "") <> 0, "Billable", "NotBillable")
            pFields("Notes") = pRow("TEDescription") & ""
        End Sub

        Protected Overrides Function FromOther(ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String)) As Object
            Dim ls_Employee As String = OwnID("EMPLOYEE", Field(pFields, "EntityRef"), pWhy)
            Dim ls_Project As String = OwnID("PROJECT", Field(pFields, "CustomerRef"), pWhy)
            Dim ls_Activity As String = OwnID("ACTIVITY", Field(pFields, "ItemServiceRef"), pWhy)
            ' The date stays an Object and is converted at the final call only once no reason has
            ' been gathered.
            Dim lo_Date As Object = DateOf(pFields, "TxnDate", pWhy)
            Dim lo_Duration As TimeSpan
            Try
                ' A duration that isn't in the xs:duration form is recorded as a reason instead of
                ' stopping the transfer.
                lo_Duration = XmlConvert.ToTimeSpan(Field(pFields, "Duration"))
            Catch ex As FormatException
                pWhy.Add("it has no duration")
            End Try
            ' Returning Nothing leaves the entry out when any reason was gathered, whether added
            ' here or already present in pWhy.
            If pWhy.Count > 0 Then Return Nothing
            ' "PT2H30M" gives 2.5 hours. Any status other than exactly "NotBillable", including
            ' none, is billable.
            Return AddTimeEntry(ls_Employee, ls_Project, ls_Activity, CDate(lo_Date), Math.Round(lo_Duration.TotalHours, 4), Field(pFields, "Notes"),
                                Field(pFields, "BillableStatus") <> "NotBillable", Nothing)
        End Function

        Protected Overrides Function Describe(ByVal pRow As DataRow) As String
            Return "Time entry of " & clsListSync.ff_Text(pRow("TEDate")) & " by " & pRow("EmployeeID")
        End Function

        Protected Overrides Function DescribeOther(ByVal pFields As IDictionary(Of String, String)) As String
            Return "Time of " & Field(pFields, "TxnDate") & " by " & Field(pFields, "EntityRef")
        End Function
    End Class

    ''' <summary>
    ''' Job expenses: the item lines (ItemLine) of QuickBooks bills (Bill) that are charged to a job
    ''' (CustomerRef), brought into the expense log under the bill's vendor; the line's item is an
    ''' expense code (ItemOtherCharge). Only brought in: the menu sends expense codes, not expenses.
    ''' </summary>
    Friend NotInheritable Class clsQBJobExpenses
        Inherits clsTxnSync

        Public Sub New(ByVal pListOf As Func(Of String, clsListSync))
            MyBase.New("Job expenses", "QuickBooks", pListOf, "ExpenseLog", "ELID", "QBLinkID", "ItemLine")
        End Sub

        Protected Overrides ReadOnly Property Unsent As String
            Get
                ' Sending expenses is not supported, so asking for unsent rows fails at once.
                Throw New NotSupportedException("Expenses are not sent to QuickBooks.")
            End Get
        End Property

        Protected Overrides Sub ToOther(ByVal pRow As DataRow, ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String))
            Throw New NotSupportedException("Expenses are not sent to QuickBooks.")
        End Sub

        Protected Overrides Function Wanted(ByVal pFields As IDictionary(Of String, String)) As Boolean
            ' A bill line charged to no job is skipped.
            Return Field(pFields, "CustomerRef") <> ""
        End Function

        Private Function ff_Bill(ByVal pLine As IDictionary(Of String, String)) As IDictionary(Of String, String)
            Dim ls_Txn As String = Field(pLine, "TxnID")
            ' Finds the bill whose key equals the line's TxnID, or gives Nothing when none
            ' matches.
            Return Records("Bill").Where(Function(r) r.Key = ls_Txn).Select(Function(r) r.Value).FirstOrDefault
        End Function

        Protected Overrides Function FromOther(ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String)) As Object
            ' An empty dictionary stands in for a missing bill, so the lookups below still run and
            ' report through pWhy instead of failing on Nothing.
            Dim lo_Bill As IDictionary(Of String, String) = If(ff_Bill(pFields), New Dictionary(Of String, String))
            Dim ls_Vendor As String = OwnID("VENDOR", Field(lo_Bill, "VendorRef"), pWhy)
            Dim ls_Project As String = OwnID("PROJECT", Field(pFields, "CustomerRef"), pWhy)
            Dim ls_Expense As String = OwnID("EXPENSE", Field(pFields, "ItemRef"), pWhy)
            Dim lo_Date As Object = DateOf(lo_Bill, "TxnDate", pWhy)
            If pWhy.Count > 0 Then Return Nothing
            ' Quantity defaults to 1, and Amount defaults to quantity times Cost.
            Dim ld_Qty As Decimal = Amount(pFields, "Quantity", 1D)
            Dim ld_Amount As Decimal = Amount(pFields, "Amount", ld_Qty * Amount(pFields, "Cost"))
            Dim lg As Guid = Guid.NewGuid
            ' The vendor goes into EmployeeID because the bridge keeps vendors in the Employee
            ' table with isSub = -1. Without a Cost field, the unit cost is Amount / Quantity
            ' rounded to 4 places, so 100 for 3 units gives 33.3333; a zero quantity keeps the
            ' whole amount. ELBillable is -1 unless the line is "NotBillable".
            Insert("ExpenseLog", "ELID", lg, "EmployeeID", ls_Vendor, "ProjectID", ls_Project, "ExpID", ls_Expense, "ELDate", lo_Date, "ELDescription", Field(pFields, "Desc"),
                   "ElUnits", CDbl(ld_Qty), "ELCost", Amount(pFields, "Cost", If(ld_Qty = 0D, ld_Amount, Math.Round(ld_Amount / ld_Qty, 4))), "ELMarkup", 0D, "ELChgAmt", ld_Amount,
                   "ELBillable", If(Field(pFields, "BillableStatus") = "NotBillable", 0, -1), "ApprovalStatus", 0)
            ' The new row's ELID is returned as the result.
            Return lg
        End Function

        Protected Overrides Function Describe(ByVal pRow As DataRow) As String
            Return "Expense " & pRow("ELID")
        End Function

        Protected Overrides Function DescribeOther(ByVal pFields As IDictionary(Of String, String)) As String
            Dim lo_Bill As IDictionary(Of String, String) = If(ff_Bill(pFields), New Dictionary(Of String, String))
            ' A line whose bill is not found still gets a description, with the bill fields blank.
            Return "Bill " & Field(lo_Bill, "RefNumber") & " of " & Field(lo_Bill, "VendorRef") & ", line " & Field(pFields, "ItemRef")
        End Function
    End Class

End Namespace
