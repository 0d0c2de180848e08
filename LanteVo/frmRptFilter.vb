Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The one report filter dialog every report menu fills: the menu saves the choices made for the
''' previous report (fp_SaveFilters), names the report file, shows the date slots, look-ups and
''' option pairs the report needs, and shows the dialog; fp_formActivate then lays it out and fills
''' the look-ups. Preview and Print build the report's selection formula from the choices and hand
''' report file, selection and parameters to gp_PrintReport.
''' </summary>
Partial Public Class frmRptFilter
    Inherits System.Windows.Forms.Form

    ''' <summary>The dialog's one instance: the same object as My.Forms.frmRptFilter.</summary>
    Public Shared ReadOnly Property DefInstance() As frmRptFilter
        Get
            Return My.Forms.frmRptFilter
        End Get
    End Property

#Region "What the report menus set"
    ''' <summary>Full path of the report (.rpt/.rpl), or of a Word template (.doc) for a letter.</summary>
    Public fs_ReportName As String = ""

    Public blnClientsVisible As Boolean
    Public blnProjectsVisible As Boolean
    Public blnBillableVisible As Boolean
    Public blnBilledVisible As Boolean
    Public blnApprovedVisible As Boolean
    Public blnOTVisible As Boolean
    ''' <summary>Source of each option: TE TimeEntry, EL ExpenseLog, TX TimeExpense, EX Expense, ACT Activity.</summary>
    Public strBillable As String = ""
    Public strBilled As String = ""
    Public strApproved As String = ""
    Public strOT As String = ""

    Public dateVisible1 As Boolean
    Public dateVisible2 As Boolean
    Public dateCaption1 As String = ""
    Public dateCaption2 As String = ""
    ''' <summary>"Table.Column" the date range applies to; "APASOF" makes slot 1 a single as-of date.</summary>
    Public dateField1 As String = ""
    Public dateField2 As String = ""

    Public filterVisible1 As Boolean
    Public filterVisible2 As Boolean
    Public filterVisible3 As Boolean
    Public filterCaption1 As String = ""
    Public filterCaption2 As String = ""
    Public filterCaption3 As String = ""
    ''' <summary>"Table.Column" of the report that the picked look-up value restricts.</summary>
    Public filterField1 As String = ""
    Public filterField2 As String = ""
    Public filterField3 As String = ""
    ''' <summary>Column of the look-up's result that holds the value (an alias may hold spaces).</summary>
    Public comboField1 As String = ""
    Public comboField2 As String = ""
    Public comboField3 As String = ""
    ''' <summary>The look-up SQL of each filter.</summary>
    Public rsSQL1 As String = ""
    Public rsSQL2 As String = ""
    Public rsSQL3 As String = ""
    ''' <summary>A look-up shows computed text (its first column) for the codes in its comboField.</summary>
    Public bCustomValues As Boolean
#End Region

    ''' <summary>Date comparisons of cmbDate1/cmbDate2; "Between" uses both dates.</summary>
    Private Shared ReadOnly fa_DateOps() As String = {"Between", "On", "Before", "On or before", "After", "On or after"}
    ''' <summary>Date shortcuts of cmbDateSC1/cmbDateSC2; picking one sets the range.</summary>
    Private Shared ReadOnly fa_Shortcuts() As String = {"(Custom)", "Today", "This Week", "This Month", "This Quarter", "This Year", _
        "Last Week", "Last Month", "Last Quarter", "Last Year", "Month to Date", "Year to Date"}

    ''' <summary>The report the dialog was last laid out for; its choices are saved when it changes or closes.</summary>
    Private fs_ShownReport As String = ""
    Private fb_Setting As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        fb_Setting = True
        For Each lo_Combo As ComboBox In New ComboBox() {cmbDate1, cmbDate2}
            lo_Combo.Items.AddRange(fa_DateOps)
            lo_Combo.SelectedIndex = 0
        Next
        For Each lo_Combo As ComboBox In New ComboBox() {cmbDateSC1, cmbDateSC2}
            lo_Combo.Items.AddRange(fa_Shortcuts)
            lo_Combo.SelectedIndex = 0
        Next
        cmbDate1a.Value = New Date(Today.Year, Today.Month, 1)
        cmbDate1b.Value = Today
        cmbDate2a.Value = New Date(Today.Year, Today.Month, 1)
        cmbDate2b.Value = Today
        fb_Setting = False
    End Sub

