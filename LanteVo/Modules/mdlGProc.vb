Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Globalization

''' <summary>
''' General procedures: data tables and company settings through cnGlobal, the date, number and
''' text pieces spliced into Jet SQL, errors and the event log.
''' </summary>
Partial Module mdlGProc

#Region "Data"
    ''' <summary>The rows of a query, read through the given connection or cnGlobal.</summary>
    Public Function gf_GetDataTable(ByVal pSQL As String, Optional ByVal pCN As Object = Nothing) As DataTable
        Dim ldt As New DataTable
        Using lda As New OleDbDataAdapter(pSQL, gf_Connection(pCN))
            lda.Fill(ldt)
        End Using
        Return ldt
    End Function

    ''' <summary>Stores the company setting section_key in BQSTABLE; returns the rows written.</summary>
    Public Function ff_WriteSettings(ByVal pSection As String, ByVal pKey As String, ByVal pValue As Object) As Integer
        Dim ls_Value As String = If(pValue Is Nothing OrElse IsDBNull(pValue), "", CStr(pValue))
        Dim ls_Name As String = pSection & "_" & pKey
        Dim li As Integer
        Using lcmd As New OleDbCommand("UPDATE BQSTABLE SET ParamValue = ? WHERE ParamName = ?", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", ls_Value)
            lcmd.Parameters.AddWithValue("?", ls_Name)
            li = lcmd.ExecuteNonQuery()
        End Using
        If li > 0 Then Return li
        Using lcmd As New OleDbCommand("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES (?, ?)", gf_Connection(Nothing))
            lcmd.Parameters.AddWithValue("?", ls_Name)
            lcmd.Parameters.AddWithValue("?", ls_Value)
            Return lcmd.ExecuteNonQuery()
        End Using
    End Function
#End Region

#Region "Dates, numbers and text for SQL"
    Private Function ff_Date(ByVal pDate As Object) As Date
        If TypeOf pDate Is Date Then Return CDate(pDate)
        Return CDate(CStr(pDate))
    End Function

    ''' <summary>A date as "MM/dd/yyyy" (with " HH:mm:ss" when pbWithTime), for #…# or '…' literals.</summary>
    Public Function MakeUSDATE(ByVal pDate As Object, Optional ByVal pbWithTime As Boolean = False) As String
        Return ff_Date(pDate).ToString(If(pbWithTime, "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy"), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A date as "yyyy-MM-dd HH:mm:ss", for quoted SQL Server literals.</summary>
    Public Function gf_ConvertDateToISOFormat(ByVal pDate As Object) As String
        Return ff_Date(pDate).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A date as Jet's day number (days since 12/30/1899, time as the fraction), e.g. "39934.5".</summary>
    Public Function gf_GetDecimalDate(ByVal pDate As Object) As String
        Return ff_Date(pDate).ToOADate.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A value as text for a quoted SQL literal: single quotes doubled, "" for Null.</summary>
    Public Function gf_CleanString(ByVal pValue As Object) As String
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return ""
        Return CStr(pValue).Replace("'", "''")
    End Function

    ''' <summary>
    ''' An amount as a plain SQL number: currency signs and group separators dropped, "." as the
    ''' decimal point, "(5)" as -5; "0" when there is no number.
    ''' </summary>
    Public Function gf_CleanNumber(ByVal pValue As Object) As String
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return "0"
        If IsNumeric(pValue) AndAlso Not TypeOf pValue Is String Then Return CDbl(pValue).ToString(CultureInfo.InvariantCulture)
        Dim lnf As NumberFormatInfo = NumberFormatInfo.CurrentInfo
        Dim ls As String = CStr(pValue).Trim
        Dim lb_Neg As Boolean = ls.StartsWith("(") AndAlso ls.EndsWith(")")
        ls = New String(ls.Replace(lnf.NumberGroupSeparator, "").Where(Function(c) Char.IsDigit(c) OrElse c = "-"c OrElse CStr(c) = lnf.NumberDecimalSeparator).ToArray)
        Dim ld As Double
        If Not Double.TryParse(ls, NumberStyles.Number, lnf, ld) Then Return "0"
        Return If(lb_Neg, -ld, ld).ToString(CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "Errors and the event log"
    ''' <summary>Reports an error: a message box (unless pbQuiet) and a line in the error log (when pbLog or pbQuiet).</summary>
    Public Sub gp_ExceptionHandler(ByVal ex As Exception, Optional ByVal pbLog As Boolean = False, Optional ByVal pbQuiet As Boolean = False)
        If ex Is Nothing Then Exit Sub
        If pbLog OrElse pbQuiet Then fp_AppendLog("ErrorLog.txt", ex.GetType.Name & ": " & ex.Message & " " & ex.StackTrace)
        If Not pbQuiet Then MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>Reports an error caught with On Error (number, text, where it happened).</summary>
    Public Sub gp_ErrHandler(ByVal plErrNumber As Long, ByVal psErrText As String, ByVal psWhere As String, Optional ByVal pbLog As Boolean = False, Optional ByVal pbQuiet As Boolean = False)
        If plErrNumber = 0 Then Exit Sub
        If pbLog OrElse pbQuiet Then fp_AppendLog("ErrorLog.txt", psWhere & ": " & plErrNumber & " " & psErrText)
        If Not pbQuiet Then MessageBox.Show("Error " & plErrNumber & " in " & psWhere & ": " & psErrText, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>The folder of the event and error logs: gs_NetLogPath, else the program's folder.</summary>
    Friend Function gf_LogFolder() As String
        Return If(gs_NetLogPath.Trim = "", AppPath, gs_NetLogPath.Trim)
    End Function

    Private Sub fp_AppendLog(ByVal psFile As String, ByVal psLine As String)
        Try
            IO.File.AppendAllText(IO.Path.Combine(gf_LogFolder(), psFile), Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "~" & Chr(246) & "~" & psLine & Environment.NewLine)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends an entry "user~ö~Area~ö~Action~ö~detail" to EventLog.txt in the log folder, one line
    ''' each, preceded by "yyyy-MM-dd HH:mm:ss~ö~".
    ''' </summary>
    Public Sub WriteToEventLogFile(ByVal psEntry As String)
        fp_AppendLog("EventLog.txt", psEntry)
    End Sub
#End Region

End Module
