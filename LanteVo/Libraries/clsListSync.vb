Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Globalization

''' <summary>A list of an accounting program (QuickBooks, MYOB): its records (ID and fields) and how to add one.</summary>
Friend Interface IAccountingLists
    Function Records(ByVal psList As String) As IList(Of KeyValuePair(Of String, IDictionary(Of String, String)))
    Function Add(ByVal psList As String, ByVal pFields As IDictionary(Of String, String)) As String
End Interface

''' <summary>
''' Keeps one company table in step with one list of an accounting program, for the QuickBooks
''' bridge and the MYOB routines. Send adds to the program the rows not yet linked; Receive adds to
''' the company the records not yet linked. Either way a row whose ID the other side already has is
''' linked to it instead, and the program's record ID is kept in the row's link column (QBLinkID,
''' MYOBLinkID), so running either again adds nothing new.
''' </summary>
Friend Class clsListSync

    ''' <summary>What the list holds, for messages ("Clients").</summary>
    Public ReadOnly Caption As String
    Public ReadOnly Table As String
    Public ReadOnly KeyColumn As String
    Public ReadOnly LinkColumn As String
    ''' <summary>Which rows of the table belong to the list (e.g. "isSub = 0"), or "".</summary>
    Public ReadOnly Where As String
    Public ReadOnly ListName As String
    ''' <summary>The program's field that holds the row's ID.</summary>
    Public ReadOnly KeyField As String
    ''' <summary>Change stamp (GENERAL section) that tells open screens to refresh.</summary>
    Public StampKey As String = ""
    Private ReadOnly fa_Map As New List(Of String())
    Private ReadOnly fo_Fixed As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>pa_Map pairs "Column=Field"; the key column's pair gives the key field.</summary>
    Public Sub New(ByVal psCaption As String, ByVal psTable As String, ByVal psKeyColumn As String, ByVal psLinkColumn As String, ByVal psWhere As String, ByVal psListName As String, ByVal ParamArray pa_Map() As String)
        Caption = psCaption : Table = psTable : KeyColumn = psKeyColumn : LinkColumn = psLinkColumn : Where = psWhere : ListName = psListName
        For Each ls As String In pa_Map
            fa_Map.Add(ls.Split("="c))
            If String.Equals(fa_Map(fa_Map.Count - 1)(0), psKeyColumn, StringComparison.OrdinalIgnoreCase) Then KeyField = fa_Map(fa_Map.Count - 1)(1)
        Next
    End Sub

    ''' <summary>Sets the change stamp written after a change.</summary>
    Public Function Stamp(ByVal psStampKey As String) As clsListSync
        StampKey = psStampKey
        Return Me
    End Function

    ''' <summary>A value a row brought in gets without a field of the program (e.g. Status = "Active").</summary>
    Public Function Fix(ByVal psColumn As String, ByVal pValue As Object) As clsListSync
        fo_Fixed(psColumn) = pValue
        Return Me
    End Function

    ''' <summary>The company's rows of the table (all, or those of the list when pbListOnly).</summary>
    Private Function ff_Rows(ByVal pCN As OleDbConnection, ByVal pbListOnly As Boolean) As DataTable
        Dim ldt As New DataTable
        Using lDA As New OleDbDataAdapter("SELECT * FROM " & Table & If(pbListOnly AndAlso Where <> "", " WHERE " & Where, ""), pCN)
            lDA.Fill(ldt)
        End Using
        If Not ldt.Columns.Contains(LinkColumn) Then
            Throw New ApplicationException("The company's " & Table & " table has no " & LinkColumn & " column to keep the link in.")
        End If
        Return ldt
    End Function

    Friend Shared Function ff_Text(ByVal pValue As Object) As String
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return ""
        If TypeOf pValue Is Date Then Return CDate(pValue).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        If TypeOf pValue Is IFormattable Then Return CType(pValue, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return CStr(pValue).Trim
    End Function

    ''' <summary>A field's text as the company column's type (DBNull for none).</summary>
    Private Shared Function ff_Value(ByVal psText As String, ByVal pType As Type) As Object
        If psText Is Nothing OrElse psText = "" Then Return DBNull.Value
        If pType Is GetType(String) Then Return psText
        Return Convert.ChangeType(psText, pType, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ff_Linked(ByVal pRow As DataRow, ByVal psColumn As String) As Boolean
        Dim ls As String = ff_Text(pRow(psColumn))
        Return ls <> "" AndAlso ls <> "0"
    End Function

    Private Function ff_Execute(ByVal pCN As OleDbConnection, ByVal psSQL As String, ByVal ParamArray pa_Values() As Object) As Integer
        Using lCmd As New OleDbCommand(psSQL, pCN)
            For Each lo As Object In pa_Values
                lCmd.Parameters.AddWithValue("?", lo)
            Next
            Return lCmd.ExecuteNonQuery()
        End Using
    End Function

    Private Sub lp_Stamp()
        If StampKey = "" Then Exit Sub
        Try
            ff_WriteSettings("GENERAL", StampKey, Now.ToUniversalTime)
        Catch ex As Exception
            ' Open screens then show the change on their next load.
        End Try
    End Sub

    ''' <summary>Adds the list's unlinked rows to the program (or links them to its record of the same ID); gives {added, linked}.</summary>
    Public Function Send(ByVal pLists As IAccountingLists, ByVal psConnectString As String) As Integer()
        Dim la_Count() As Integer = {0, 0}
        Dim lo_ByKey As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each lRec As KeyValuePair(Of String, IDictionary(Of String, String)) In pLists.Records(ListName)
            If lRec.Value.ContainsKey(KeyField) AndAlso Not lo_ByKey.ContainsKey(lRec.Value(KeyField)) Then lo_ByKey.Add(lRec.Value(KeyField), lRec.Key)
        Next
        Using lCN As New OleDbConnection(psConnectString)
            lCN.Open()
            Dim ldt As DataTable = ff_Rows(lCN, True)
            For Each lRow As DataRow In ldt.Rows
                Dim ls_Key As String = ff_Text(lRow(KeyColumn))
                If ls_Key = "" OrElse ff_Linked(lRow, LinkColumn) Then Continue For
                Dim ls_ID As String = Nothing
                If lo_ByKey.TryGetValue(ls_Key, ls_ID) Then
                    la_Count(1) += 1
                Else
                    Dim lo_Fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each la As String() In fa_Map
                        If ldt.Columns.Contains(la(0)) Then lo_Fields(la(1)) = ff_Text(lRow(la(0)))
                    Next
                    ls_ID = pLists.Add(ListName, lo_Fields)
                    lo_ByKey(ls_Key) = ls_ID
                    la_Count(0) += 1
                End If
                ff_Execute(lCN, "UPDATE " & Table & " SET " & LinkColumn & " = ? WHERE " & KeyColumn & " = ?", ff_Value(ls_ID, ldt.Columns(LinkColumn).DataType), lRow(KeyColumn))
            Next
        End Using
        If la_Count(0) + la_Count(1) > 0 Then lp_Stamp()
        Return la_Count
    End Function

    ''' <summary>
    ''' Adds the program's unlinked records to the company (or links them to the list's row of the
    ''' same ID); a record whose ID another kind of row holds is left out. Gives {added, linked, left out}.
    ''' </summary>
    Public Function Receive(ByVal pLists As IAccountingLists, ByVal psConnectString As String) As Integer()
        Dim la_Count() As Integer = {0, 0, 0}
        Using lCN As New OleDbConnection(psConnectString)
            lCN.Open()
            Dim ldt As DataTable = ff_Rows(lCN, False)
            Dim lo_Links As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim lo_Keys As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
            For Each lRow As DataRow In ldt.Rows
                If ff_Linked(lRow, LinkColumn) Then lo_Links.Add(ff_Text(lRow(LinkColumn)))
                lo_Keys(ff_Text(lRow(KeyColumn))) = lRow
            Next
            Dim lo_InList As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each lRow As DataRow In ff_Rows(lCN, True).Rows
                lo_InList.Add(ff_Text(lRow(KeyColumn)))
            Next

            For Each lRec As KeyValuePair(Of String, IDictionary(Of String, String)) In pLists.Records(ListName)
                If lo_Links.Contains(lRec.Key) Then Continue For
                Dim ls_Key As String = If(lRec.Value.ContainsKey(KeyField), lRec.Value(KeyField).Trim, "")
                Dim lRow As DataRow = Nothing
                If ls_Key = "" Then
                    la_Count(2) += 1
                ElseIf lo_Keys.TryGetValue(ls_Key, lRow) Then
                    If lo_InList.Contains(ls_Key) AndAlso Not ff_Linked(lRow, LinkColumn) Then
                        ff_Execute(lCN, "UPDATE " & Table & " SET " & LinkColumn & " = ? WHERE " & KeyColumn & " = ?", ff_Value(lRec.Key, ldt.Columns(LinkColumn).DataType), lRow(KeyColumn))
                        lRow(LinkColumn) = ff_Value(lRec.Key, ldt.Columns(LinkColumn).DataType)
                        la_Count(1) += 1
                    Else
                        la_Count(2) += 1
                    End If
                Else
                    Dim la_Columns As New List(Of String)
                    Dim la_Values As New List(Of Object)
                    For Each la As String() In fa_Map
                        If ldt.Columns.Contains(la(0)) AndAlso lRec.Value.ContainsKey(la(1)) Then
                            la_Columns.Add(la(0))
                            la_Values.Add(ff_Value(lRec.Value(la(1)).Trim, ldt.Columns(la(0)).DataType))
                        End If
                    Next
                    For Each lKV As KeyValuePair(Of String, Object) In fo_Fixed
                        If ldt.Columns.Contains(lKV.Key) AndAlso Not la_Columns.Contains(lKV.Key) Then
                            la_Columns.Add(lKV.Key)
                            la_Values.Add(lKV.Value)
                        End If
                    Next
                    la_Columns.Add(LinkColumn)
                    la_Values.Add(ff_Value(lRec.Key, ldt.Columns(LinkColumn).DataType))
                    ff_Execute(lCN, "INSERT INTO " & Table & " ([" & String.Join("], [", la_Columns) & "]) VALUES (" & String.Join(", ", Enumerable.Repeat("?", la_Columns.Count)) & ")", la_Values.ToArray)
                    lo_Keys(ls_Key) = Nothing ' a second record of this ID is left out
                    la_Count(0) += 1
                End If
            Next
        End Using
        If la_Count(0) + la_Count(1) > 0 Then lp_Stamp()
        Return la_Count
    End Function

End Class
