' Fills six link labels from a line-based text document fetched over the web, opens reports from
' the report directory, keeps the main panel centered when resized, and sends six more links to
' fp_SubmitApprove with a fixed action string. Link text goes into the fs_lnk fields and each
' target into the matching label's Tag. Refresh rebuilds the tree through fp_FillTreeNode while a
' message label is shown.
Partial Public Class frmNavRole
  Inherits System.Windows.Forms.Form

  Private Sub fp_LoadLinkLables()
    Try
      Dim ls_web_doc As String
      Dim lsa_string() As String
      ls_web_doc = ""
      ' Eval mode fetches a different document; both requests are otherwise identical.
      If gb_InEvalMode Then 'Eval Mode
        ls_web_doc = gf_GetWebDoc("http://www.vendor.example/UserService/BQ2013NavigatorRoleEval.txt", False, "", 0, "", "", "", False, 1000)
      Else 'Real Mode
        ls_web_doc = gf_GetWebDoc("http://www.vendor.example/UserService/BQ2013NavigatorRole.txt", False, "", 0, "", "", "", False, 1000)
      End If
      If ls_web_doc Is Nothing Then Exit Sub

      ' Stripping LF and then splitting on CR gives one element per line for CRLF or CR-only text,
      ' but LF-only text stays a single element and is skipped.
      ls_web_doc = ls_web_doc.Replace(vbLf, "")
      lsa_string = ls_web_doc.Split(vbCr)
      ' Only two elements are required, yet indexes up to 11 are read; with, say, four lines the
      ' read of index 4 throws, the empty Catch ends the method, and pairs 1 and 2 stay assigned.
      If UBound(lsa_string) > 0 Then
        Me.fs_lnk1 = lsa_string(0)
        Me.lnk1.Tag = lsa_string(1)
        Me.fs_lnk2 = lsa_string(2)
        Me.lnk2.Tag = lsa_string(3)
        Me.fs_lnk3 = lsa_string(4)
        Me.lnk3.Tag = lsa_string(5)
        Me.fs_lnk4 = lsa_string(6)
        Me.lnk4.Tag = lsa_string(7)
        Me.fs_lnk5 = lsa_string(8)
        Me.lnk5.Tag = lsa_string(9)
        Me.fs_lnk6 = lsa_string(10)
        Me.lnk6.Tag = lsa_string(11)
      End If
    Catch ex As Exception
    End Try
  End Sub
  Private Sub fp_ShowReport(ByVal sReportName As String)
    Dim sa_ReportOptions(), sa_ReportValue() As String
    Dim sh_ReportOption As Short

    ' Resume Next lets the cursor reset below even when printing fails.
    On Error Resume Next
    Cursor.Current = Cursors.WaitCursor
    ' Keeps exactly one backslash between directory and report name, e.g. "C:\Rpt" becomes
    ' "C:\Rpt\" plus the name.
    If gs_ReportDir.EndsWith("\") Then
      gp_PrintReport("PV", gs_ReportDir + sReportName, "", sh_ReportOption, sa_ReportOptions, sa_ReportValue, "", True, "", False, Nothing, False, False, "", Nothing, "")
    Else
      gp_PrintReport("PV", gs_ReportDir + "\" + sReportName, "", sh_ReportOption, sa_ReportOptions, sa_ReportValue, "", True, "", False, Nothing, False, False, "", Nothing, "")
    End If
    Cursor.Current = Cursors.Default
  End Sub
  Private Sub frmNavRole_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
    Dim li_Left, li_Top As Integer
    ' Skipped during load so positioning happens only after the form is built.
    If fb_FormLoading Then Exit Sub

    If gb_TabMdi = True Or WindowState = FormWindowState.Maximized Then
      ' The Double result is rounded into Integer, e.g. (1001 - 600) / 2 = 200.5 rounds to even,
      ' giving 200.
      li_Left = (Me.Width - Me.PnlMain1.Width) / 2
      li_Top = (Me.Height - Me.PnlMain1.Height) / 2
      Me.PnlMain1.Left = li_Left
      Me.PnlMain1.Top = li_Top
    End If
  End Sub

  ''' <summary>
  ''' Each of lnk7 to lnk12 differs only in the action string passed.
  ''' </summary>
  Private Sub lnk7_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk7.LinkClicked
    Call fp_SubmitApprove("Submit Time")
  End Sub
  Private Sub lnk8_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk8.LinkClicked
    Call fp_SubmitApprove("Submit Expense")
  End Sub
  Private Sub lnk9_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk9.LinkClicked
    Call fp_SubmitApprove("View Approved Time")
  End Sub
  Private Sub lnk10_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk10.LinkClicked
    Call fp_SubmitApprove("View Approved Expense")
  End Sub
  Private Sub lnk11_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk11.LinkClicked
    Call fp_SubmitApprove("View Un-Approved Time")
  End Sub
  Private Sub lnk12_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk12.LinkClicked
    Call fp_SubmitApprove("View Un-Approved Expense")
  End Sub
  Private Sub lblTERefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTERefresh.Click
    Cursor.Current = Cursors.WaitCursor
    ' The message and wait cursor last only for the synchronous fp_FillTreeNode call.
    Me.lblRefreshMessage.Visible = True
    Call fp_FillTreeNode()
    Me.lblRefreshMessage.Visible = False
    Cursor.Current = Cursors.Default
  End Sub

End Class