#Region "Called by the report menus"
    ''' <summary>
    ''' Saves the choices made for the report the dialog last showed (dates and look-up values,
    ''' kept per report in the registry and offered again the next time that report is opened),
    ''' then clears the settings, so that nothing a menu leaves unset carries over from the
    ''' previous report. The option check boxes keep their states.
    ''' </summary>
    Public Sub fp_SaveFilters()
        If fs_ShownReport <> "" Then lp_SaveChoices(fs_ShownReport)

        fs_ReportName = ""
        blnClientsVisible = False : blnProjectsVisible = False : blnBillableVisible = False
        blnBilledVisible = False : blnApprovedVisible = False : blnOTVisible = False
        strBillable = "" : strBilled = "" : strApproved = "" : strOT = ""
        dateVisible1 = False : dateVisible2 = False
        dateCaption1 = "" : dateCaption2 = "" : dateField1 = "" : dateField2 = ""
        filterVisible1 = False : filterVisible2 = False : filterVisible3 = False
        filterCaption1 = "" : filterCaption2 = "" : filterCaption3 = ""
        filterField1 = "" : filterField2 = "" : filterField3 = ""
        comboField1 = "" : comboField2 = "" : comboField3 = ""
        rsSQL1 = "" : rsSQL2 = "" : rsSQL3 = ""
        bCustomValues = False

        lblAgingDays.Visible = False
        cmbAgingDays.Visible = False
        fb_Setting = True
        cmbDate1.SelectedIndex = 0
        cmbDate2.SelectedIndex = 0
        fb_Setting = False
        Opt1AllDate.Checked = True
        Opt2AllDate.Checked = True
        chkNOT1.Checked = False
        chkNOT2.Checked = False
        cmbDateSC1.SelectedIndex = 0
        cmbDateSC2.SelectedIndex = 0
        For Each lo_All As CheckBox In New CheckBox() {chkAll1, chkAll2, chkAll3}
            lo_All.Checked = True
        Next
    End Sub

    ''' <summary>Clears every option check box; with neither of a pair ticked, the report keeps all records.</summary>
    Public Sub fp_ResetCheckBoxes()
        For Each lo_Check As CheckBox In New CheckBox() {chkActiveClients, chkInactiveClients, chkActiveProjects, chkInactiveProjects, _
                chkBillable, chkNonBillable, chkBilled, chkUnBilled, chkApproved, chkUnApproved, chkOT, chkNonOT}
            lo_Check.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Lays the dialog out for what the menu set: the report's name, the date slots (slot 1 as a
    ''' single as-of date when dateField1 is "APASOF"), the look-ups filled from their SQL, and the
    ''' option pairs; then offers again the choices last made for this report.
    ''' </summary>
    Public Sub fp_formActivate()
        ' A menu that set no report (a key no case matched, or one that stopped early) leaves
        ' nothing to print, so the dialog is not left open empty.
        If Trim(fs_ReportName) = "" Then
            Me.Hide()
            Exit Sub
        End If
        lblReportName.Text = ff_ReportTitle(fs_ReportName)

        lp_LayoutDate(grpDate1, dateVisible1, dateCaption1, dateField1 = "APASOF", Panel2, Opt1AllDate, Opt1FromDate, cmbDate1, cmbDate1a, Label4, cmbDate1b, chkNOT1, cmbDateSC1)
        lp_LayoutDate(grpDate2, dateVisible2, dateCaption2, False, Panel3, Opt2AllDate, Opt2FromDate, cmbDate2, cmbDate2a, Label5, cmbDate2b, chkNOT2, cmbDateSC2)

        lp_LayoutFilter(grpFilter1, chkAll1, cmbFilter1, filterVisible1, filterCaption1, comboField1, rsSQL1)
        lp_LayoutFilter(grpFilter2, chkAll2, cmbFilter2, filterVisible2, filterCaption2, comboField2, rsSQL2)
        lp_LayoutFilter(grpFilter3, chkAll3, cmbFilter3, filterVisible3, filterCaption3, comboField3, rsSQL3)

        pnlClients.Visible = blnClientsVisible
        chkActiveClients.Text = "Active " & gs_Client_CusLabels(0) & "s"
        chkInactiveClients.Text = "Inactive " & gs_Client_CusLabels(0) & "s"
        pnlProjects.Visible = blnProjectsVisible
        chkActiveProjects.Text = "Active " & gs_Project_CusLabels(0) & "s"
        chkInactiveProjects.Text = "Inactive " & gs_Project_CusLabels(0) & "s"
        pnlBillable.Visible = blnBillableVisible
        pnlBilled.Visible = blnBilledVisible
        pnlApproved.Visible = blnApprovedVisible
        pnlOT.Visible = blnOTVisible

        lp_RestoreChoices(fs_ReportName)
        fs_ShownReport = fs_ReportName
    End Sub
#End Region

