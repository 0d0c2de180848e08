Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Globalization
Imports LanteVo.BQTimeEntry

''' <summary>
''' Keeps one kind of the company's records that an accounting program (QuickBooks, MYOB) keeps as
''' transactions (time entries, expenses, invoices, payments, purchase orders) in step with it,
''' beside clsListSync for the lists. Send adds to the program the company's records not yet
''' linked, with their lines; Receive adds to the company the program's records that no row is
''' linked to. Either way the program's record ID is kept in the row's link column (QBLinkID,
''' MYOBLinkID), so running either again adds nothing. A record whose client, project, employee,
''' vendor or item the other side lacks is left out and named in the result.
''' </summary>
Friend MustInherit Class clsTxnSync

    Public ReadOnly Caption As String
    Protected ReadOnly Table As String, KeyColumn As String, LinkColumn As String, ListName As String
    ''' <summary>The program's list of the records' lines ("" for none) and the line field that holds its record's ID.</summary>
    Protected LineList As String = "", ParentField As String = ""
    ''' <summary>Change stamp (GENERAL section) that tells open screens to refresh.</summary>
    Protected StampKey As String = ""
    ''' <summary>The program's name, for messages ("MYOB").</summary>
    Private ReadOnly fs_Program As String
    ''' <summary>The program's list of a kind the records name (EMPLOYEE, VENDOR, CLIENT, PROJECT, ACTIVITY, EXPENSE).</summary>
    Private ReadOnly fo_ListOf As Func(Of String, clsListSync)
    Private fo_Other As IAccountingLists
    Private ReadOnly fo_Records As New Dictionary(Of String, IList(Of KeyValuePair(Of String, IDictionary(Of String, String))))(StringComparer.OrdinalIgnoreCase)
    Protected CN As OleDbConnection

    Protected Sub New(ByVal psCaption As String, ByVal psProgram As String, ByVal pListOf As Func(Of String, clsListSync), ByVal psTable As String, ByVal psKeyColumn As String, ByVal psLinkColumn As String, ByVal psListName As String)
        Caption = psCaption : fs_Program = psProgram : fo_ListOf = pListOf
        Table = psTable : KeyColumn = psKeyColumn : LinkColumn = psLinkColumn : ListName = psListName
    End Sub

    ''' <summary>The company's records not sent yet.</summary>
    Protected MustOverride ReadOnly Property Unsent As String
    ''' <summary>Fills the program's fields (and lines) of a company row, or gives the reasons it can't go.</summary>
    Protected MustOverride Sub ToOther(ByVal pRow As DataRow, ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String))
    ''' <summary>Adds the program's record (with its lines) to the company and gives its key, or gives the reasons it can't come.</summary>
    Protected MustOverride Function FromOther(ByVal pFields As IDictionary(Of String, String), ByVal pLines As List(Of IDictionary(Of String, String)), ByVal pWhy As List(Of String)) As Object
    Protected MustOverride Function Describe(ByVal pRow As DataRow) As String
    Protected MustOverride Function DescribeOther(ByVal pFields As IDictionary(Of String, String)) As String

    ''' <summary>False for a record of the program's list that is not of this kind (left alone).</summary>
    Protected Overridable Function Wanted(ByVal pFields As IDictionary(Of String, String)) As Boolean
        Return True
    End Function

    ''' <summary>Sends the company's records not sent yet; gives what was done.</summary>
    Public Function Send(ByVal pOther As IAccountingLists, ByVal psConnectString As String) As String
        Dim li_Added As Integer = 0
        Dim la_Left As New List(Of String)
        Using lCN As OleDbConnection = ff_Begin(pOther, psConnectString)
            For Each lRow As DataRow In TEData.Table(CN, Unsent).Rows
                Dim lo_Fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim la_Lines As New List(Of IDictionary(Of String, String))
                Dim la_Why As New List(Of String)
                ToOther(lRow, lo_Fields, la_Lines, la_Why)
                If la_Why.Count > 0 Then
                    la_Left.Add(Describe(lRow) & ": " & String.Join("; ", la_Why) & ".")
                    Continue For
                End If
                Dim ls_ID As String = pOther.Add(ListName, lo_Fields)
                For Each lo_Line As IDictionary(Of String, String) In la_Lines
                    lo_Line(ParentField) = ls_ID
                    pOther.Add(LineList, lo_Line)
                Next
                TEData.Exec(CN, "UPDATE " & Table & " SET " & LinkColumn & " = ? WHERE " & KeyColumn & " = ?", ls_ID, lRow(KeyColumn))
                li_Added += 1
            Next
        End Using
        Return ff_Result(" sent to " & fs_Program & ": ", li_Added, la_Left, "Not sent")
    End Function

    ''' <summary>Brings in the program's records that no record of the company is linked to; gives what was done.</summary>
    Public Function Receive(ByVal pOther As IAccountingLists, ByVal psConnectString As String) As String
        Dim li_Added As Integer = 0
        Dim la_Left As New List(Of String)
        Using lCN As OleDbConnection = ff_Begin(pOther, psConnectString)
            Dim lo_Linked As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each lRow As DataRow In TEData.Table(CN, "SELECT " & LinkColumn & " FROM " & Table & " WHERE " & LinkColumn & " IS NOT NULL").Rows
                lo_Linked.Add(clsListSync.ff_Text(lRow(0)))
            Next
            For Each lRec As KeyValuePair(Of String, IDictionary(Of String, String)) In Records(ListName)
                If lo_Linked.Contains(lRec.Key) OrElse Not Wanted(lRec.Value) Then Continue For
                Dim la_Lines As New List(Of IDictionary(Of String, String))
                If LineList <> "" Then
                    la_Lines.AddRange(Records(LineList).Where(Function(l) String.Equals(Field(l.Value, ParentField), lRec.Key, StringComparison.OrdinalIgnoreCase)).Select(Function(l) l.Value))
                End If
                Dim la_Why As New List(Of String)
                Dim lo_Key As Object = FromOther(lRec.Value, la_Lines, la_Why)
                If la_Why.Count > 0 Then
                    la_Left.Add(DescribeOther(lRec.Value) & ": " & String.Join("; ", la_Why) & ".")
                    Continue For
                End If
                TEData.Exec(CN, "UPDATE " & Table & " SET " & LinkColumn & " = ? WHERE " & KeyColumn & " = ?", lRec.Key, lo_Key)
                li_Added += 1
            Next
        End Using
        If li_Added > 0 AndAlso StampKey <> "" Then ff_WriteSettings("GENERAL", StampKey, Now.ToUniversalTime)
        Return ff_Result(" brought in from " & fs_Program & ": ", li_Added, la_Left, "Not brought in")
    End Function

    Private Function ff_Begin(ByVal pOther As IAccountingLists, ByVal psConnectString As String) As OleDbConnection
        fo_Other = pOther
        fo_Records.Clear()
        CN = New OleDbConnection(psConnectString)
        CN.Open()
        Return CN
    End Function

    Private Function ff_Result(ByVal psDone As String, ByVal piAdded As Integer, ByVal pa_Left As List(Of String), ByVal psNot As String) As String
        Dim ls As String = Caption & psDone & piAdded & " added."
        If pa_Left.Count = 0 Then Return ls
        Return ls & vbCrLf & psNot & ":" & vbCrLf & String.Join(vbCrLf, pa_Left)
    End Function

    ''' <summary>The records of one of the program's lists, read once a run.</summary>
    Protected Function Records(ByVal psList As String) As IList(Of KeyValuePair(Of String, IDictionary(Of String, String)))
        Dim la As IList(Of KeyValuePair(Of String, IDictionary(Of String, String))) = Nothing
        If Not fo_Records.TryGetValue(psList, la) Then
            la = fo_Other.Records(psList)
            fo_Records(psList) = la
        End If
        Return la
    End Function

    ''' <summary>A field of the program's record, trimmed ("" when it has none).</summary>
    Protected Shared Function Field(ByVal pFields As IDictionary(Of String, String), ByVal psName As String) As String
        Dim ls As String = Nothing
        If pFields.TryGetValue(psName, ls) AndAlso ls IsNot Nothing Then Return ls.Trim
        Return ""
    End Function

    ''' <summary>
    ''' The program's ID of the company's record of a kind (the record it is linked to, else the one
    ''' of the same ID); "" with a reason when the program has none.
    ''' </summary>
    Protected Function OtherID(ByVal psKind As String, ByVal pID As Object, ByVal pWhy As List(Of String)) As String
        Dim lo As clsListSync = fo_ListOf(psKind)
        Dim ls_ID As String = clsListSync.ff_Text(pID)
        If ls_ID <> "" Then
            Dim ls_Link As String = clsListSync.ff_Text(TEData.Scalar(CN, "SELECT " & lo.LinkColumn & " FROM " & lo.Table & " WHERE " & lo.KeyColumn & " = ?" & If(lo.Where = "", "", " AND " & lo.Where), ls_ID))
            Dim la = Records(lo.ListName)
            For Each lRec In la.Where(Function(r) ls_Link <> "" AndAlso r.Key = ls_Link).Concat(la.Where(Function(r) String.Equals(Field(r.Value, lo.KeyField), ls_ID, StringComparison.OrdinalIgnoreCase)))
                Return Field(lRec.Value, lo.KeyField)
            Next
        End If
        pWhy.Add(If(ls_ID = "", "it has no " & psKind.ToLower, "the " & psKind.ToLower & " " & ls_ID & " is not in " & fs_Program & " (send " & lo.Caption.ToLower & " first)"))
        Return ""
    End Function

    ''' <summary>
    ''' The company's record of a kind that the program's ID stands for (linked to the program's
    ''' record, else of the same ID); Nothing, with a reason when pWhy is given, when there is none.
    ''' </summary>
    Protected Function OwnID(ByVal psKind As String, ByVal psOtherID As String, ByVal pWhy As List(Of String)) As String
        Dim lo As clsListSync = fo_ListOf(psKind)
        Dim ls_Where As String = If(lo.Where = "", "", " AND " & lo.Where)
        If psOtherID <> "" Then
            For Each lRec In Records(lo.ListName).Where(Function(r) String.Equals(Field(r.Value, lo.KeyField), psOtherID, StringComparison.OrdinalIgnoreCase))
                Dim ls As String = clsListSync.ff_Text(TEData.Scalar(CN, "SELECT " & lo.KeyColumn & " FROM " & lo.Table & " WHERE " & lo.LinkColumn & " = ?" & ls_Where, lRec.Key))
                If ls <> "" Then Return ls
            Next
            Dim ls_ID As String = clsListSync.ff_Text(TEData.Scalar(CN, "SELECT " & lo.KeyColumn & " FROM " & lo.Table & " WHERE " & lo.KeyColumn & " = ?" & ls_Where, psOtherID))
            If ls_ID <> "" Then Return ls_ID
        End If
        If pWhy IsNot Nothing Then pWhy.Add(If(psOtherID = "", "it has no " & psKind.ToLower, "the " & psKind.ToLower & " " & psOtherID & " is not in " & My.Resources.ApplicationName))
        Return Nothing
    End Function

    ''' <summary>A number of the company's as the program writes it (invariant, "" for none).</summary>
    Protected Shared Function Number(ByVal pValue As Object) As String
        If pValue Is Nothing OrElse IsDBNull(pValue) OrElse Not IsNumeric(pValue) Then Return ""
        Return CDec(pValue).ToString("0.####", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A number of the program's field; pDefault when it holds none.</summary>
    Protected Shared Function Amount(ByVal pFields As IDictionary(Of String, String), ByVal psName As String, Optional ByVal pDefault As Decimal = 0D) As Decimal
        Dim ld As Decimal
        Return If(Decimal.TryParse(Field(pFields, psName), NumberStyles.Any, CultureInfo.InvariantCulture, ld), ld, pDefault)
    End Function

    ''' <summary>A date of the program's field; DBNull with a reason when it holds none.</summary>
    Protected Shared Function DateOf(ByVal pFields As IDictionary(Of String, String), ByVal psName As String, ByVal pWhy As List(Of String)) As Object
        Dim ld As Date
        If Date.TryParse(Field(pFields, psName), CultureInfo.InvariantCulture, DateTimeStyles.None, ld) Then Return ld.Date
        If pWhy IsNot Nothing Then pWhy.Add("it has no date")
        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Adds a time entry as the program's own entries are made (the activity's accounts, the rates
    ''' of the employee and the project's fee schedule), with the hours as they are; a rate given
    ''' takes the place of the one found. Gives its key.
    ''' </summary>
    Protected Function AddTimeEntry(ByVal psEmployeeID As String, ByVal psProjectID As String, ByVal psActivityID As String, ByVal pDate As Date, ByVal pdHours As Double,
                                    ByVal psDescription As String, ByVal pbBillable As Boolean, ByVal pRate As Decimal?) As Guid
        Dim te As TimeEntry = TEData.NewTimeEntry(CN, psEmployeeID, psProjectID, psActivityID)
        te.TEDate = pDate
        te.TEHours = pdHours
        te.aHours = pdHours
        te.Description = psDescription
        te.Billable = If(pbBillable, -1, 0)
        te.GetCorrectRates.GetRates(te)
        If pRate.HasValue Then te.BillRate = pRate.Value
        Return te.GeneralTimeEntry.Insert(te)
    End Function

    ''' <summary>Adds one row to a company table (columns it lacks are left out).</summary>
    Protected Sub Insert(ByVal psTable As String, ByVal ParamArray pa_Pairs() As Object)
        Dim lo_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For li As Integer = 0 To pa_Pairs.Length - 2 Step 2
            lo_Values(CStr(pa_Pairs(li))) = pa_Pairs(li + 1)
        Next
        TEData.InsertRow(CN, psTable, lo_Values)
    End Sub

End Class
