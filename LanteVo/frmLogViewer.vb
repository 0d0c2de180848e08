Option Strict Off
Option Explicit On

''' <summary>
''' The event log and the error log the program writes (EventLog.txt and ErrorLog.txt in the log
''' folder), one entry a row: when, and the parts the entry holds (user, area, action, detail).
''' </summary>
Partial Public Class frmLogViewer
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>Whether the user may read the logs; read after the screen is shown, which then closes it when not.</summary>
    Public ReadOnly Property fbAllowRead() As Boolean
        Get
            Return clsScreenData.gf_Allowed(gi_LogViewerSec, 0) AndAlso clsScreenData.gf_Allowed(gi_MainSec, 35)
        End Get
    End Property

    Private Sub frmLogViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        If Not fbAllowRead Then
            MessageBox.Show("You do not have permission to view logs.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        gridLog.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        gridLog.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        lp_Fill()
    End Sub

    ''' <summary>Reads both logs, newest entry first.</summary>
    Private Sub lp_Fill()
        Dim ldt As New DataTable
        For Each ls As String In New String() {"Log", "When", "User", "Area", "Action", "Detail"}
            ldt.Columns.Add(ls)
        Next
        Dim ls_Sep As String = "~" & Chr(246) & "~"
        For Each ls_Log As String In New String() {"EventLog", "ErrorLog"}
            Dim ls_File As String = IO.Path.Combine(gf_LogFolder(), ls_Log & ".txt")
            If Not IO.File.Exists(ls_File) Then Continue For
            Try
                Dim lPrev As DataRow = Nothing
                For Each ls_Line As String In IO.File.ReadAllLines(ls_File)
                    If ls_Line.Trim = "" Then Continue For
                    ' A line without the separator goes on with the entry before it (an error's stack trace).
                    If lPrev IsNot Nothing AndAlso Not ls_Line.Contains(ls_Sep) Then
                        lPrev("Detail") = lPrev("Detail") & vbCrLf & ls_Line.Trim
                        Continue For
                    End If
                    Dim la() As String = ls_Line.Split(New String() {ls_Sep}, StringSplitOptions.None)
                    Dim lRow As DataRow = ldt.NewRow
                    lRow("Log") = ls_Log
                    lRow("When") = la(0)
                    ' An error entry has one text after the time; an event entry has user, area, action and detail.
                    If la.Length = 2 Then
                        lRow("Detail") = la(1)
                    Else
                        For i As Integer = 1 To Math.Min(la.Length - 1, 4)
                            lRow(i + 1) = la(i)
                        Next
                        If la.Length > 5 Then lRow("Detail") = String.Join(" ", la, 4, la.Length - 4)
                    End If
                    ldt.Rows.Add(lRow)
                    lPrev = lRow
                Next
            Catch ex As Exception
                gp_ExceptionHandler(ex, False, False)
            End Try
        Next
        ldt.DefaultView.Sort = "When DESC"
        gridLog.DataSource = ldt.DefaultView.ToTable
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kRefresh"
                lp_Fill()
            Case "Export"
                clsScreenData.gp_Export(Me, gridLog)
            Case "kClose"
                Me.Close()
        End Select
    End Sub

End Class
