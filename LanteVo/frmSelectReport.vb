Option Strict Off
Option Explicit On

''' <summary>
''' The report picker: lists the reports of the screen that opens it (fs_CallingForm) and leaves
''' the one chosen in gs_SelectedRptPath ("" when none is chosen). From the main window it lists
''' every report file under gs_ReportDir; from the allocation screen the units summary (its path in
''' fs_Flag) and the two allocation calendars; from the deposits screen the deposit reports.
''' </summary>
Partial Public Class frmSelectReport
    Inherits System.Windows.Forms.Form

    ''' <summary>The screen that opens the picker: FRMMAIN, FRMALLOCATE or FRMAPDEPOSITS.</summary>
    Public fs_CallingForm As String = ""
    ''' <summary>FRMALLOCATE: the path of the units summary report offered first.</summary>
    Public fs_Flag As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSelectReport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        gs_SelectedRptPath = ""
        lstReports.DisplayMember = "Key"
        lstReports.ValueMember = "Value"
        Dim lo_List As New List(Of KeyValuePair(Of String, String))
        Select Case UCase(fs_CallingForm)
            Case "FRMALLOCATE"
                lo_List.Add(New KeyValuePair(Of String, String)(IO.Path.GetFileNameWithoutExtension(fs_Flag.Replace("\", "/")), fs_Flag))
                lo_List.Add(New KeyValuePair(Of String, String)("Allocation Calendar", "AllocationCalendar"))
                lo_List.Add(New KeyValuePair(Of String, String)("Allocation Calendar (Summarized)", "AllocationCalSummarized"))
            Case "FRMAPDEPOSITS"
                lo_List.Add(New KeyValuePair(Of String, String)("Deposit Detail", gs_ReportDir & "Accounts Payable\Deposit Detail.rpl"))
                lo_List.Add(New KeyValuePair(Of String, String)("Deposit Slip", gs_ReportDir & "Accounts Payable\Deposit Slip.rpl"))
            Case Else
                ' Every report file under the report folder, by its folder and name.
                Dim ls_Dir As String = gf_ReportPath(gs_ReportDir)
                If IO.Directory.Exists(ls_Dir) Then
                    For Each ls_File As String In IO.Directory.GetFiles(ls_Dir, "*.*", IO.SearchOption.AllDirectories)
                        Dim ls_Ext As String = IO.Path.GetExtension(ls_File).ToLower
                        If ls_Ext <> ".rpt" AndAlso ls_Ext <> ".rpl" Then Continue For
                        Dim ls_Name As String = ls_File.Substring(ls_Dir.TrimEnd("\"c, "/"c).Length).TrimStart("\"c, "/"c)
                        lo_List.Add(New KeyValuePair(Of String, String)(ls_Name.Substring(0, ls_Name.Length - ls_Ext.Length), ls_File))
                    Next
                    lo_List.Sort(Function(a, b) String.Compare(a.Key, b.Key, StringComparison.CurrentCultureIgnoreCase))
                End If
                If lo_List.Count = 0 Then lblSelect.Text = "There are no report files in " & ls_Dir
        End Select
        lstReports.DataSource = lo_List
        cmdOK.Enabled = (lo_List.Count > 0)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If lstReports.SelectedIndex < 0 Then Exit Sub
        gs_SelectedRptPath = CStr(lstReports.SelectedValue)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lstReports_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstReports.DoubleClick
        cmdOK.PerformClick()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        gs_SelectedRptPath = ""
        Me.Close()
    End Sub

End Class