#Region "Layout"
    Private Sub lp_LayoutDate(ByVal pGroup As GroupBox, ByVal pbVisible As Boolean, ByVal psCaption As String, ByVal pbAsOf As Boolean, _
            ByVal pPanel As Panel, ByVal pAll As RadioButton, ByVal pRange As RadioButton, ByVal pOp As ComboBox, _
            ByVal pFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, ByVal pAnd As Label, _
            ByVal pTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, ByVal pNot As CheckBox, ByVal pShortcut As ComboBox)
        pGroup.Visible = pbVisible
        If Not pbVisible Then Exit Sub
        psCaption = psCaption & ""
        If pbAsOf Then
            ' One date, as the balance sheet menus set it: "As of:" ticked and fixed, the range hidden.
            pGroup.Text = If(psCaption = "", "As Of", psCaption)
            pRange.Text = "As of:"
            pRange.Checked = True
            pPanel.Enabled = False
            pAll.Visible = False
            pOp.Visible = False
            pAnd.Visible = False
            pTo.Visible = False
            pNot.Visible = False
            pShortcut.Visible = False
            pFrom.Visible = True
            If pFrom.Value Is Nothing Then pFrom.Value = Today
        Else
            pGroup.Text = If(psCaption.StartsWith("All ", StringComparison.OrdinalIgnoreCase), psCaption.Substring(4), "Dates")
            pAll.Text = If(psCaption = "", "All Dates", psCaption)
            pRange.Text = "Dates:"
            pPanel.Enabled = True
            pAll.Visible = True
            pOp.Visible = True
            pFrom.Visible = True
            pNot.Visible = True
            pShortcut.Visible = True
            lp_ShowSecondDate(pOp, pAnd, pTo)
        End If
    End Sub

    Private Sub lp_ShowSecondDate(ByVal pOp As ComboBox, ByVal pAnd As Label, ByVal pTo As Control)
        pAnd.Visible = (pOp.SelectedIndex <= 0)
        pTo.Visible = (pOp.SelectedIndex <= 0)
    End Sub

    ''' <summary>Shows a look-up with its caption and fills its list from its SQL.</summary>
    Private Sub lp_LayoutFilter(ByVal pGroup As GroupBox, ByVal pAll As CheckBox, ByVal pCombo As UltraCombo, _
            ByVal pbVisible As Boolean, ByVal psCaption As String, ByVal psComboField As String, ByVal psSQL As String)
        pGroup.Visible = pbVisible
        psCaption = psCaption & ""
        pAll.Text = psCaption
        pGroup.Text = If(psCaption.StartsWith("All ", StringComparison.OrdinalIgnoreCase), psCaption.Substring(4), psCaption)
        fb_Setting = True
        Try
            pCombo.Value = Nothing
            pCombo.DataSource = Nothing
            If Not pbVisible OrElse Trim(psSQL & "") = "" Then Exit Sub
            Dim ldt As DataTable = gf_GetDataTable(psSQL, cnGlobal)
            pCombo.DataSource = ldt
            pCombo.ValueMember = psComboField
            ' A computed list shows its text (the first column) for the codes it filters on.
            If bCustomValues AndAlso ldt.Columns.Count > 0 Then
                pCombo.DisplayMember = ldt.Columns(0).ColumnName
            Else
                pCombo.DisplayMember = psComboField
            End If
        Catch ex As Exception
            gp_ExceptionHandler(ex, True, True)
        Finally
            pAll.Checked = True
            fb_Setting = False
        End Try
    End Sub

    Private Shared Function ff_ReportTitle(ByVal psPath As String) As String
        Return IO.Path.GetFileNameWithoutExtension((psPath & "").Replace("\", "/"))
    End Function
#End Region

#Region "The user's choices"
    Private Sub cmbDateOp_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbDate1.SelectedIndexChanged, cmbDate2.SelectedIndexChanged
        If sender Is cmbDate1 Then lp_ShowSecondDate(cmbDate1, Label4, cmbDate1b) Else lp_ShowSecondDate(cmbDate2, Label5, cmbDate2b)
        If Not fb_Setting Then ff_RangeOf(sender).Checked = True
    End Sub

    ''' <summary>Changing a date picks the range; typing one ends a shortcut.</summary>
    Private Sub cmbDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbDate1a.ValueChanged, cmbDate1b.ValueChanged, cmbDate2a.ValueChanged, cmbDate2b.ValueChanged
        If fb_Setting Then Exit Sub
        ff_RangeOf(sender).Checked = True
        Dim lo_Shortcut As ComboBox = If(sender Is cmbDate1a OrElse sender Is cmbDate1b, cmbDateSC1, cmbDateSC2)
        fb_Setting = True
        lo_Shortcut.SelectedIndex = 0
        fb_Setting = False
    End Sub

    Private Sub cmbDateSC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbDateSC1.SelectedIndexChanged, cmbDateSC2.SelectedIndexChanged
        If fb_Setting Then Exit Sub
        Dim lo_Shortcut As ComboBox = CType(sender, ComboBox)
        If lo_Shortcut.SelectedIndex <= 0 Then Exit Sub
        If lo_Shortcut Is cmbDateSC1 Then
            lp_ApplyShortcut(lo_Shortcut.SelectedIndex, Opt1FromDate, cmbDate1, cmbDate1a, cmbDate1b)
        Else
            lp_ApplyShortcut(lo_Shortcut.SelectedIndex, Opt2FromDate, cmbDate2, cmbDate2a, cmbDate2b)
        End If
    End Sub

    Private Function ff_RangeOf(ByVal sender As Object) As RadioButton
        If sender Is cmbDate1 OrElse sender Is cmbDate1a OrElse sender Is cmbDate1b Then Return Opt1FromDate
        Return Opt2FromDate
    End Function

    ''' <summary>Sets a range from a shortcut (its index in fa_Shortcuts), counted from today.</summary>
    Private Sub lp_ApplyShortcut(ByVal piShortcut As Integer, ByVal pRange As RadioButton, ByVal pOp As ComboBox, _
            ByVal pFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, ByVal pTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)
        Dim ld_Today As Date = Today
        Dim ld_Week As Date = ld_Today.AddDays(-CInt(ld_Today.DayOfWeek))
        Dim ld_Month As New Date(ld_Today.Year, ld_Today.Month, 1)
        Dim ld_Quarter As New Date(ld_Today.Year, ((ld_Today.Month - 1) \ 3) * 3 + 1, 1)
        Dim ld_Year As New Date(ld_Today.Year, 1, 1)
        Dim ld_From, ld_To As Date
        Select Case fa_Shortcuts(piShortcut)
            Case "Today" : ld_From = ld_Today : ld_To = ld_Today
            Case "This Week" : ld_From = ld_Week : ld_To = ld_Week.AddDays(6)
            Case "This Month" : ld_From = ld_Month : ld_To = ld_Month.AddMonths(1).AddDays(-1)
            Case "This Quarter" : ld_From = ld_Quarter : ld_To = ld_Quarter.AddMonths(3).AddDays(-1)
            Case "This Year" : ld_From = ld_Year : ld_To = ld_Year.AddYears(1).AddDays(-1)
            Case "Last Week" : ld_From = ld_Week.AddDays(-7) : ld_To = ld_Week.AddDays(-1)
            Case "Last Month" : ld_From = ld_Month.AddMonths(-1) : ld_To = ld_Month.AddDays(-1)
            Case "Last Quarter" : ld_From = ld_Quarter.AddMonths(-3) : ld_To = ld_Quarter.AddDays(-1)
            Case "Last Year" : ld_From = ld_Year.AddYears(-1) : ld_To = ld_Year.AddDays(-1)
            Case "Month to Date" : ld_From = ld_Month : ld_To = ld_Today
            Case Else : ld_From = ld_Year : ld_To = ld_Today
        End Select
        fb_Setting = True
        pOp.SelectedIndex = 0
        pFrom.Value = ld_From
        pTo.Value = ld_To
        pRange.Checked = True
        fb_Setting = False
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAll1.CheckedChanged, chkAll2.CheckedChanged, chkAll3.CheckedChanged
        If fb_Setting OrElse Not CType(sender, CheckBox).Checked Then Exit Sub
        fb_Setting = True
        ff_ComboOf(sender).Value = Nothing
        fb_Setting = False
    End Sub

    ''' <summary>Picking a record of a look-up ends its "All".</summary>
    Private Sub cmbFilter_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFilter1.ValueChanged, cmbFilter2.ValueChanged, cmbFilter3.ValueChanged
        If fb_Setting Then Exit Sub
        Dim lo_All As CheckBox = If(sender Is cmbFilter1, chkAll1, If(sender Is cmbFilter2, chkAll2, chkAll3))
        fb_Setting = True
        lo_All.Checked = (CType(sender, UltraCombo).SelectedRow Is Nothing)
        fb_Setting = False
    End Sub

    Private Function ff_ComboOf(ByVal sender As Object) As UltraCombo
        If sender Is chkAll1 Then Return cmbFilter1
        If sender Is chkAll2 Then Return cmbFilter2
        Return cmbFilter3
    End Function

    ''' <summary>Registry section of a report's saved choices.</summary>
    Private Shared Function ff_ChoiceSection(ByVal psReport As String) As String
        Return "frmRptFilter\" & ff_ReportTitle(psReport)
    End Function

    ''' <summary>Keeps the dates and look-up values chosen for a report.</summary>
    Private Sub lp_SaveChoices(ByVal psReport As String)
        Try
            Dim ls_Section As String = ff_ChoiceSection(psReport)
            If ls_Section.EndsWith("\") Then Exit Sub
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", ls_Section, "Date1", ff_DateChoice(Opt1FromDate, cmbDate1, cmbDate1a, cmbDate1b, chkNOT1, cmbDateSC1))
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", ls_Section, "Date2", ff_DateChoice(Opt2FromDate, cmbDate2, cmbDate2a, cmbDate2b, chkNOT2, cmbDateSC2))
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", ls_Section, "Filter1", ff_FilterChoice(chkAll1, cmbFilter1))
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", ls_Section, "Filter2", ff_FilterChoice(chkAll2, cmbFilter2))
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", ls_Section, "Filter3", ff_FilterChoice(chkAll3, cmbFilter3))
        Catch ex As Exception
            gp_ExceptionHandler(ex, True, True)
        End Try
    End Sub

    ''' <summary>"range (0/1)|comparison|from|to|not (0/1)|shortcut", dates as yyyy-MM-dd.</summary>
    Private Shared Function ff_DateChoice(ByVal pRange As RadioButton, ByVal pOp As ComboBox, ByVal pFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, _
            ByVal pTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, ByVal pNot As CheckBox, ByVal pShortcut As ComboBox) As String
        Return If(pRange.Checked, "1", "0") & "|" & pOp.SelectedIndex & "|" & ff_IsoDate(pFrom.Value) & "|" & ff_IsoDate(pTo.Value) & "|" & _
            If(pNot.Checked, "1", "0") & "|" & pShortcut.SelectedIndex
    End Function

    Private Shared Function ff_FilterChoice(ByVal pAll As CheckBox, ByVal pCombo As UltraCombo) As String
        If pAll.Checked OrElse pCombo.SelectedRow Is Nothing Then Return ""
        Return pCombo.Value & ""
    End Function

    Private Shared Function ff_IsoDate(ByVal pValue As Object) As String
        If pValue Is Nothing OrElse Not IsDate(pValue) Then Return ""
        Return CDate(pValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Offers again the choices saved for a report (slot 1 keeps its as-of date).</summary>
    Private Sub lp_RestoreChoices(ByVal psReport As String)
        Dim ls_Section As String = ff_ChoiceSection(psReport)
        If ls_Section.EndsWith("\") Then Exit Sub
        If dateField1 <> "APASOF" Then
            lp_RestoreDate(GetRegistrySettings.gf_GetRegSetting("BQ2013", ls_Section, "Date1", ""), Opt1AllDate, Opt1FromDate, cmbDate1, cmbDate1a, cmbDate1b, chkNOT1, cmbDateSC1)
        End If
        lp_RestoreDate(GetRegistrySettings.gf_GetRegSetting("BQ2013", ls_Section, "Date2", ""), Opt2AllDate, Opt2FromDate, cmbDate2, cmbDate2a, cmbDate2b, chkNOT2, cmbDateSC2)
        lp_RestoreFilter(GetRegistrySettings.gf_GetRegSetting("BQ2013", ls_Section, "Filter1", ""), chkAll1, cmbFilter1)
        lp_RestoreFilter(GetRegistrySettings.gf_GetRegSetting("BQ2013", ls_Section, "Filter2", ""), chkAll2, cmbFilter2)
        lp_RestoreFilter(GetRegistrySettings.gf_GetRegSetting("BQ2013", ls_Section, "Filter3", ""), chkAll3, cmbFilter3)
    End Sub

    Private Sub lp_RestoreDate(ByVal psChoice As String, ByVal pAll As RadioButton, ByVal pRange As RadioButton, ByVal pOp As ComboBox, _
            ByVal pFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, ByVal pTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, _
            ByVal pNot As CheckBox, ByVal pShortcut As ComboBox)
        Dim la() As String = psChoice.Split("|"c)
        If la.Length < 6 Then Exit Sub
        fb_Setting = True
        Try
            Dim li_Op As Integer = CInt(Val(la(1)))
            If li_Op >= 0 AndAlso li_Op < pOp.Items.Count Then pOp.SelectedIndex = li_Op
            Dim ld As Date
            If Date.TryParseExact(la(2), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, ld) Then pFrom.Value = ld
            If Date.TryParseExact(la(3), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, ld) Then pTo.Value = ld
            pNot.Checked = (la(4) = "1")
            Dim li_Shortcut As Integer = CInt(Val(la(5)))
            pShortcut.SelectedIndex = If(li_Shortcut > 0 AndAlso li_Shortcut < pShortcut.Items.Count, li_Shortcut, 0)
            If la(0) = "1" Then pRange.Checked = True Else pAll.Checked = True
        Finally
            fb_Setting = False
        End Try
        ' A shortcut counts from today, so it is worked out again.
        If pShortcut.SelectedIndex > 0 Then lp_ApplyShortcut(pShortcut.SelectedIndex, pRange, pOp, pFrom, pTo)
    End Sub

    Private Sub lp_RestoreFilter(ByVal psValue As String, ByVal pAll As CheckBox, ByVal pCombo As UltraCombo)
        If psValue = "" OrElse pCombo.DataSource Is Nothing Then Exit Sub
        fb_Setting = True
        Try
            pCombo.Value = psValue
            If pCombo.SelectedRow Is Nothing Then pCombo.Value = Nothing
            pAll.Checked = (pCombo.SelectedRow Is Nothing)
        Finally
            fb_Setting = False
        End Try
    End Sub

    Private Sub frmRptFilter_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If fs_ShownReport <> "" Then lp_SaveChoices(fs_ShownReport)
    End Sub
#End Region

#Region "Preview and Print"
    Private Sub cmdPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPreview.Click
        lp_RunReport("PV")
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrint.Click
        lp_RunReport("PR")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>Hands the report, its selection and its parameters to the report engine (a letter template to Word).</summary>
    Private Sub lp_RunReport(ByVal psMode As String)
        If Trim(fs_ReportName) = "" Then Exit Sub
        If Not ff_CheckDates() Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        Try
            If fs_ReportName.EndsWith(".doc", StringComparison.OrdinalIgnoreCase) Then
                lp_CollectionLetters()
                Exit Sub
            End If
            Dim la_Names() As String = Nothing
            Dim la_Values() As String = Nothing
            Dim li_Count As Integer = 0
            If dateVisible1 AndAlso dateField1 = "APASOF" Then
                la_Names = New String() {"AsOfDate"}
                la_Values = New String() {ff_DateLiteral(cmbDate1a.Value)}
                li_Count = 1
            End If
            gp_PrintReport(psMode, fs_ReportName, ff_SelectionFormula(), li_Count, la_Names, la_Values, "", True, "", False, Nothing, False, False, "", Nothing, "")
        Catch ex As Exception
            gp_ExceptionHandler(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>A range must have its dates, the first not after the second.</summary>
    Private Function ff_CheckDates() As Boolean
        For Each la As Object() In New Object()() { _
                New Object() {dateVisible1 AndAlso dateField1 <> "APASOF", Opt1FromDate, cmbDate1, cmbDate1a, cmbDate1b}, _
                New Object() {dateVisible2, Opt2FromDate, cmbDate2, cmbDate2a, cmbDate2b}}
            If Not CBool(la(0)) OrElse Not CType(la(1), RadioButton).Checked Then Continue For
            Dim lo_From As Object = CType(la(3), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).Value
            Dim lo_To As Object = CType(la(4), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).Value
            Dim lb_Between As Boolean = (CType(la(2), ComboBox).SelectedIndex <= 0)
            If lo_From Is Nothing OrElse (lb_Between AndAlso lo_To Is Nothing) Then
                MessageBox.Show("Please enter the dates of the range.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            If lb_Between AndAlso CDate(lo_From) > CDate(lo_To) Then
                MessageBox.Show("The first date of the range is after the second.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The report's record selection formula from the choices: each date range, each look-up
    ''' value picked, and each option pair with one side ticked, joined with AND; "" selects all.
    ''' </summary>
    Friend Function ff_SelectionFormula() As String
        Dim lo_Parts As New List(Of String)
        If dateVisible1 AndAlso dateField1 <> "APASOF" Then lo_Parts.Add(ff_DateFormula(dateField1, Opt1FromDate, cmbDate1, cmbDate1a, cmbDate1b, chkNOT1))
        If dateVisible2 Then lo_Parts.Add(ff_DateFormula(dateField2, Opt2FromDate, cmbDate2, cmbDate2a, cmbDate2b, chkNOT2))
        If filterVisible1 Then lo_Parts.Add(ff_FilterFormula(filterField1, chkAll1, cmbFilter1))
        If filterVisible2 Then lo_Parts.Add(ff_FilterFormula(filterField2, chkAll2, cmbFilter2))
        If filterVisible3 Then lo_Parts.Add(ff_FilterFormula(filterField3, chkAll3, cmbFilter3))
        If blnClientsVisible Then lo_Parts.Add(ff_PairFormula("{Client.Status} = 'Active'", chkActiveClients, chkInactiveClients))
        If blnProjectsVisible Then lo_Parts.Add(ff_PairFormula("{Project.ProjectStatus} = 'Active'", chkActiveProjects, chkInactiveProjects))
        If blnBillableVisible Then lo_Parts.Add(ff_PairFormula(ff_FlagCondition("Billable", strBillable), chkBillable, chkNonBillable))
        If blnBilledVisible Then lo_Parts.Add(ff_PairFormula(ff_FlagCondition("Billed", strBilled), chkBilled, chkUnBilled))
        If blnApprovedVisible Then lo_Parts.Add(ff_PairFormula(ff_FlagCondition("Approved", strApproved), chkApproved, chkUnApproved))
        If blnOTVisible Then lo_Parts.Add(ff_PairFormula(ff_FlagCondition("OT", strOT), chkOT, chkNonOT))
        lo_Parts.RemoveAll(Function(s) s = "")
        If lo_Parts.Count = 1 Then Return lo_Parts(0)
        Return String.Join(" AND ", lo_Parts.ConvertAll(Function(s) "(" & s & ")").ToArray)
    End Function

    Private Shared Function ff_DateFormula(ByVal psField As String, ByVal pRange As RadioButton, ByVal pOp As ComboBox, _
            ByVal pFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, ByVal pTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor, ByVal pNot As CheckBox) As String
        If Trim(psField & "") = "" OrElse Not pRange.Checked OrElse pFrom.Value Is Nothing Then Return ""
        Dim ls_Field As String = "Date({" & psField & "})"
        Dim ls_From As String = ff_DateLiteral(pFrom.Value)
        Dim ls As String
        Select Case pOp.SelectedIndex
            Case 1 : ls = ls_Field & " = " & ls_From
            Case 2 : ls = ls_Field & " < " & ls_From
            Case 3 : ls = ls_Field & " <= " & ls_From
            Case 4 : ls = ls_Field & " > " & ls_From
            Case 5 : ls = ls_Field & " >= " & ls_From
            Case Else
                If pTo.Value Is Nothing Then Return ""
                ls = ls_Field & " in " & ls_From & " to " & ff_DateLiteral(pTo.Value)
        End Select
        If pNot.Checked Then ls = "Not (" & ls & ")"
        Return ls
    End Function

    Private Shared Function ff_DateLiteral(ByVal pValue As Object) As String
        Dim ld As Date = CDate(pValue)
        Return "Date(" & ld.Year & "," & ld.Month & "," & ld.Day & ")"
    End Function

    ''' <summary>
    ''' {Table.Column} = the value picked, written as its column's type asks. A look-up that lists a
    ''' label beside the raw value (in a column named like the field's column) gives the raw value.
    ''' </summary>
    Private Shared Function ff_FilterFormula(ByVal psField As String, ByVal pAll As CheckBox, ByVal pCombo As UltraCombo) As String
        If Trim(psField & "") = "" OrElse pAll.Checked OrElse pCombo.SelectedRow Is Nothing Then Return ""
        Dim lo_Value As Object = pCombo.Value
        Dim ls_Column As String = Mid(psField, InStrRev(psField, ".") + 1)
        If pCombo.SelectedRow.Cells.Exists(ls_Column) Then lo_Value = pCombo.SelectedRow.Cells(ls_Column).Value
        If lo_Value Is Nothing OrElse IsDBNull(lo_Value) Then Return "IsNull({" & psField & "})"
        Dim ls_Value As String
        Select Case Type.GetTypeCode(lo_Value.GetType)
            Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                ls_Value = Convert.ToString(lo_Value, Globalization.CultureInfo.InvariantCulture)
            Case TypeCode.Boolean
                ls_Value = If(CBool(lo_Value), "True", "False")
            Case TypeCode.DateTime
                ls_Value = ff_DateLiteral(lo_Value)
            Case Else
                ls_Value = "'" & Replace(lo_Value.ToString, "'", "''") & "'"
        End Select
        Return "{" & psField & "} = " & ls_Value
    End Function

    ''' <summary>One side of a pair ticked keeps the records that meet (or do not meet) the condition.</summary>
    Private Shared Function ff_PairFormula(ByVal psCondition As String, ByVal pYes As CheckBox, ByVal pNo As CheckBox) As String
        If psCondition = "" OrElse pYes.Checked = pNo.Checked Then Return ""
        Return If(pYes.Checked, psCondition, "Not (" & psCondition & ")")
    End Function

    ''' <summary>
    ''' The condition of an option on the table its code names: TE TimeEntry, EL ExpenseLog, TX
    ''' TimeExpense, EX Expense, ACT Activity. Billed means an invoice holds the entry, approved is
    ''' ApprovalStatus 2. With no code the table of the report's first date is taken.
    ''' </summary>
    Private Function ff_FlagCondition(ByVal psOption As String, ByVal psCode As String) As String
        Dim ls_Code As String = UCase(Trim(psCode & ""))
        If ls_Code = "" Then
            Select Case UCase(Split(dateField1 & ".", ".")(0))
                Case "TIMEENTRY" : ls_Code = "TE"
                Case "EXPENSELOG" : ls_Code = "EL"
                Case "TIMEEXPENSE" : ls_Code = "TX"
            End Select
        End If
        Select Case psOption & "/" & ls_Code
            Case "Billable/TE" : Return "{TimeEntry.TEBill} = True"
            Case "Billable/EL" : Return "{ExpenseLog.ELBillable} = True"
            Case "Billable/TX" : Return "{TimeExpense.TEBill} = True"
            Case "Billable/EX" : Return "{Expense.ExpBillable} = True"
            Case "Billable/ACT" : Return "{Activity.ActivityBillable} = True"
            Case "Billed/TE" : Return "Not IsNull({TimeEntry.TransactionID})"
            Case "Billed/EL" : Return "Not IsNull({ExpenseLog.TransactionID})"
            Case "Billed/TX" : Return "Not IsNull({TimeExpense.TransactionID})"
            Case "Approved/TE" : Return "{TimeEntry.ApprovalStatus} = 2"
            Case "Approved/EL" : Return "{ExpenseLog.ApprovalStatus} = 2"
            Case "Approved/TX" : Return "{TimeExpense.ApprovalStatus} = 2"
            Case "OT/TE" : Return "{TimeEntry.TEOverTime} = True"
            Case "OT/TX" : Return "{TimeExpense.TEOverTime} = True"
        End Select
        Return ""
    End Function
#End Region

#Region "Collection letters"
    ''' <summary>
    ''' The "First Notice" letters: one Word document from the template for each invoice still owed
    ''' (of the client picked, or of all) whose invoice date is at least the chosen number of days past.
    ''' </summary>
    Private Sub lp_CollectionLetters()
        Dim li_Days As Integer = CInt(Val(cmbAgingDays.Value & ""))
        Dim ls_Where As String = "InvoiceDate <= ?"
        Dim la_Args As New List(Of Object) From {Today.AddDays(-li_Days)}
        If filterVisible1 AndAlso Not chkAll1.Checked AndAlso cmbFilter1.SelectedRow IsNot Nothing Then
            ls_Where &= " AND ClientID = ?"
            la_Args.Add(cmbFilter1.Value)
        End If
        gp_cnGlobal(True)
        Dim ldt As DataTable = BQTimeEntry.TEData.Invoices(cnGlobal, ls_Where, la_Args.ToArray)
        For Each ls_Col As String In New String() {"ClientCompany", "ClientFName", "ClientLName"}
            ldt.Columns.Add(ls_Col, GetType(String))
        Next
        For Each lo_Row As DataRow In ldt.Select()
            If CDec(lo_Row("Balance")) <= 0D Then
                lo_Row.Delete()
                Continue For
            End If
            Dim lo_Client As DataTable = BQTimeEntry.TEData.Table(cnGlobal, "SELECT ClientCompany, ClientFName, ClientLName FROM Client WHERE ClientID = ?", lo_Row("ClientID") & "")
            If lo_Client.Rows.Count = 0 Then lo_Row.Delete() : Continue For
            For Each ls_Col As String In New String() {"ClientCompany", "ClientFName", "ClientLName"}
                lo_Row(ls_Col) = lo_Client.Rows(0)(ls_Col) & ""
            Next
        Next
        ldt.AcceptChanges()
        ldt.DefaultView.Sort = "ClientID, InvoiceDate"
        If ldt.Rows.Count = 0 Then
            MessageBox.Show("There are no invoices " & If(li_Days > 0, li_Days & " or more days old ", "") & "to send a notice for.", _
                My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim lo_Word As Object = CreateObject("Word.Application")
        For Each lo_View As DataRowView In ldt.DefaultView
            Dim lo_Doc As Object = lo_Word.Documents.Add(fs_ReportName)
            lo_Doc.Content.InsertAfter(ff_LetterText(lo_View.Row))
        Next
        lo_Word.Visible = True
    End Sub

    Private Shared Function ff_LetterText(ByVal pRow As DataRow) As String
        Dim lo As New System.Text.StringBuilder
        For Each ls As String In New String() {gs_CoName, gs_CoAddress, gs_CoAddress2, Trim(gs_CoCity & " " & gs_CoState & " " & gs_CoZip), gs_CoPhone}
            If Trim(ls & "") <> "" Then lo.AppendLine(Trim(ls))
        Next
        lo.AppendLine()
        lo.AppendLine(Format(Today, "D"))
        lo.AppendLine()
        Dim ls_Name As String = Trim(pRow("ClientFName") & " " & pRow("ClientLName"))
        If Trim(pRow("ClientCompany") & "") <> "" Then lo.AppendLine(Trim(pRow("ClientCompany") & ""))
        If ls_Name <> "" Then lo.AppendLine(ls_Name)
        lo.AppendLine()
        lo.AppendLine("FIRST NOTICE")
        lo.AppendLine()
        Dim ld_Invoice As Date = CDate(pRow("InvoiceDate"))
        lo.AppendLine("Our records show that invoice " & pRow("TransactionInvNum") & " of " & Format(ld_Invoice, "d") & " for " & _
            Format(Val(pRow("TransactionInvBillAmt") & ""), "c") & ", now " & DateDiff(DateInterval.Day, ld_Invoice, Today) & _
            " days old, is still open: " & Format(CDec(pRow("Balance")), "c") & " is owed. If you have already sent your payment, please disregard this notice; " & _
            "otherwise please send the amount due at your earliest convenience.")
        lo.AppendLine()
        lo.AppendLine("Sincerely,")
        lo.AppendLine(gs_CoName)
        Return lo.ToString
    End Function
#End Region

End Class
