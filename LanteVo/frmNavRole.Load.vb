' Sets up a borderless navigation form whose six picture tiles, six captions and six links change
' with the user's role, and saves its window geometry when it closes. The Load handler restores
' the bounds from the registry, reads the theme and then calls formInitialize. formInitialize puts
' per-role image names, captions, tile tags and link tags into form-level fields, copies the
' images and captions onto the controls and applies security. Load then checks messages, colors
' the panels for the theme and shows the company name, clearing fb_FormLoading on success or
' failure. The close handler writes the geometry back under the same registry section and ends the
' usage tracking that formInitialize started.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Partial Public Class frmNavRole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the tiles, captions and links for the role in UseRole and starts usage tracking. Each
    ''' Image.FromFile call throws if its file is missing. When this runs from the Load handler,
    ''' that exception lands in the handler's Catch and skips the steps after it.
    ''' </summary>
    Private Sub formInitialize()
        Dim as_suffix As String

        '___________Set Back Ground Picture based on flag________________

        If gs_CurrentTheme = "Blue" Then
            ' Blue is the base theme, and its image files carry no suffix. Any other theme, say
            ' Ocean, becomes _Ocean, so the panel image is NavRole_Ocean.jpg.
            as_suffix = ""
        Else
            as_suffix = "_" & gs_CurrentTheme
        End If

        ' Only these three themes have a full-form background. Other themes clear it, so the color
        ' that Load sets later shows through.
        If gs_CurrentTheme = "Ocean" Or gs_CurrentTheme = "ClearSky" Or gs_CurrentTheme = "Venice" Then
            BackgroundImage = Image.FromFile(fs_LoadPath & "\NavRole_background" & as_suffix & ".jpg")
        Else
            BackgroundImage = Nothing
        End If

        ' The panel image is loaded for every theme, so a NavRole file must exist for each suffix
        ' that can occur.
        PnlMain1.BackgroundImage = Image.FromFile(fs_LoadPath & "\NavRole" & as_suffix & ".jpg")


        'total 6  rectangle possible


        '_____________Set Image as per role_________________________


        chkViewbyProject.Text = "View by " & gs_Project_CusLabels(0)

        pnlNavRoleBanner.BackgroundImage = Image.FromFile(fs_LoadPath & "\NavBanner.png")
        ' Each branch fills the same fields: six captions, three image names per tile (normal,
        ' glow, grey), six tile tags and six link captions with their tags. This method only
        ' stores the tile tags. An empty or unrecognised role falls to Case Else.
        Select Case UseRole
            Case "Principal"
                ' The first three captions come from element 0 of the custom-label arrays, so
                ' renamed entities appear here. The fourth adds " Codes", giving e.g. "Activity
                ' Codes" when element 0 is Activity.
                fs_lbl1 = gs_Client_CusLabels(0)
                fs_lbl2 = gs_Project_CusLabels(0)
                fs_lbl3 = gs_Employee_CusLabels(0)
                fs_lbl4 = gs_ActivityCode_CusLabels(0) & " Codes"
                fs_lbl5 = "Fee Schedule"
                fs_lbl6 = "Time and Expense"

                ' Image names start with a backslash because they are appended straight to
                ' fs_LoadPath. The Glow and Grey variants are stored here but not loaded by this
                ' method.
                fs_Img1 = "\client_75x75.png"
                fs_Img1_Glow = "\client_75x75_Glow.png"
                fs_Img1_Off = "\client_75x75_Grey.png"

                fs_Img2 = "\project_75x75.png"
                fs_Img2_Glow = "\project_75x75_Glow.png"
                fs_Img2_Off = "\project_75x75_Grey.png"

                fs_Img3 = "\employees_75x75.png"
                fs_Img3_Glow = "\employees_75x75_Glow.png"
                fs_Img3_Off = "\employees_75x75_Grey.png"

                fs_Img4 = "\activity_codes_75x75.png"
                fs_Img4_Glow = "\activity_codes_75x75_Glow.png"
                fs_Img4_Off = "\activity_codes_75x75_Grey.png"

                fs_Img5 = "\service_fee_sch_75x75.png"
                fs_Img5_Glow = "\service_fee_sch_75x75_Glow.png"
                fs_Img5_Off = "\service_fee_sch_75x75_Grey.png"

                fs_Img6 = "\time_expense_75x75.png"
                fs_Img6_Glow = "\time_expense_75x75_Glow.png"
                fs_Img6_Off = "\time_expense_75x75_Grey.png"

                fs_Img1_Tag = "mnuViewClient"
                fs_Img2_Tag = "mnuProjectsReview"
                fs_Img3_Tag = "mnuViewEmployee"
                fs_Img4_Tag = "mnuViewActivity"
                fs_Img5_Tag = "mnuViewFee"
                ' The first five tags have the mnu prefix, while this sixth one has the same frm
                ' prefix as this form's class name.
                fs_Img6_Tag = "frmNavTE"

                fs_lnk1 = "Work In Progress"
                fs_lnk2 = "Account Transaction Details"
                fs_lnk3 = "Aging Report"
                fs_lnk4 = "Work in Hand"
                fs_lnk5 = "Project Time Records"
                fs_lnk6 = "Billing by Activity"

                ' Here the link tags are relative report paths, sub-folder first. The Billing role
                ' shares five of these six, replacing the aging report with a client retainer
                ' summary.
                lnk1.Tag = "Billing\Work In Progress(dd).rpt"
                lnk2.Tag = "Billing\Account Transaction.rpt"
                lnk3.Tag = "Aging\Aging Report.rpt"
                lnk4.Tag = "Billing\Work In Hand(dd).rpt"
                lnk5.Tag = "Project\Project Time Records by Activity Code.rpt"
                lnk6.Tag = "Billing\Bill By Activity.rpt"

            Case "Billing"
                fs_lbl1 = "Billing Review"
                fs_lbl2 = "Invoices"
                fs_lbl3 = "Manual Invoice"
                fs_lbl4 = "Retainers"
                fs_lbl5 = "Payments"
                fs_lbl6 = "Time and Expense"

                fs_Img1 = "\billing_review_75x75.png"
                fs_Img1_Glow = "\billing_review_75x75_Glow.png"
                fs_Img1_Off = "\billing_review_75x75_Grey.png"

                fs_Img2 = "\invoice_review_75x75.png"
                fs_Img2_Glow = "\invoice_review_75x75_Glow.png"
                fs_Img2_Off = "\invoice_review_75x75_Grey.png"

                fs_Img3 = "\manual_invoice_75x75.png"
                fs_Img3_Glow = "\manual_invoice_75x75_Glow.png"
                fs_Img3_Off = "\manual_invoice_75x75_Grey.png"

                fs_Img4 = "\Retainer_75x75.png"
                fs_Img4_Glow = "\Retainer_75x75_Glow.png"
                fs_Img4_Off = "\Retainer_75x75_Grey.png"

                fs_Img5 = "\payment_75x75.png"
                fs_Img5_Glow = "\payment_75x75_Glow.png"
                fs_Img5_Off = "\payment_75x75_Grey.png"

                fs_Img6 = "\time_expense_75x75.png"
                fs_Img6_Glow = "\time_expense_75x75_Glow.png"
                fs_Img6_Off = "\time_expense_75x75_Grey.png"

                fs_Img1_Tag = "mnuBillingReview"
                fs_Img2_Tag = "mnuBillingInvoiceReview"
                fs_Img3_Tag = "mnuBillingManInv"
                fs_Img4_Tag = "mnuRetainerH"
                fs_Img5_Tag = "mnuBillingApply"
                fs_Img6_Tag = "frmNavTE"

                fs_lnk1 = "Work In Progress"
                fs_lnk2 = "Account Transaction Details"
                fs_lnk3 = "Client Retainer Summary"
                fs_lnk4 = "Work in Hand"
                fs_lnk5 = "Project Time Records"
                fs_lnk6 = "Billing by Activity"

                lnk1.Tag = "Billing\Work In Progress(dd).rpt"
                lnk2.Tag = "Billing\Account Transaction.rpt"
                lnk3.Tag = "Client\Client Retainer Summary.rpt"
                lnk4.Tag = "Billing\Work In Hand(dd).rpt"
                lnk5.Tag = "Project\Project Time Records by Activity Code.rpt"
                lnk6.Tag = "Billing\Bill By Activity.rpt"

            Case "Accounting"
                ' What the Accounting menu offers; the registers and checks open from the chart of
                ' accounts, as there.
                fs_lbl1 = "Chart of Accounts"
                fs_lbl2 = "Vendor Bills"
                fs_lbl3 = "Deposits"
                fs_lbl4 = "Pay Bills"
                fs_lbl5 = "Write Checks"
                fs_lbl6 = "Registers"

                ' Colons put each tile's three image names on one line. The values keep the same
                ' normal, glow, grey order as the other branches.
                fs_Img1 = "\Company_75x75.png" : fs_Img1_Glow = "\Company_75x75_Glow.png" : fs_Img1_Off = "\Company_75x75_Grey.png"
                fs_Img2 = "\Vendor_75x75.png" : fs_Img2_Glow = "\Vendor_75x75_Glow.png" : fs_Img2_Off = "\Vendor_75x75.png"
                fs_Img3 = "\invoice_review_75x75.png" : fs_Img3_Glow = "\invoice_review_75x75_Glow.png" : fs_Img3_Off = "\invoice_review_75x75_Grey.png"
                fs_Img4 = "\payment_75x75.png" : fs_Img4_Glow = "\payment_75x75_Glow.png" : fs_Img4_Off = "\payment_75x75_Grey.png"
                fs_Img5 = "\manual_invoice_75x75.png" : fs_Img5_Glow = "\manual_invoice_75x75_Glow.png" : fs_Img5_Off = "\manual_invoice_75x75_Grey.png"
                fs_Img6 = "\timecards_75x75.png" : fs_Img6_Glow = "\timecards_75x75_Glow.png" : fs_Img6_Off = "\timecards_75x75_Grey.png"

                ' These tags use a k prefix instead of the mnu or frm names used in the other
                ' roles.
                fs_Img1_Tag = "kChartOfAccount"
                fs_Img2_Tag = "kVendorBills"
                fs_Img3_Tag = "kMakeDeposits"
                fs_Img4_Tag = "kPayVendorBills"
                fs_Img5_Tag = "kWriteChecks"
                fs_Img6_Tag = "kOtherRegisters"

                fs_lnk1 = "Profit and Loss"
                fs_lnk2 = "Balance Sheet"
                fs_lnk3 = "Trial Balance"
                fs_lnk4 = "General Ledger"
                fs_lnk5 = "Unpaid Vendor Bills"
                fs_lnk6 = "Payables Aging"

                ' As for Principal and Billing, the link tags are report paths.
                lnk1.Tag = "Accounts Payable\Profit & Loss - Accrual Basis.rpt"
                lnk2.Tag = "Company\Balance Sheet Accrual - Detail.rpt"
                lnk3.Tag = "Accounts Payable\Trial Balance.rpt"
                lnk4.Tag = "Accounts Payable\General Ledger.rpt"
                lnk5.Tag = "Accounts Payable\Unpaid Vendor Bills.rpt"
                lnk6.Tag = "Accounts Payable\AP Aging(Summary)(dd).rpt"

            Case "Time and Expense"
                fs_lbl1 = "Sheet View"
                fs_lbl2 = "Simple Time Card"
                fs_lbl3 = "Messages"
                fs_lbl4 = "Timer"
                fs_lbl5 = "Expenses"
                fs_lbl6 = "Tutorial"

                fs_Img1 = "\timecards_75x75.png"
                fs_Img1_Glow = "\timecards_75x75_Glow.png"
                fs_Img1_Off = "\timecards_75x75_Grey.png"

                fs_Img2 = "\calendarView_75x75.png"
                fs_Img2_Glow = "\calendarView_75x75_Glow.png"
                fs_Img2_Off = "\calendarView_75x75_Grey.png"

                fs_Img3 = "\Messages_75x75.png"
                fs_Img3_Glow = "\Messages_75x75_Glow.png"
                fs_Img3_Off = "\Messages_75x75_Grey.png"

                fs_Img4 = "\timer_75x75.png"
                fs_Img4_Glow = "\timer_75x75_Glow.png"
                fs_Img4_Off = "\timer_75x75_Grey.png"

                fs_Img5 = "\expense_log_75x75.png"
                fs_Img5_Glow = "\expense_log_75x75_Glow.png"
                fs_Img5_Off = "\expense_log_75x75_Grey.png"

                fs_Img6 = "\Tutorial_75x75.png"
                fs_Img6_Glow = "\Tutorial_75x75_Glow.png"
                fs_Img6_Off = "\Tutorial_75x75.png"

                fs_Img1_Tag = "mnuSheetView"
                fs_Img2_Tag = "kSimpleTC"
                fs_Img3_Tag = "kMessages"
                fs_Img4_Tag = "mnuViewTimer"
                fs_Img5_Tag = "mnuProjectsExpense"
                fs_Img6_Tag = "Tutorial"

                ' The assignments run in a different order from the other branches, but each field
                ' still gets exactly one value. Links 1 to 3 cover time and links 4 to 6 cover
                ' expenses.
                fs_lnk1 = "Submit Time For Approval"
                fs_lnk4 = "Submit Expenses for Approval"
                fs_lnk2 = "View Approved Time"
                fs_lnk5 = "View Approved Expenses"
                fs_lnk3 = "View Rejected Time"
                fs_lnk6 = "View Rejected Expenses"

                ' In this role the link tags are action names, not report paths or web addresses.
                lnk1.Tag = "Submit Time"
                lnk2.Tag = "View Approved Time"
                lnk3.Tag = "View Un-Approved Time"
                lnk4.Tag = "Submit Expense"
                lnk5.Tag = "View Approved Expense"
                lnk6.Tag = "View Un-Approved Expense"

            Case Else
                fs_lbl1 = "Company"
                fs_lbl2 = "Management"
                ' A label treats a single & as an access-key marker under its default mnemonic
                ' handling, so the doubled ampersand displays as one &.
                fs_lbl3 = "Time && Expense"
                fs_lbl4 = "Billing"
                fs_lbl5 = "Time Card"
                fs_lbl6 = "Expense Log"

                fs_Img1 = "\Company_75x75.png"
                fs_Img1_Glow = "\Company_75x75_Glow.png"
                fs_Img1_Off = "\Company_75x75_Grey.png"

                fs_Img2 = "\Management_76x76.png"
                fs_Img2_Glow = "\Management_76x76_Glow.png"
                fs_Img2_Off = "\Management_76x76_Grey.png"

                fs_Img3 = "\time_expense_75x75.png"
                fs_Img3_Glow = "\time_expense_75x75_Glow.png"
                fs_Img3_Off = "\time_expense_75x75_Grey.png"

                fs_Img4 = "\billing_review_75x75.png"
                fs_Img4_Glow = "\billing_review_75x75_Glow.png"
                fs_Img4_Off = "\billing_review_75x75_Grey.png"

                fs_Img5 = "\timecards_75x75.png"
                fs_Img5_Glow = "\timecards_75x75_Glow.png"
                fs_Img5_Off = "\timecards_75x75_Grey.png"

                fs_Img6 = "\expense_log_75x75.png"
                fs_Img6_Glow = "\expense_log_75x75_Glow.png"
                fs_Img6_Off = "\expense_log_75x75_Grey.png"

                fs_Img1_Tag = "frmNavCompany"
                fs_Img2_Tag = "frmNavBM"
                fs_Img3_Tag = "frmNavTE"
                fs_Img4_Tag = "frmNavBilling"
                fs_Img5_Tag = "mnuSheetView"
                fs_Img6_Tag = "mnuProjectsExpense"

                ' Four captions build on the application name from the resources: a name X gives
                ' "X Home Page". The leading empty string on the fourth caption changes nothing.
                fs_lnk1 = My.Resources.ApplicationName & " Home Page"
                fs_lnk2 = "Support Downloads"
                fs_lnk3 = My.Resources.ApplicationName & " Add-Ons"
                fs_lnk4 = "" & My.Resources.ApplicationName & " Consulting"
                fs_lnk5 = My.Resources.ApplicationName & " Training"
                fs_lnk6 = "Custom Reports and Invoices"

                ' In this branch the link tags are web addresses.
                lnk1.Tag = "http://www.vendor.example"
                lnk2.Tag = "http://www.vendor.example/Support.asp?pageId=Download"
                lnk3.Tag = "http://www.vendor.example/ProductPages/addons.asp"
                lnk4.Tag = "http://www.vendor.example/Services.asp?pageId=Consulting"
                lnk5.Tag = "http://www.vendor.example/Services.asp?pageId=Training"
                lnk6.Tag = "http://www.vendor.example/Services.asp?pageId=Reports"

                ' Only this branch calls fp_LoadLinkLables, and the call runs before the link
                ' texts below are assigned.
                fp_LoadLinkLables()
        End Select


        ' Each tile gets its normal image. With role Billing, tile 1 reads fs_LoadPath followed by
        ' \billing_review_75x75.png. Image.FromFile keeps the file open until the image is
        ' disposed.
        Img1.BackgroundImage = Image.FromFile(fs_LoadPath & fs_Img1)
        Img2.BackgroundImage = Image.FromFile(fs_LoadPath & fs_Img2)
        Img3.BackgroundImage = Image.FromFile(fs_LoadPath & fs_Img3)
        Img4.BackgroundImage = Image.FromFile(fs_LoadPath & fs_Img4)
        Img5.BackgroundImage = Image.FromFile(fs_LoadPath & fs_Img5)
        Img6.BackgroundImage = Image.FromFile(fs_LoadPath & fs_Img6)

        lbl1.Text = fs_lbl1
        lbl2.Text = fs_lbl2
        lbl3.Text = fs_lbl3
        lbl4.Text = fs_lbl4
        lbl5.Text = fs_lbl5
        lbl6.Text = fs_lbl6

        ' The link texts are set only after the branch has filled every field.
        lnk1.Text = fs_lnk1
        lnk2.Text = fs_lnk2
        lnk3.Text = fs_lnk3
        lnk4.Text = fs_lnk4
        lnk5.Text = fs_lnk5
        lnk6.Text = fs_lnk6

        ' Security is applied only after every tile, caption and link has its final value.
        fp_SetSecurity()

        ' The tracking key joins the form name and the role, e.g. frmNavRole-Billing when Name is
        ' frmNavRole. The close handler ends tracking with the name alone.
        If objBQInstrumentGlobal IsNot Nothing Then
            objBQInstrumentGlobal.StartUsageTrack(Me.Name & "-" & Me.UseRole)
        End If
    End Sub

    ''' <summary>
    ''' Saves the window geometry only when gb_TabMdi is False, then closes the reminder object and
    ''' ends usage tracking.
    ''' </summary>
    Private Sub frmNavRole_FormClosed(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                                      Handles Me.FormClosed

        ' Hiding the form first and pumping messages with DoEvents lets the window disappear
        ' before the registry writes and cleanup run.
        Me.Visible = False
        Application.DoEvents()
        If gb_TabMdi = False Then
            ' A normal window saves its four bounds and State 0. A maximized one writes only State
            ' 2, which leaves the earlier normal bounds in place for the next Load. A minimized
            ' one saves nothing.
            If Not Me.WindowState = FormWindowState.Maximized _
            And Not Me.WindowState = FormWindowState.Minimized Then
                gf_SaveRegSetting("BQ2013", Me.Name, "Top", Me.Top)
                gf_SaveRegSetting("BQ2013", Me.Name, "Height", Me.Height)
                gf_SaveRegSetting("BQ2013", Me.Name, "Width", Me.Width)
                gf_SaveRegSetting("BQ2013", Me.Name, "Left", Me.Left)
                gf_SaveRegSetting("BQ2013", Me.Name, "State", "0")
            Else
                If Me.WindowState = FormWindowState.Maximized Then
                    gf_SaveRegSetting("BQ2013", Me.Name, "State", "2")
                End If
            End If
        End If
        ' This is skipped when no reminder object exists. The object is closed and disposed but
        ' not set to Nothing.
        If Not (objReminder Is Nothing) Then
            objReminder.Close()
            objReminder.Dispose()
        End If
        If objBQInstrumentGlobal IsNot Nothing Then
            objBQInstrumentGlobal.EndUsageTrack(Me.Name)
        End If
    End Sub
    ''' <summary>
    ''' Restores the saved bounds, picks maximized or normal state, reads the theme and builds the
    ''' role view through formInitialize. It then applies the theme colors and the company name.
    ''' </summary>
    Private Sub frmNavRole_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        ' No title bar or border is drawn, whatever the window layout.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' Any exception here skips all the remaining steps, including the message check, the theme
        ' colors and the company name; it is written to the error log, and the form stops counting as
        ' loading.
        Try
            Dim as_x As Integer
            Dim as_y As Integer
            Dim li_width_registry_Value As Integer
            Dim li_height_registry_Value As Integer

            ' This centers the form in its parent. With a client width of 1000 and a form width of
            ' 800, x is 100. Integer "/" gives a Double, and CInt rounds half to even, so (1001 -
            ' 800) / 2 = 100.5 becomes 100. A form with no parent (separate windows) keeps 0, 0.
            If Me.Parent IsNot Nothing Then
                as_x = CInt((Me.Parent.ClientSize.Width - Me.Width) / 2)
                as_y = CInt((Me.Parent.ClientSize.Height - Me.Height) / 2)
            End If

            ' The current size is the fallback when no size was saved.
            li_width_registry_Value = Me.Width
            li_height_registry_Value = Me.Height

            ' Each saved value falls back to the computed default. CInt throws on a value it
            ' cannot convert, and that exception ends in the Catch.
            Me.SetBounds(CInt(gf_GetRegSetting("BQ2013", Me.Name, "Left", CStr(as_x))), _
                CInt(gf_GetRegSetting("BQ2013", Me.Name, "Top", CStr(as_y))), _
                CInt(gf_GetRegSetting("BQ2013", Me.Name, "Width", CStr(li_width_registry_Value))), _
                CInt(gf_GetRegSetting("BQ2013", Me.Name, "height", CStr(li_height_registry_Value))))

            ' The form is maximized whenever gb_NonMdi is set or gb_TabMdi is not. Only when
            ' gb_TabMdi is set and gb_NonMdi is not do the restored bounds stay as the visible
            ' size.
            If gb_NonMdi = True Or gb_TabMdi = False Then
                Me.WindowState = FormWindowState.Maximized
            End If
            ' lblClose shows only when neither flag is set, which is the same case where the close
            ' handler saves the geometry.
            If gb_TabMdi = False And gb_NonMdi = False Then
                Me.lblClose.Visible = True
            Else
                Me.lblClose.Visible = False
            End If

            ' A missing Theme setting defaults to Venice, which falls to Case Else in the color
            ' choice below.
            fs_CurrentTheme = CStr(gf_GetRegSetting("BQ2013", "GENERAL", "Theme", "Venice"))
            formInitialize()


            ' Pending messages are checked as a log-in action each time this form loads.
            gp_CheckForMessages(gs_UserID, MessageActionType.LOGS_IN, "")
            Me.BackColor = gc_FormColor

            Me.lblCompanyName.ForeColor = Color.LightGray

            ' Most themes map to a near-white color. Black uses a grey-blue and turns the company
            ' name white. Both spellings of Dark Blue and of Clear Sky are accepted.
            Select Case fs_CurrentTheme
                Case "Aero"
                    Me.workflowcolor = Color.FromArgb(240, 240, 240)
                Case "Black"
                    Me.workflowcolor = Color.FromArgb(192, 196, 205)
                    Me.lblCompanyName.ForeColor = Color.White
                Case "Silver"
                    Me.workflowcolor = Color.FromArgb(235, 238, 243)
                Case "Dark Blue", "DarkBlue", "Blue"
                    Me.workflowcolor = Color.FromArgb(245, 245, 245)
                Case "Pear"
                    Me.workflowcolor = Color.FromArgb(254, 255, 239)
                Case "Trendy"
                    Me.workflowcolor = Color.FromArgb(248, 252, 253)
                Case "Desert"
                    Me.workflowcolor = Color.FromArgb(253, 246, 236)
                Case "Ocean"
                    Me.workflowcolor = Color.FromArgb(255, 254, 250)
                Case "ClearSky", "Clear Sky"
                    Me.workflowcolor = Color.FromArgb(254, 254, 255)
                Case Else
                    Me.workflowcolor = Color.FromArgb(254, 255, 255)
            End Select
            ' The same color goes to the form, both panels, the group header and TN1, so they
            ' blend into one surface.
            Me.BackColor = Me.workflowcolor
            Panel3.BackColor = Me.workflowcolor
            Panel2.BackColor = Me.workflowcolor
            Me.GrpSubmittedTEEL.HeaderAppearance.BackColor = Me.workflowcolor
            Me.GrpSubmittedTEEL.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.TopOutsideBorder
            TN1.Appearance.BackColor = Me.workflowcolor

            lblCompanyName.Text = gs_CoName
            ' The flag is cleared here and again in the Catch, so it ends False on both paths.
            fb_FormLoading = False

        Catch ex As Exception
            fb_FormLoading = False
            gp_ExceptionHandler(ex, False, True)
        End Try


    End Sub

    ''' <summary>
    ''' Runs fp_FillData through Invoke on the thread that owns the form, and waits for it to
    ''' finish. This lets another thread reach it. Invoke needs the form's window handle to exist
    ''' already.
    ''' </summary>
    Private Sub fp_CallFillDate()
        Me.Invoke(New System.EventHandler(AddressOf fp_FillData))
    End Sub


End Class
