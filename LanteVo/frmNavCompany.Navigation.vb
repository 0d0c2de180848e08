' Company navigator panel: image-and-label tiles open main-window functions, link labels run
' recent reports or open web pages, and the panel doubles as a drag handle for moving the
' borderless form. Tile and label clicks go through fp_ShowForm, which looks up a tool in
' frmMain's main menu and hands it to the matching menu handler as if the user had clicked it.
' fp_SetSecurity and fp_DisplayCustomLabels adjust which tiles are enabled and what they are
' called, and fp_LoadLinkLables fills the web links from a downloaded text file. The hover glow is
' reset through each image's Tag and the shared fb_GlowOn flag, and dragging depends on _MouseDown
' and _StartXY staying in step across the mouse handlers.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports System.Runtime.InteropServices

Partial Public Class frmNavCompany
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serves two jobs: a one-time reset of any glowing tile once the pointer is back over the bare
    ''' panel, and moving the form while the button is held.
    ''' </summary>
    Private Sub pnlCompany_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlCompany.MouseMove
        ' Only tiles whose Tag is 1 are reset; each gets its normal picture and a DimGray label
        ' and is marked 0, so the same tile is not reloaded on the next move.
        If fb_GlowOn = True Then
            ' With Option Strict Off, the Tag object is compared to 1 by late-bound conversion, so
            ' a Tag of Nothing compares as 0 and is skipped.
            If ImgEmployee.Enabled = True And ImgEmployee.Tag = 1 Then
                gp_SetBackImage(ImgEmployee, fs_LoadPath & "\employees_75x75.png")
                ImgEmployee.Tag = 0
                lblEmployee.ForeColor = Color.DimGray
            End If
            If ImgAC.Enabled = True And ImgAC.Tag = 1 Then
                gp_SetBackImage(ImgAC, fs_LoadPath & "\activity_codes_75x75.png")
                ImgAC.Tag = 0
                lblAC.ForeColor = Color.DimGray
            End If
            If imgClient.Enabled = True And imgClient.Tag = 1 Then
                gp_SetBackImage(imgClient, fs_LoadPath & "\client_75x75.png")
                imgClient.Tag = 0
                lblClient.ForeColor = Color.DimGray
            End If
            If ImgEC.Enabled = True And ImgEC.Tag = 1 Then
                gp_SetBackImage(ImgEC, fs_LoadPath & "\expense_codes_75x75.png")
                ImgEC.Tag = 0
                lblEC.ForeColor = Color.DimGray
            End If
            If ImgIR.Enabled = True And ImgIR.Tag = 1 Then
                gp_SetBackImage(ImgIR, fs_LoadPath & "\invoice_review_75x75.png")
                ImgIR.Tag = 0
                lblIR.ForeColor = Color.DimGray
            End If

            If ImgPayment.Enabled = True And ImgPayment.Tag = 1 Then
                gp_SetBackImage(ImgPayment, fs_LoadPath & "\payment_75x75.png")
                ImgPayment.Tag = 0
                lblPayment.ForeColor = Color.DimGray
            End If

            If IMgProject.Enabled = True And IMgProject.Tag = 1 Then
                gp_SetBackImage(IMgProject, fs_LoadPath & "\project_75x75.png")
                IMgProject.Tag = 0
                lblProject.ForeColor = Color.DimGray
            End If
            If ImgVendor.Enabled = True And ImgVendor.Tag = 1 Then
                gp_SetBackImage(ImgVendor, fs_LoadPath & "\Vendor_75x75.png")
                ImgVendor.Tag = 0
                lblVendor.ForeColor = Color.DimGray
            End If

            If ImgCompany.Enabled = True And ImgCompany.Tag = 1 Then
                gp_SetBackImage(ImgCompany, fs_LoadPath & "\Company_75x75.png")
                ImgCompany.Tag = 0
                lblCompany.ForeColor = Color.DimGray
            End If

            If ImgSecurity.Enabled = True And ImgSecurity.Tag = 1 Then
                gp_SetBackImage(ImgSecurity, fs_LoadPath & "\Permissions_75x75.png")
                ImgSecurity.Tag = 0
                lblSecurity.ForeColor = Color.DimGray
            End If
            If ImgBackup.Enabled = True And ImgBackup.Tag = 1 Then
                gp_SetBackImage(ImgBackup, fs_LoadPath & "\backup_75x75.png")
                ImgBackup.Tag = 0
                lblBackup.ForeColor = Color.DimGray
            End If
            If IMgRestore.Enabled = True And IMgRestore.Tag = 1 Then
                gp_SetBackImage(IMgRestore, fs_LoadPath & "\restore_75x75.png")
                IMgRestore.Tag = 0
                lblRestore.ForeColor = Color.DimGray
            End If
            If ImgTutorial.Enabled = True And ImgTutorial.Tag = 1 Then
                gp_SetBackImage(ImgTutorial, fs_LoadPath & "\Tutorial_75x75.png")
                ImgTutorial.Tag = 0
                lblTutorial.ForeColor = Color.DimGray
            End If

            ' Pending messages are processed so the restored pictures repaint before the flag is
            ' cleared.
            Application.DoEvents()
            ' Clearing the flag limits the reset loop to one pass per glow, instead of reloading
            ' image files on every mouse move.
            fb_GlowOn = False

        End If
        ' Dragging uses screen coordinates from Control.MousePosition rather than e.Location, so
        ' the offset does not change as the form itself moves under the pointer.
        If _MouseDown = True Then

            Dim nLeft As Integer
            Dim nTop As Integer

            ' The delta is measured from the previous move, not from the press point: start
            ' (100,100) and mouse at (105,98) move the form by +5 and -2, then the start becomes
            ' (105,98).
            nLeft = Control.MousePosition.X - _StartXY.X
            nTop = Control.MousePosition.Y - _StartXY.Y

            ' Resetting the start point each time keeps the deltas incremental; leaving it would
            ' add the running total again on every move and make the form speed away.
            Me._StartXY = Control.MousePosition
            Me.SuspendLayout()
            Me.Left = Me.Left + nLeft
            Me.Top = Me.Top + nTop
            Me.ResumeLayout()

        End If
    End Sub

    ''' <summary>
    ''' Releasing the button ends the drag; the next move event then only runs the glow reset.
    ''' </summary>
    Private Sub pnlCompany_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlCompany.MouseUp
        _MouseDown = False

    End Sub

    ''' <summary>
    ''' Leaving the panel also ends the drag, so a fast move that outruns the panel cannot leave the
    ''' form stuck in drag mode with the button up.
    ''' </summary>
    Private Sub pnlCompany_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlCompany.MouseLeave
        _MouseDown = False

    End Sub

    ''' <summary>
    ''' The press point must be recorded before the flag is set, because the first move computes its
    ''' delta from it.
    ''' </summary>
    Private Sub pnlCompany_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlCompany.MouseDown
        Me._StartXY = Control.MousePosition
        _MouseDown = True

    End Sub
    ''' <summary>
    ''' Each tile's image and its label share one handler, so clicking either does the same thing;
    ''' the string is a tool key in the main window's menu.
    ''' </summary>
    Private Sub ImgAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAC.Click, ImgAC.Click
        fp_ShowForm("mnuViewActivity")
    End Sub
    Private Sub imgClient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblClient.Click, imgClient.Click
        fp_ShowForm("mnuViewClient")
    End Sub
    Private Sub ImgEC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEC.Click, ImgEC.Click
        fp_ShowForm("mnuViewExpense")
    End Sub
    Private Sub ImgEmployee_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblEmployee.Click, ImgEmployee.Click
        fp_ShowForm("mnuViewEmployee")
    End Sub


    Private Sub ImgIR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblIR.Click, ImgIR.Click
        fp_ShowForm("mnuBillingInvoiceReview")
    End Sub
    Private Sub ImgPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPayment.Click, ImgPayment.Click
        fp_ShowForm("mnuBillingApply")
    End Sub
    Private Sub IMgProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblProject.Click, IMgProject.Click
        fp_ShowForm("mnuProjectsReview")
    End Sub
    Private Sub ImgVendor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVendor.Click, ImgVendor.Click
        fp_ShowForm("mnuVendors")
    End Sub
    Private Sub ImgCompany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCompany.Click, ImgCompany.Click
        fp_ShowForm("mnuSettingsCompany")
    End Sub

    ''' <summary>
    ''' The key is routed by fp_ShowForm to the settings menu handler instead of the view handler.
    ''' </summary>
    Private Sub ImgSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImgSecurity.Click, lblSecurity.Click
        Me.fp_ShowForm("kSetSecurity")
    End Sub

    ''' <summary>
    ''' Help errors are ignored, so a missing help file or topic does nothing visible.
    ''' </summary>
    Private Sub ImgTutorial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTutorial.Click, ImgTutorial.Click
        On Error Resume Next
        Call gp_ShowHelp(17, Me)
    End Sub

    ''' <summary>
    ''' Backup opens only when the data provider is "JET"; with any other provider the click has no
    ''' effect.
    ''' </summary>
    Private Sub ImgBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBackup.Click, ImgBackup.Click
        If gs_DataProvider = "JET" Then
            Call fp_ShowForm("mnuFileBackup")
        End If
    End Sub

    ''' <summary>
    ''' Opens a function by simulating a click on the named main-menu tool: the tool is fetched from
    ''' frmMain's menu and passed in a new ToolClickEventArgs to the handler for its menu group.
    ''' </summary>
    Private Sub fp_ShowForm(ByVal mnuItem As String)
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.SuspendLayout()

        Dim locTB As ToolBase

        With frmMain.DefInstance
            ' A key that is not in the menu gives Nothing, and then no handler runs; only the
            ' cursor and layout are restored.
            locTB = .MainMenu.Tools.Item(mnuItem)
            If locTB Is Nothing Then
            Else
                ' The menu handlers are grouped by menu, so each key must go to the handler that
                ' owns its tool; a key added here without a case falls to the view handler.
                Select Case mnuItem
                    Case "mnuBillingInvoiceReview", "mnuBillingApply"
                        .mnuBilling(.MainMenu, New ToolClickEventArgs(locTB, Nothing))
                    Case "mnuProjectsReview"
                        .mnuProjects(.MainMenu, New ToolClickEventArgs(locTB, Nothing))
                    Case "mnuNewAccDB"
                        .mnuFile(.MainMenu, New ToolClickEventArgs(locTB, Nothing))
                    Case "mnuFileBackup", "mnuFileRestore"
                        .mnuUtilities(.MainMenu, New ToolClickEventArgs(locTB, Nothing))
                    Case "mnuMoreReports"
                        .mnuReports(.MainMenu, New ToolClickEventArgs(locTB, Nothing))
                    Case "kSetSecurity"
                        .mnuSettings(.MainMenu, New ToolClickEventArgs(locTB, Nothing))
                    ' The remaining keys used in this file (activity, client, expense, employee,
                    ' vendors, company settings) all go to the view handler.
                    Case Else
                        .mnuView(.MainMenu, New ToolClickEventArgs(locTB, Nothing))
                End Select
            End If
        End With

        ' Layout and cursor are restored after the handler returns, so the wait cursor covers the
        ' whole time the target opens.
        Me.ResumeLayout()
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' All five recent-report links share one handler; which report runs depends only on the
    ''' sender's Tag.
    ''' </summary>
    Private Sub lnklblRpt1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblRpt5.LinkClicked, lnklblRpt4.LinkClicked, lnklblRpt3.LinkClicked, lnklblRpt2.LinkClicked, lnklblRpt1.LinkClicked
        Call fp_RecentReportList(sender)

    End Sub

    ''' <summary>
    ''' Runs one recent report described by the link's Tag, which holds four pipe-separated fields.
    ''' </summary>
    Private Sub fp_RecentReportList(ByVal sender As Object)
        ' With security on, report index 0 being 0 blocks every recent report; the reason goes to
        ' the main window's first status-bar panel.
        If gi_ReportsMenuStandardSec(0) = 0 And isSecurityOn() Then
            frmMain.DefInstance.sbFrmMain.Items(0).Text = "No permission to run reports"
            Exit Sub
        End If

        ' From here on, any error, such as a Tag with fewer than four fields, skips that statement
        ' and execution continues with the next one.
        On Error Resume Next

        Dim locRtn As String
        Dim lasPath() As String
        Dim lCount As Short
        Dim lasRptQuery() As String = Nothing
        Dim lasNamedQueryFields() As String = Nothing


        ' The last argument is built from the Tag: for Tag "a|b|c|d" it is "b|" & AppPath &
        ' "c|d|", so the AppPath-prefixed third field lands at index 1 after splitting.
        locRtn = GetRegistrySettings.gf_GetRegSetting("BQ2013", DefInstance.Name, sender.tag.split("|")(0), _
                        sender.tag.split("|")(1) & "|" & AppPath & sender.tag.split("|")(2) & "|" & sender.tag.split("|")(3) & "|")

        ' The string from the registry helper is split on "|"; index 1 is passed as the report
        ' path and index 2 as the following field, both trimmed.
        lasPath = locRtn.Split(Chr(124))

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The report runs with "PV", an empty count and no query arrays, so only the two values
        ' taken from the string identify it.
        Call gp_PrintReport("PV", lasPath(1).Trim(), lasPath(2).Trim(), _
            lCount, lasRptQuery, lasNamedQueryFields, "", True, "", False, Nothing, False, False, "", Nothing, "")

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub lnkMoreReports_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMoreReports.LinkClicked
        Call fp_ShowForm("mnuMoreReports")

    End Sub

    ''' <summary>
    ''' Opens a web page whose address is stored in the link's Tag, which fp_LoadLinkLables fills.
    ''' </summary>
    Private Sub lblWeb3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWeb4.LinkClicked, lblWeb3.LinkClicked, lnklblVelroVioWeb.LinkClicked
        Dim lsTarget As String = CStr(sender.Tag)
        Dim loUri As Uri = Nothing
        ' Tags that do not parse as absolute URIs, including empty ones, are ignored.
        If Not Uri.TryCreate(lsTarget, UriKind.Absolute, loUri) Then Exit Sub
        ' Only http and https addresses reach gp_RunProcess; file paths and other schemes are
        ' dropped, so the Tag cannot launch a local program.
        If loUri.Scheme <> Uri.UriSchemeHttp AndAlso loUri.Scheme <> Uri.UriSchemeHttps Then Exit Sub
        gp_RunProcess(lsTarget)

    End Sub

    ''' <summary>
    ''' Fills three web links from a downloaded text file, one value per line; the eval-mode flag
    ''' picks which of two files is fetched.
    ''' </summary>
    Private Sub fp_LoadLinkLables()
        Try
            Dim lasPath() As String
            Dim lsHTMLData As String = ""
            If gb_InEvalMode Then
                lsHTMLData = gf_GetWebDoc("http://updates.example/UserService/BQ2013NavigatorEval.txt", False, "", 0, "", "", "", False, 1000)
            Else
                lsHTMLData = gf_GetWebDoc("http://updates.example/UserService/BQ2013Navigator.txt", False, "", 0, "", "", "", False, 1000)
            End If
            ' Removing LF and then splitting on CR turns both CRLF and CR line endings into one
            ' element per line.
            lsHTMLData = lsHTMLData.Replace(Chr(10), "")
            lasPath = lsHTMLData.Split(Chr(13))
            If UBound(lasPath) > 0 Then
                ' A file with more than one line but fewer than eight throws inside the Try, so
                ' links already assigned keep their new values and the rest keep their designer
                ' values.
                lnklblVelroVioWeb.Text = lasPath(0)
                lnklblVelroVioWeb.Tag = lasPath(1)
                lblWeb3.Text = lasPath(4)
                lblWeb3.Tag = lasPath(5)
                lblWeb4.Text = lasPath(6)
                lblWeb4.Tag = lasPath(7)

            End If

        Catch lexErr As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Applies the user's permissions to the tiles and links; does nothing when security is off,
    ''' leaving every control as designed.
    ''' </summary>
    Private Sub fp_SetSecurity()
        Dim liCtr As Integer = 0
        ' With error resume, a missing grey image file or an index beyond the bounds of a security
        ' array skips only that statement.
        On Error Resume Next
        If gb_SecurityOn = False Then Exit Sub
        Dim asReportName() As String

        ' Index 0 is never visited; indices with empty cases leave their controls untouched.
        For liCtr = 1 To gi_MainSec.GetUpperBound(0)
            Select Case liCtr
                Case 41 'Invoice Marketing
                Case 1
                    ' Under Option Strict Off the integer is converted to Boolean: 0 disables and
                    ' any nonzero value enables. Disabled tiles also get a grey picture loaded
                    ' from the load path.
                    ImgAC.Enabled = gi_MainSec(liCtr)
                    lblAC.Enabled = gi_MainSec(liCtr)
                    If ImgAC.Enabled = False Then
                        ImgAC.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\activity_codes_75x75_Grey.png")
                    End If
                Case 2
                Case 3
                Case 4
                    ' Invoice review needs both this entry and the first bill-review entry
                    ' nonzero; index 13 later can only turn it off.
                    If gi_MainSec(liCtr) <> 0 And gi_BillReviewSec(0) <> 0 Then
                        ImgIR.Enabled = True
                        lblIR.Enabled = True
                    Else
                        ImgIR.Enabled = False
                        lblIR.Enabled = False
                        ' When invoice review is denied, the report combo is reduced to two report
                        ' names and set to "Billable Hours" through both Value and Text.
                        asReportName = New String() {"Billable Hours", "Non-Billable Hours"}
                        cmbReportName.DataSource = asReportName
                        cmbReportName.Value = "Billable Hours"
                        cmbReportName.Text = "Billable Hours"

                    End If
                    If ImgIR.Enabled = False Then
                        ImgIR.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\invoice_review_75x75_Grey.png")
                    End If
                Case 5
                Case 6
                    imgClient.Enabled = gi_MainSec(liCtr)
                    lblClient.Enabled = gi_MainSec(liCtr)
                    If imgClient.Enabled = False Then
                        imgClient.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\client_75x75_Grey.png")
                    End If
                Case 7
                    lblCompany.Enabled = gi_MainSec(liCtr)
                    ImgCompany.Enabled = gi_MainSec(liCtr)
                    If ImgCompany.Enabled = False Then
                        ImgCompany.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\Company_75x75_Grey.png")
                    End If
                Case 8
                Case 9
                    ImgEmployee.Enabled = gi_MainSec(liCtr)
                    lblEmployee.Enabled = gi_MainSec(liCtr)
                    If ImgEmployee.Enabled = False Then
                        ImgEmployee.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\employees_75x75_Grey.png")
                    End If
                Case 10
                Case 11
                Case 12
                Case 13
                    ' Index 13 is handled after index 4 in the loop, so it can only further deny
                    ' the invoice-review item, never undo a denial from index 4.
                    ImgIR.Enabled = ImgIR.Enabled And gi_MainSec(liCtr) <> 0
                    lblIR.Enabled = lblIR.Enabled And gi_MainSec(liCtr) <> 0
                    If ImgIR.Enabled = False Then
                        ImgIR.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\invoice_review_75x75_Grey.png")
                    End If

                Case 14
                    lblPayment.Enabled = gi_MainSec(liCtr)
                    ImgPayment.Enabled = gi_MainSec(liCtr)
                    If ImgPayment.Enabled = False Then
                        ImgPayment.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\payment_75x75_Grey.png")
                    End If

                Case 15
                Case 16
                    IMgProject.Enabled = gi_MainSec(liCtr)
                    lblProject.Enabled = gi_MainSec(liCtr)
                    If IMgProject.Enabled = False Then
                        IMgProject.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\project_75x75_Grey.png")
                    End If

                ' When reports are denied, the links keep their current enabled state; when
                ' allowed, all five recent links follow the same standard-report entry.
                Case 17
                    If Not CBool(gi_MainSec(liCtr)) Then
                    Else
                        lnklblRpt1.Enabled = gi_ReportsMenuStandardSec(11)
                        lnklblRpt2.Enabled = gi_ReportsMenuStandardSec(11)
                        lnklblRpt3.Enabled = gi_ReportsMenuStandardSec(11)
                        lnklblRpt4.Enabled = gi_ReportsMenuStandardSec(11)
                        lnklblRpt5.Enabled = gi_ReportsMenuStandardSec(11)
                        ' The More Reports link is driven by main entry 19, read here while
                        ' handling 17, so it is set only when main entry 17 is nonzero.
                        lnkMoreReports.Enabled = gi_MainSec(19)
                    End If
                Case 18
                Case 19
                Case 20
                Case 21
                    lblEC.Enabled = gi_MainSec(liCtr)
                    ImgEC.Enabled = gi_MainSec(liCtr)
                    If ImgEC.Enabled = False Then
                        ImgEC.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\expense_codes_75x75_Grey.png")
                    End If
                Case 22
                    ' Backup and restore share one permission, and the utilities entry 5 can then
                    ' deny both, whatever main entry 22 allowed.
                    ImgBackup.Enabled = gi_MainSec(liCtr)
                    lblBackup.Enabled = gi_MainSec(liCtr)
                    IMgRestore.Enabled = gi_MainSec(liCtr)
                    lblRestore.Enabled = gi_MainSec(liCtr)
                    If gi_UtilitiesSec(5) = 0 Then 'Backup
                        ImgBackup.Enabled = False
                        lblBackup.Enabled = False
                        IMgRestore.Enabled = False
                        lblRestore.Enabled = False
                    End If
                    If ImgBackup.Enabled = False Then
                        ImgBackup.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\backup_75x75_Grey.png")
                    End If
                    If IMgRestore.Enabled = False Then
                        IMgRestore.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\restore_75x75_Grey.png")
                    End If

                Case 23
                Case 24
                Case 25
                Case 26
                Case 27
                Case 28
                    ImgSecurity.Enabled = gi_MainSec(liCtr)
                    lblSecurity.Enabled = gi_MainSec(liCtr)
                    If ImgSecurity.Enabled = False Then
                        ImgSecurity.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\Permissions_75x75_Grey.png")
                    End If
                Case 29
                    ImgVendor.Enabled = gi_MainSec(liCtr)
                    lblVendor.Enabled = gi_MainSec(liCtr)
                    If ImgVendor.Enabled = False Then
                        ImgVendor.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\invoice_review_75x75_Grey.png")
                    End If
                ' Entries 30 to 40, and any index above 41, make no change to this form.
                Case 30 To 40
            End Select
        Next liCtr


    End Sub

    ''' <summary>
    ''' Replaces default tile captions with the first custom label of each entity, skipping labels
    ''' that are Nothing or only whitespace, so a blank custom label keeps the designed text.
    ''' </summary>
    Friend Sub fp_DisplayCustomLabels()
        If Not gs_Employee_CusLabels(0) Is Nothing AndAlso gs_Employee_CusLabels(0).Trim() <> "" Then
            lblEmployee.Text = gs_Employee_CusLabels(0)
        End If
        If Not gs_Client_CusLabels(0) Is Nothing AndAlso gs_Client_CusLabels(0).Trim() <> "" Then
            lblClient.Text = gs_Client_CusLabels(0)
        End If
        If Not gs_Vendor_CusLabels(0) Is Nothing AndAlso gs_Vendor_CusLabels(0).Trim() <> "" Then
            lblVendor.Text = gs_Vendor_CusLabels(0)
        End If
        If Not gs_ActivityCode_CusLabels(0) Is Nothing AndAlso gs_ActivityCode_CusLabels(0).Trim() <> "" Then
            lblAC.Text = gs_ActivityCode_CusLabels(0)
        End If
        If Not gs_ExpenseCode_CusLabels(0) Is Nothing AndAlso gs_ExpenseCode_CusLabels(0).Trim() <> "" Then
            lblEC.Text = gs_ExpenseCode_CusLabels(0)
        End If
        If Not gs_Project_CusLabels(0) Is Nothing AndAlso gs_Project_CusLabels(0).Trim() <> "" Then
            lblProject.Text = gs_Project_CusLabels(0)
        End If
        If Not gs_Company_CusLabels(0) Is Nothing AndAlso gs_Company_CusLabels(0).Trim() <> "" Then
            lblCompany.Text = gs_Company_CusLabels(0)
        End If
        ' Unlike the tiles, only Nothing is checked here, so an empty custom label gives the first
        ' report link the text " Codes List".
        If Not gs_ActivityCode_CusLabels(0) Is Nothing Then
            lnklblRpt1.Text = gs_ActivityCode_CusLabels(0) & " Codes List"
        End If


    End Sub

    ''' <summary>
    ''' Hover highlights a link by turning it black at 9 points, keeping its family and style; a new
    ''' Font is created because Font properties are read-only.
    ''' </summary>
    Private Sub lnklblRpt1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnklblRpt5.MouseHover, lnklblRpt4.MouseHover, lnklblRpt3.MouseHover, lnklblRpt2.MouseHover, lnklblRpt1.MouseHover, lblWeb4.MouseHover, lblWeb3.MouseHover, lnklblVelroVioWeb.MouseHover, lnkMoreReports.MouseHover
        With CType(sender, LinkLabel)
            .LinkColor = Color.Black
            .Font = New Font(.Font.FontFamily, 9, .Font.Style)
        End With
    End Sub

    ''' <summary>
    ''' Leaving restores the dark grey, 8-point look, undoing the hover change on the same set of
    ''' links.
    ''' </summary>
    Private Sub lnklblRpt1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnklblRpt5.MouseLeave, lnklblRpt4.MouseLeave, lnklblRpt3.MouseLeave, lnklblRpt2.MouseLeave, lnklblRpt1.MouseLeave, lblWeb4.MouseLeave, lblWeb3.MouseLeave, lnklblVelroVioWeb.MouseLeave, lnkMoreReports.MouseLeave
        With CType(sender, LinkLabel)
            .LinkColor = Color.FromArgb(64, 64, 64)
            .Font = New Font(.Font.FontFamily, 8, .Font.Style)
        End With
    End Sub

    ''' <summary>
    ''' Restore goes through the same utilities menu handler as backup.
    ''' </summary>
    Private Sub IMgRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRestore.Click, IMgRestore.Click
        Me.fp_ShowForm("mnuFileRestore")
    End Sub

End Class
