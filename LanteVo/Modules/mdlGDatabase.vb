Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' The shared connection to the company file (cnGlobal), the statements run through it, the
''' password encoding and the fixed accounts of the chart of accounts.
''' </summary>
Module mdlGDatabase

    ''' <summary>The open connection to the company file (opened at start-up, reopened by gp_cnGlobal).</summary>
    Public cnGlobal As OleDbConnection
    Public gs_ConnectString As String = ""
    ''' <summary>"JET" (a company file) or "SQL" (SQL Server).</summary>
    Public gs_DataProvider As String = "JET"
    ''' <summary>The company file's full path (JET) or "catalog at server" (SQL).</summary>
    Public gs_DBDir As String = ""
    Public gs_TempDBDir As String = ""
    Public gs_directory As String = ""
    Public gs_DBName As String = ""
    Public gs_DBPwd As String = ""
    Public gs_InitialCatalog As String = ""
    Public gs_DataSource As String = ""

    ' Fixed accounts of the chart of accounts; a new company file holds them.
    Public Const cUnDepositedFundAccount As String = "12000"
    Public Const cAccountsPayable As String = "20000"
    Public Const cDefaultRetainerLiabilityAccount As String = "24000"
    Public Const cMainServiceTax As String = "25500"
    Public Const cServiceTax As String = "25510"
    Public Const cMainExpenseTax As String = "25600"
    Public Const cExpenseTax As String = "25610"

    ''' <summary>
    ''' Opens cnGlobal on gs_ConnectString, the company now open, when pbOpen (a no-op when already
    ''' open; the upsize closes it and names the new database there); closes it otherwise.
    ''' </summary>
    Public Sub gp_cnGlobal(ByVal pbOpen As Boolean)
        If cnGlobal Is Nothing Then cnGlobal = New OleDbConnection(gs_ConnectString)
        If pbOpen Then
            If cnGlobal.State = ConnectionState.Broken Then cnGlobal.Close()
            If cnGlobal.State = ConnectionState.Closed Then
                If gs_ConnectString <> "" Then cnGlobal.ConnectionString = gs_ConnectString
                cnGlobal.Open()
            End If
        ElseIf cnGlobal.State <> ConnectionState.Closed Then
            cnGlobal.Close()
        End If
    End Sub

    ''' <summary>The connection a helper runs on: the one given, else cnGlobal (opened when needed).</summary>
    Friend Function gf_Connection(ByVal pCN As Object) As OleDbConnection
        If pCN Is Nothing Then
            gp_cnGlobal(True)
            Return cnGlobal
        End If
        Dim lcn As OleDbConnection = CType(pCN, OleDbConnection)
        If lcn.State = ConnectionState.Closed Then lcn.Open()
        Return lcn
    End Function

    ''' <summary>
    ''' Runs one statement. A SELECT gives its first value as text ("" for none); any other
    ''' statement gives the number of rows it changed. With pTrans it runs in that transaction.
    ''' </summary>
    Public Function gf_ExecuteQuery(ByVal pSQL As String, Optional ByVal pCN As Object = Nothing, Optional ByVal pTrans As OleDbTransaction = Nothing) As String
        Using lcmd As New OleDbCommand(pSQL, gf_Connection(pCN)) With {.Transaction = pTrans}
            If pSQL.TrimStart.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
                Dim lo As Object = lcmd.ExecuteScalar()
                If lo Is Nothing OrElse IsDBNull(lo) Then Return ""
                Return lo.ToString
            End If
            Return CStr(lcmd.ExecuteNonQuery())
        End Using
    End Function

    ''' <summary>
    ''' First value of a query as text: "" when there is none, or "0" when pbReturnNumber. A query
    ''' that fails gives the same (as the chart of accounts' own transaction copy of this does).
    ''' </summary>
    Public Function gf_ExecuteQueryScalar(ByVal pSQL As String, Optional ByVal pCN As Object = Nothing, Optional ByVal pbReturnNumber As Boolean = False) As String
        Dim ls As String = ""
        Try
            If pSQL.Trim <> "" Then
                Using lcmd As New OleDbCommand(pSQL, gf_Connection(pCN))
                    lcmd.CommandTimeout = 90
                    Dim lo As Object = lcmd.ExecuteScalar()
                    If lo IsNot Nothing AndAlso Not IsDBNull(lo) Then ls = lo.ToString
                End Using
            End If
        Catch ex As Exception
            ls = ""
        End Try
        If pbReturnNumber AndAlso ls = "" Then Return "0"
        Return ls
    End Function

    ' Stored passwords use one reversible encoding, the same wherever they are written or read:
    ' the text's UTF-8 bytes, each XOR-ed with the byte at the same position (modulo 8) of the
    ' ASCII key "VelroVio", written as two upper-case hex digits per byte. "" stays "".
    ' Example: DoEncrypt("abc") = "37070F". DoDecrypt reverses it; text that is not such hex
    ' comes back unchanged.
    Private ReadOnly fa_Key As Byte() = System.Text.Encoding.ASCII.GetBytes("VelroVio")

    Public Function DoEncrypt(ByVal pText As String) As String
        Dim la_Bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(If(pText, ""))
        Dim lsb As New System.Text.StringBuilder(la_Bytes.Length * 2)
        For i As Integer = 0 To la_Bytes.Length - 1
            lsb.Append((la_Bytes(i) Xor fa_Key(i Mod fa_Key.Length)).ToString("X2"))
        Next
        Return lsb.ToString
    End Function

    Public Function DoDecrypt(ByVal pText As String) As String
        pText = If(pText, "")
        If pText.Length Mod 2 <> 0 OrElse Not System.Text.RegularExpressions.Regex.IsMatch(pText, "^[0-9A-Fa-f]*$") Then Return pText
        Dim la_Bytes(pText.Length \ 2 - 1) As Byte
        For i As Integer = 0 To la_Bytes.Length - 1
            la_Bytes(i) = Convert.ToByte(pText.Substring(i * 2, 2), 16) Xor fa_Key(i Mod fa_Key.Length)
        Next
        Return System.Text.Encoding.UTF8.GetString(la_Bytes)
    End Function

End Module
