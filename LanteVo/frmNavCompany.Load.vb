' Runs the company navigator form: it applies theme images, restores the saved window bounds and
' checkbox settings, and fills the time-entry tree and the monthly chart when loading. It saves
' those settings again when the form closes. The fb_FormLoading flag orders the work:
' fp_BuildChart does nothing while it is True, so the combo boxes can be filled first, and Load
' clears the flag before any chart is built. Each icon's MouseMove handler swaps in a glow image
' and uses the icon's Tag to mark it as lit. The year and report combos rebuild the chart whenever
' their dropdown closes.
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Shared
Imports Microsoft.Win32
Partial Public Class frmNavCompany

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reapplies the current theme's images to a form that is already open. The suffix rule matches
    ''' Load: "Blue" gives no suffix, and any other theme, such as "Ocean", gives names like
    ''' "NavRole_background_Ocean.jpg" and "companyNavBG_Ocean.jpg".
    ''' </summary>
    Friend Sub BQRefresh()
        Dim ls_Theme As String
        If gs_CurrentTheme = "Blue" Then
            ls_Theme = ""
        Else
            ls_Theme = "_" & gs_CurrentTheme
        End If
        ' The old image is kept and disposed only after its replacement is assigned, so the form
        ' never holds a disposed image while it repaints.
        Dim lo_OldImage As System.Drawing.Image = Me.BackgroundImage
        ' Only these three themes have a full-form background; every other theme clears it.
        If gs_CurrentTheme = "Ocean" Or gs_CurrentTheme = "ClearSky" Or gs_CurrentTheme = "Venice" Then
            Me.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\NavRole_background" & ls_Theme & ".jpg")
        Else
            Me.BackgroundImage = Nothing
        End If
        If lo_OldImage IsNot Nothing Then lo_OldImage.Dispose()
        gp_SetBackImage(pnlCompany, fs_LoadPath & "\companyNavBG" & ls_Theme & ".jpg")
        Me.Refresh()
    End Sub

    Private Sub frmNavCompany_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim ls_Year() As String
        Dim ls_ReportName() As String
        Dim ls_Theme As String
        Dim Li_minheight As Integer
        Dim Li_minWidth As Integer

        ' While this flag is True, fp_BuildChart returns at once, so filling or changing the
        ' combos below cannot run the chart query early. The flag is cleared again further down,
        ' before any chart is requested.
        fb_FormLoading = True
        fb_GlowOn = False

        If gs_CurrentTheme = "Blue" Then
            ls_Theme = ""
        Else
            ls_Theme = "_" & gs_CurrentTheme
        End If

        ' The chart stays hidden behind the placeholder label until fp_BuildChart has data to
        ' show.
        Chart1.Visible = False
        lblEmptyChart.Visible = True
        lblEmptyChart.Text = "Generating Chart.."

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        Me.Left = 0
        Me.Top = 0

        ' Minimum size is 900x632. If the main window's client area is smaller in either
        ' direction, this form's own client size is used as the minimum for that direction
        ' instead.
        Li_minWidth = 900
        Li_minheight = 632

        If frmMain.DefInstance.ClientSize.Width < Li_minWidth Then
            Li_minWidth = Me.ClientSize.Width
        End If

        If frmMain.DefInstance.ClientSize.Height < Li_minheight Then
            Li_minheight = Me.ClientSize.Height
        End If

        ' State "2" is written on close when the form was maximized. In that case the stored
        ' bounds are not read. Otherwise each stored coordinate is read, with the current position
        ' or the minimum size passed as the fallback value.
        If GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "State", "0") <> "2" Then

            If gi_CurrentDpi = 120 Then
                ' At 120 DPI the width and height fallbacks are scaled. For example, a height of
                ' 632 becomes CInt(632 * 0.8566) = 541. Any width or height below the minimum is
                ' raised again by the checks further down.
                Me.SetBounds(GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Left", Me.Left), GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Top", Me.Top), GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Width", CInt(Li_minWidth * 0.09633)), GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "height", CInt(Li_minheight * 0.8566)))
            Else
                Me.SetBounds(GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Left", Me.Left), GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Top", Me.Top), GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "Width", Li_minWidth), GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "height", Li_minheight))
            End If
        Else
            Me.WindowState = FormWindowState.Normal
        End If


        ' Stored coordinates can be negative, for example after a monitor change, so they are
        ' pulled back to 0 to keep the form on screen.
        If Me.Top < 0 Then
            Me.Top = 0
        End If
        If Me.Left < 0 Then
            Me.Left = 0
        End If

        If Me.Width < Li_minWidth Then
            Me.Width = Li_minWidth
        End If

        If Me.Height < Li_minheight Then
            Me.Height = Li_minheight
        End If


        ' When tabbed MDI is off, the form is always maximized, whatever bounds were restored
        ' above.
        If gb_TabMdi = False Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Checkbox values are saved on close as CInt(Boolean), so True is stored as "-1" and False
        ' as "0". The "-1" fallback therefore leaves auto-load checked when no value is stored.
        chkAutoLoad.Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "chkAutoLoad", "-1")
        chkViewbyProject.Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "chkViewbyProject", "0")
        chkViewbyProject.Text = "View by " & gs_Project_CusLabels(0)
        chkDefault.Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "chkDefault", "0")


        ' The years are a fixed list from 2022 down to 1995. A year outside this list can still
        ' end up in cmbYear.Text when the Load code or fp_BuildChart sets it to the current year.
        ls_Year = New String() {"2022", "2021", "2020", "2019", "2018", "2017", "2016", "2015", "2014", "2013", "2012", "2011", "2010", "2009", "2008", "2007", "2006", "2005", "2004", "2003", "2002", "2001", "2000", "1999", "1998", "1997", "1996", "1995"}

        cmbYear.DataSource = ls_Year
        ls_ReportName = New String() {"Monthly Cash Flow", "Monthly Billing", "Monthly Aging", "Billable Hours", "Non-Billable Hours"}
        cmbReportName.DataSource = ls_ReportName
        ' Both Text and Value are set so the combo shows "Monthly Aging" and fp_BuildChart, which
        ' reads Text, queries that report by default.
        cmbReportName.Text = "Monthly Aging"
        cmbReportName.Value = "Monthly Aging"

        If gs_CurrentTheme = "Ocean" Or gs_CurrentTheme = "ClearSky" Or gs_CurrentTheme = "Venice" Then
            Me.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\NavRole_background" & ls_Theme & ".jpg")
        Else
            Me.BackgroundImage = Nothing
        End If
        ImgEmployee.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\employees_75x75.png")
        ImgAC.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\activity_codes_75x75.png")
        ImgBackup.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\backup_75x75.png")
        imgClient.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\client_75x75.png")
        ImgEC.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\expense_codes_75x75.png")
        ImgIR.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\invoice_review_75x75.png")
        ImgSecurity.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\Permissions_75x75.png")
        ImgPayment.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\payment_75x75.png")
        IMgProject.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\project_75x75.png")
        IMgRestore.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\restore_75x75.png")
        ImgTutorial.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\Tutorial_75x75.png")
        ImgVendor.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\Vendor_75x75.png")
        ImgCompany.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\Company_75x75.png")
        ' This assignment does not dispose an earlier panel image, unlike BQRefresh, which goes
        ' through gp_SetBackImage.
        pnlCompany.BackgroundImage = System.Drawing.Image.FromFile(fs_LoadPath & "\companyNavBG" & ls_Theme & ".jpg")
        ' Cleared here, after the combos are filled and before fp_BuildChart can be called below,
        ' so that call actually builds the chart.
        fb_FormLoading = False

        gp_ShowRptList()

        ' With the JET provider, the tree is filled only when fewer than 30000 time entries have
        ' ApprovalStatus 1 or 3. At 30000 or more, lblTERefresh is shown instead.
        If gs_DataProvider = "JET" Then
            'GSTR-16 - Checking time entry count for Treenode population
            Dim ls_SqlCnt As String
            Dim ls_TECount As String

            ls_SqlCnt = "SELECT COUNT(*) FROM Timeentry WHERE ApprovalStatus=1 or ApprovalStatus=3;"

            ls_TECount = gf_ExecuteQueryScalar(ls_SqlCnt, cnGlobal, False)
            ' An empty count result skips both the tree fill and the label. The string is compared
            ' with 30000 as a number, through implicit conversion.
            If ls_TECount <> "" Then
                If ls_TECount < 30000 Then
                    ' Any exception from the tree fill is discarded, so the rest of the form still
                    ' loads with the tree left as it is.
                    Try
                        fp_FillTreeNode()
                    Catch ex As Exception

                    End Try
                Else
                    lblTERefresh.Visible = True
                End If
            End If
        Else
            ' Other data providers fill the tree with no count check and no exception handling.
            fp_FillTreeNode()
        End If


        'GSTR-16 - Checking time entry count for Treenode population end
        fp_DisplayCustomLabels()

        fp_SetSecurity()

        ' Element 4 of the navigator security array must be 1 for this user to see charts.
        ' Otherwise both combos are disabled and the placeholder label says there is no access.
        If gi_NavigatorSec(4) = 1 Then
            If chkAutoLoad.Checked Then
                fp_BuildChart()
                ' fp_BuildChart hides the label only when rows came back, so the chart is shown
                ' only if there was data.
                If Not lblEmptyChart.Visible Then
                    Chart1.Visible = True
                End If
            Else
                ' Without auto-load, no query runs. The year is preset to the current one, and the
                ' chart is built the first time either dropdown is closed.
                cmbYear.Text = Date.Today.Year
                cmbYear.Value = Date.Today.Year
                lblEmptyChart.Text = "Select a Year to View Chart"

            End If

        Else
            lblEmptyChart.Text = "No Access to Charts"
            cmbReportName.Enabled = False
            cmbYear.Enabled = False

            lblEmptyChart.Visible = True
            Chart1.Visible = False
        End If

        fp_LoadLinkLables()
        If Not objBQInstrumentGlobal Is Nothing Then
            objBQInstrumentGlobal.StartUsageTrack(Me.Name)
        End If
        ' Set last, after loading finishes. Each icon's MouseMove handler also sets it to True.
        fb_GlowOn = True

    End Sub

    Private Sub frmNavCompany_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The form is hidden and pending messages are processed first, so it disappears at once
        ' while the settings are written.
        Me.Visible = False
        Application.DoEvents()

        ' Position and size are saved only in the Normal state. A maximized form saves just State
        ' "2". A minimized form saves neither, so the last normal bounds and state are kept.
        If Not WindowState = FormWindowState.Maximized And Not WindowState = FormWindowState.Minimized Then
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "Top", Me.Top)
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "Height", Me.Height)
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "Width", Me.Width)
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "Left", Me.Left)
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "State", "0")
        Else
            If WindowState = FormWindowState.Maximized Then
                GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "State", "2")
            End If
        End If

        ' CInt of a Boolean gives -1 for True and 0 for False. These are the values the Load code
        ' reads back.
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "chkAutoLoad", CInt(chkAutoLoad.Checked))
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "chkViewbyProject", CInt(chkViewbyProject.Checked))
        GetRegistrySettings.gf_SaveRegSetting("BQ2013", Me.Name, "chkDefault", CInt(chkDefault.Checked))

        ' This navigator becomes the default only when the box is checked. Unchecking it does not
        ' clear a DefaultNavigator value saved earlier.
        If chkDefault.Checked Then
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", "GENERAL", "DefaultNavigator", Me.Name)
        End If

        ' Clearing the main form's navigator name marks that no navigator is open.
        frmMain.DefInstance.fs_CurrentNavigator = ""
        If Not objBQInstrumentGlobal Is Nothing Then
            objBQInstrumentGlobal.EndUsageTrack(Me.Name)
        End If
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Runs the query for the selected report and year, then binds the result to Chart1. The Load
    ''' code and both combo dropdowns call it, and it does nothing while fb_FormLoading is True. If
    ''' no rows come back, the chart is hidden and the label reads "No Data Available".
    ''' </summary>
    Private Sub fp_BuildChart()

        Dim ld_dtChart As DataTable
        Dim ls_sql As String
        Dim ls_Year As String

        If fb_FormLoading Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        Application.DoEvents()

        ' Appending "" turns a Nothing Text into an empty string. An empty year is replaced with
        ' the current year and written back to the combo, so the combo matches the query.
        ls_Year = cmbYear.Text & ""

        If ls_Year = "" Then
            ls_Year = Date.Today.Year
            cmbYear.Text = ls_Year
            cmbYear.Value = ls_Year
        End If

        ls_sql = gf_GetChartQuery(cmbReportName.Text, ls_Year, "")

        ld_dtChart = gf_GetDataTable(ls_sql, cnGlobal)

        If Not ld_dtChart Is Nothing Then
            If ld_dtChart.Rows.Count > 0 Then
                lblEmptyChart.Visible = False
                Chart1.DataSource = ld_dtChart
                Chart1.DataBind()

                Chart1.TitleTop.Text = cmbReportName.Text
                ' X labels are drawn at 225 degrees, and each series label is formatted with the
                ' MMM date pattern.
                Chart1.Axis.X.Labels.SeriesLabels.Format = Infragistics.UltraChart.Shared.Styles.AxisSeriesLabelFormat.None

                Chart1.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Custom
                Chart1.Axis.X.Labels.OrientationAngle = 225
                Chart1.Axis.X.Labels.ItemFormat = Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat.Custom
                Chart1.Axis.X.Labels.ItemFormatString = "<SERIES_LABEL:MMM>"
                Chart1.Axis.Y.Labels.ItemFormat = Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat.Custom
                ' The two hours reports use number format n on the Y axis and tooltips. Every
                ' other report uses currency format c.
                Select Case cmbReportName.Text
                    Case "Billable Hours", "Non-Billable Hours"
                        Chart1.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:n>"
                        Chart1.Tooltips.FormatString = "<DATA_VALUE:n>"
                    Case Else
                        Chart1.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:c>"
                        Chart1.Tooltips.FormatString = "<DATA_VALUE:c>"
                End Select

                Chart1.Axis.Y.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart

                ' ZeroAligned keeps zero on the Y axis, so values are measured from zero.
                Chart1.Data.ZeroAligned = True
                Chart1.Tooltips.HighlightFillColor = Color.Gold
                Chart1.Tooltips.HighlightOutlineColor = Color.Black
                Chart1.Tooltips.Format = Infragistics.UltraChart.Shared.Styles.TooltipStyle.Custom

                Chart1.Visible = True

                lblEmptyChart.Visible = False
            Else
                Chart1.Visible = False
                lblEmptyChart.Visible = True
                lblEmptyChart.Text = "No Data Available"
            End If

        Else
            Chart1.Visible = False
            lblEmptyChart.Visible = True
            lblEmptyChart.Text = "No Data Available"
        End If

        ' The cursor is reset only when the method runs to the end. An exception from the query or
        ' the binding would leave the wait cursor showing.
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub cmbYear_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbYear.InitializeLayout
        ' Clears the caption of the year combo's only column header.
        cmbYear.DisplayLayout.Bands(0).Columns(0).Header.Caption = ""
        gp_SetColorScheme(sender, False, False, False, False, 10, 0)

    End Sub

    Private Sub cmbReportName_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbReportName.InitializeLayout
        ' The report list has a single column, so headers are hidden and the dropdown is made the
        ' same width as the combo.
        cmbReportName.DisplayLayout.Bands(0).ColHeadersVisible = False
        cmbReportName.DropDownWidth = cmbReportName.Width


        gp_SetColorScheme(sender, True, False, False, False, 10, 0)

    End Sub

    ''' <summary>
    ''' Closing the year dropdown always rebuilds the chart, even when the selection did not change.
    ''' </summary>
    Private Sub cmbYear_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbYear.AfterCloseUp
        fp_BuildChart()

    End Sub

    ''' <summary>
    ''' Closing the report dropdown always rebuilds the chart, even when the selection did not
    ''' change.
    ''' </summary>
    Private Sub cmbReportName_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReportName.AfterCloseUp
        fp_BuildChart()

    End Sub

    ''' <summary>
    ''' The glow image is loaded only while Tag is 0. Tag "1" marks the icon as lit, so later mouse
    ''' moves skip the file load until Tag is set back to 0. The other icon handlers below follow
    ''' the same pattern with their own image and label.
    ''' </summary>
    Private Sub ImgEmployee_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgEmployee.MouseMove
        If ImgEmployee.Tag = 0 Then
            ImgEmployee.Tag = "1"
            gp_SetBackImage(ImgEmployee, fs_LoadPath & "\employees_75x75_Glow.png")
            lblEmployee.ForeColor = System.Drawing.Color.OliveDrab
            ' Processes pending messages so the glow image and label colour are painted before the
            ' next mouse event.
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub ImgAC_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgAC.MouseMove
        If ImgAC.Tag = 0 Then
            ImgAC.Tag = "1"
            gp_SetBackImage(ImgAC, fs_LoadPath & "\activity_codes_75x75_Glow.png")
            lblAC.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub ImgBackup_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgBackup.MouseMove
        If ImgBackup.Tag = 0 Then
            ImgBackup.Tag = "1"
            gp_SetBackImage(ImgBackup, fs_LoadPath & "\backup_75x75_Glow.png")
            lblBackup.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub


    Private Sub imgClient_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles imgClient.MouseMove
        If imgClient.Tag = 0 Then
            imgClient.Tag = "1"
            gp_SetBackImage(imgClient, fs_LoadPath & "\client_75x75_Glow.png")
            lblClient.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub ImgEC_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgEC.MouseMove
        If ImgEC.Tag = 0 Then
            ImgEC.Tag = "1"
            gp_SetBackImage(ImgEC, fs_LoadPath & "\expense_codes_75x75_Glow.png")
            lblEC.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub ImgIR_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgIR.MouseMove
        If ImgIR.Tag = 0 Then
            ImgIR.Tag = "1"
            gp_SetBackImage(ImgIR, fs_LoadPath & "\invoice_review_75x75_Glow.png")
            lblIR.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub


    Private Sub ImgSecurity_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgSecurity.MouseMove
        If ImgSecurity.Tag = 0 Then
            ImgSecurity.Tag = "1"
            gp_SetBackImage(ImgSecurity, fs_LoadPath & "\Permissions_75x75_Glow.png")
            lblSecurity.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub ImgPayment_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgPayment.MouseMove
        If ImgPayment.Tag = 0 Then
            ImgPayment.Tag = "1"
            gp_SetBackImage(ImgPayment, fs_LoadPath & "\payment_75x75_Glow.png")
            lblPayment.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub IMgProject_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles IMgProject.MouseMove
        If IMgProject.Tag = 0 Then
            IMgProject.Tag = "1"
            gp_SetBackImage(IMgProject, fs_LoadPath & "\project_75x75_Glow.png")
            lblProject.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub IMgRestore_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles IMgRestore.MouseMove
        If IMgRestore.Tag = 0 Then
            IMgRestore.Tag = "1"
            gp_SetBackImage(IMgRestore, fs_LoadPath & "\restore_75x75_Glow.png")
            lblRestore.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub ImgTutorial_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgTutorial.MouseMove
        If ImgTutorial.Tag = 0 Then
            ImgTutorial.Tag = "1"
            gp_SetBackImage(ImgTutorial, fs_LoadPath & "\Tutorial_75x75_Glow.png")
            lblTutorial.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True
    End Sub

    Private Sub ImgVendor_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgVendor.MouseMove
        If ImgVendor.Tag = 0 Then
            ImgVendor.Tag = "1"
            gp_SetBackImage(ImgVendor, fs_LoadPath & "\Vendor_75x75_Glow.png")
            lblVendor.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True

    End Sub

    Private Sub ImgCompany_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ImgCompany.MouseMove
        If ImgCompany.Tag = 0 Then
            ImgCompany.Tag = "1"
            gp_SetBackImage(ImgCompany, fs_LoadPath & "\Company_75x75_Glow.png")
            lblCompany.ForeColor = System.Drawing.Color.OliveDrab
            Application.DoEvents()
        End If

        fb_GlowOn = True

    End Sub

    ''' <summary>
    ''' The tree's double-click is passed to the shared handler, with the View by Project checkbox
    ''' choosing how the click is handled.
    ''' </summary>
    Private Sub TN1_DoubleClick(sender As Object, e As System.EventArgs) Handles TN1.DoubleClick
        NavigatorTree_DoubleClick(sender, e, chkViewbyProject.Checked)
    End Sub

End Class
