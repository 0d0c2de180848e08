' A LEDES export wizard window that reads one company database through a single OleDb connection,
' opened on Load and closed when the form closes. The caller must set gs_ConnectString, gs_DBDir
' and ExportTo before StartWizard, because Load reads them while ShowDialog is running. Pages
' change only through the toolbar. A forward move first checks the current page, then skips any
' mapping or summary page whose option is unchecked. The mapping pages, the project summary page
' and the company page keep their settings in BQSTABLE as named rows of tab-separated lines.
' Finish checks the three required pages again, calls ff_Export and remembers the file in the
' registry.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl

''' <summary>
''' The LEDES export wizard: what the main window sets and calls, the page navigation on the
''' toolbar, and the handlers of the pages (browse, invoice list, activity and expense code
''' mappings, per-project summary settings).
''' </summary>
Partial Public Class frmBilllQuickInvoicesToLedesExportMainWiz

    ''' <summary>The layout of the export file.</summary>
    Public Enum ExportFormat
        ''' <summary>
        ''' OriginalFormat goes with the rd19998B button and a .txt file, and XMLFormat with rd2kXML
        ''' and a .xml file; fp_Finish and ff_FileForFormat choose between them by the buttons.
        ''' </summary>
        OriginalFormat
        XMLFormat
    End Enum

    ' Set by the main window before StartWizard: the company database the wizard reads.
    Public gs_ConnectString As String = ""
    ''' <summary>
    ''' Shown in txtBQDatabase; ff_DefaultExportFile takes the folder of this value only when it
    ''' names an existing file.
    ''' </summary>
    Public gs_DBDir As String = ""
    Public gs_DataProvider As String = "JET"

    ''' <summary>The layout the Finish page starts with (LEDES 1998B or LEDES 2000 XML).</summary>
    Public Property ExportTo As ExportFormat = ExportFormat.OriginalFormat

    Private ms_AppName As String = ""
    Private ms_RegKey As String = ""
    Private ms_HelpFile As String = ""
    ''' <summary>
    ''' The label's text as set before Load changes it, so the current file path can be appended to
    ''' it each time without piling up.
    ''' </summary>
    Private ms_FilePathText As String = ""
    ''' <summary>
    ''' Opened on Load and closed on FormClosed; every query and write goes through ff_Command on
    ''' this connection.
    ''' </summary>
    Private mcn As OleDbConnection
    ''' <summary>
    ''' True only while the code itself changes the selected tab; SelectedTabChanging cancels every
    ''' other change.
    ''' </summary>
    Private mb_Navigating As Boolean

    ' Settings kept in the company database (BQSTABLE): one row per client and code kind, one per project.
    Private Const SET_COMPANY As String = "LEDES_COMPANY"
    ''' <summary>
    ''' Each prefix is joined with a client ID (or, for SET_PRJSUM, a project ID): "LEDES_ACTMAP_"
    ''' with client "C01" gives the row name "LEDES_ACTMAP_C01".
    ''' </summary>
    Private Const SET_ACTMAP As String = "LEDES_ACTMAP_"
    Private Const SET_EXPMAP As String = "LEDES_EXPMAP_"
    Private Const SET_PRJSUM As String = "LEDES_PRJSUM_"

    ''' <summary>
    ''' Shows the wizard as a dialog. psAppName and psRegistryKey name where the last export file is
    ''' remembered (under the current user); psHelpFile is the help file kHelp opens.
    ''' </summary>
    Public Sub StartWizard(ByVal psAppName As String, ByVal psRegistryKey As String, ByVal psHelpFile As String)
        ms_AppName = psAppName
        ms_RegKey = psRegistryKey
        ms_HelpFile = psHelpFile
        ' ShowDialog blocks until the wizard closes, and Load runs inside it, so the public fields
        ' must already be set.
        Me.ShowDialog()
    End Sub

#Region "Opening and closing"
    Private Sub frmBilllQuickInvoicesToLedesExportMainWiz_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            mcn = New OleDbConnection(gs_ConnectString)
            mcn.Open()
        Catch ex As Exception
            ' Close is queued with BeginInvoke rather than called here, so it runs after Load has
            ' returned.
            MsgBox("The company database could not be opened." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Me.BeginInvoke(New MethodInvoker(AddressOf Close))
            Exit Sub
        End Try
        ' Captured before rd2kXML_CheckedChanged or fp_EnterPage append a path to the label.
        ms_FilePathText = lblBQExportDataFilePath.Text
        txtBQDatabase.Text = gs_DBDir
        ' Checking a button raises rd2kXML_CheckedChanged while the file box is still empty; the
        ' handler skips the file then, and the next line picks the extension from the button just
        ' set.
        If ExportTo = ExportFormat.XMLFormat Then rd2kXML.Checked = True Else rd19998B.Checked = True
        txtLedesExportDatafile.Text = ff_DefaultExportFile()
        ' The date range defaults from the first of the current month to today; on the 17th it
        ' covers the 1st through the 17th.
        ddtStartDate.Value = New Date(Today.Year, Today.Month, 1)
        ddtEndDate.Value = Today
        If cmbChronological.Text = "" Then cmbChronological.Value = "ASC"
        fp_LoadCompanyInfo()
        fp_SetSelectionMode()
        fp_EnableSummaryFields()
        lblDoneMessage.Visible = False
        ' The flag lets this selection pass SelectedTabChanging, which would otherwise cancel it.
        mb_Navigating = True
        tabBQTSWizard.SelectedTab = tabBQTSWizard.Tabs(0)
        mb_Navigating = False
        fp_SetButtons()
    End Sub

    Private Sub frmBilllQuickInvoicesToLedesExportMainWiz_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' mcn is assigned before Open is tried, so after a failed open it is set but not open.
        If mcn IsNot Nothing Then mcn.Close()
    End Sub

    ''' <summary>The file of the last export (remembered under the registry key), else one beside the company file.</summary>
    Private Function ff_DefaultExportFile() As String
        Dim ls_File As String = ""
        Try
            ' The key read is ms_RegKey followed by "LEDES", the same key fp_Finish writes after a
            ' successful export; any read error falls back to the default below.
            Using lk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ms_RegKey & "LEDES")
                If lk IsNot Nothing Then ls_File = CStr(lk.GetValue("ExportFile", ""))
            End Using
        Catch ex As Exception
            ls_File = ""
        End Try
        If ls_File = "" Then
            Dim ls_Dir As String = ""
            ' gs_DBDir is used as a file path here: its folder is taken only if the file exists,
            ' else My Documents is used.
            If gs_DBDir <> "" AndAlso File.Exists(gs_DBDir) Then ls_Dir = Path.GetDirectoryName(gs_DBDir)
            If ls_Dir = "" Then ls_Dir = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ls_File = Path.Combine(ls_Dir, "LEDES.txt")
        End If
        ' The remembered name is passed through ff_FileForFormat too, so its .txt or .xml
        ' extension follows the layout chosen on Load.
        Return ff_FileForFormat(ls_File)
    End Function

    ''' <summary>The file name with the extension of the chosen layout (.xml or .txt) when it has one of those.</summary>
    Private Function ff_FileForFormat(ByVal ps_File As String) As String
        ' With XML chosen, "C:\Out\ledes.TXT" becomes "C:\Out\ledes.xml"; "ledes.csv" and a name
        ' with no extension are returned unchanged.
        Dim ls_Ext As String = Path.GetExtension(ps_File).ToLower
        If ls_Ext <> ".txt" AndAlso ls_Ext <> ".xml" Then Return ps_File
        Return Path.ChangeExtension(ps_File, If(rd2kXML.Checked, ".xml", ".txt"))
    End Function

    ''' <summary>
    ''' Handles both layout buttons, keeping the file box and the Finish page label in step with the
    ''' chosen layout.
    ''' </summary>
    Private Sub rd2kXML_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rd2kXML.CheckedChanged, rd19998B.CheckedChanged
        If txtLedesExportDatafile.Text <> "" Then txtLedesExportDatafile.Text = ff_FileForFormat(txtLedesExportDatafile.Text)
        lblBQExportDataFilePath.Text = ms_FilePathText & vbCrLf & txtLedesExportDatafile.Text
    End Sub
#End Region

#Region "Pages and toolbar"
    Private Sub UT_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles UT.ToolClick
        Select Case e.Tool.Key
            Case "kNext"
                fp_GoToPage(1)
            Case "kPrevious"
                fp_GoToPage(-1)
            Case "kFinish"
                fp_Finish()
            Case "kCancel"
                Me.Close()
            Case "kHelp"
                ' Nothing happens when no help file was passed or it does not exist.
                If ms_HelpFile <> "" AndAlso File.Exists(ms_HelpFile) Then Help.ShowHelp(Me, ms_HelpFile)
        End Select
    End Sub

    ''' <summary>The mapping and summary pages are part of the wizard only when their option is checked.</summary>
    Private Function ff_PageInUse(ByVal pTab As UltraTab) As Boolean
        Select Case pTab.Key
            Case "kMapAC" : Return chkMapBQActCode.Checked
            Case "kMapExp" : Return chkMapBQExpCode.Checked
            Case "kCustomSettings" : Return chkMapCustomSettings.Checked
        End Select
        ' Every page other than the three optional ones is always part of the wizard.
        Return True
    End Function

    ''' <summary>Moves one page on (after checking the page) or back, passing over pages not in use.</summary>
    Private Sub fp_GoToPage(ByVal piStep As Integer)
        Dim li As Integer = tabBQTSWizard.SelectedTab.Index
        ' Only forward moves check the page; Previous never blocks.
        If piStep > 0 AndAlso Not ff_PageIsValid(tabBQTSWizard.SelectedTab.Key) Then Exit Sub
        ' The loop steps at least once and passes over pages not in use, but it stops at the first
        ' and last tab whatever their state. With tabs 0 to 5, going Next from 1 while tab 2 is
        ' unused lands on 3.
        Do
            li += piStep
        Loop While li > 0 AndAlso li < tabBQTSWizard.Tabs.Count - 1 AndAlso Not ff_PageInUse(tabBQTSWizard.Tabs(li))
        ' Stepping back from the first page or on from the last ends outside the tabs and changes
        ' nothing.
        If li < 0 OrElse li >= tabBQTSWizard.Tabs.Count Then Exit Sub
        mb_Navigating = True
        tabBQTSWizard.SelectedTab = tabBQTSWizard.Tabs(li)
        mb_Navigating = False
        ' The page is prepared after the selection, then the toolbar follows the new index.
        fp_EnterPage(tabBQTSWizard.SelectedTab.Key)
        fp_SetButtons()
    End Sub

    ''' <summary>Pages are changed with Previous and Next only, so that each page is checked on the way.</summary>
    Private Sub tabBQTSWizard_SelectedTabChanging(ByVal sender As Object, ByVal e As SelectedTabChangingEventArgs) Handles tabBQTSWizard.SelectedTabChanging
        ' Clicking a tab header is refused, so no page can be reached without the forward checks.
        If Not mb_Navigating Then e.Cancel = True
    End Sub

    Private Sub fp_SetButtons()
        Dim li As Integer = tabBQTSWizard.SelectedTab.Index
        ' Next is turned off and Finish on only on the last tab; Previous is off only on the
        ' first.
        Dim lb_Last As Boolean = li = tabBQTSWizard.Tabs.Count - 1
        UT.Tools("kPrevious").SharedProps.Enabled = li > 0
        UT.Tools("kNext").SharedProps.Enabled = Not lb_Last
        UT.Tools("kFinish").SharedProps.Enabled = lb_Last
    End Sub

    Private Sub fp_EnterPage(ByVal ps_Key As String)
        Select Case ps_Key
            Case "kMapAC"
                ' Each list is filled once, on the first visit; later visits keep the loaded list
                ' and its selection. Only chkFixedProjects refills the project list.
                If cmbClientID.DataSource Is Nothing Then fp_FillClients(cmbClientID)
            Case "kMapExp"
                If cmbExpClientID.DataSource Is Nothing Then fp_FillClients(cmbExpClientID)
            Case "kCustomSettings"
                If cmbProjectID.DataSource Is Nothing Then fp_FillProjects()
            Case "kFinish"
                ' Each entry to the Finish page resets it to the instructions and hides the result
                ' of an earlier export.
                lblBQExportDataFilePath.Text = ms_FilePathText & vbCrLf & txtLedesExportDatafile.Text
                lblDoneMessage.Visible = False
                lblFinishMessageBody.Visible = True
        End Select
    End Sub

    ''' <summary>Checks what a page needs before the wizard leaves it for the next one.</summary>
    Private Function ff_PageIsValid(ByVal ps_Key As String) As Boolean
        Select Case ps_Key
            Case "kSelectDB"
                Dim ls_File As String = txtLedesExportDatafile.Text.Trim
                ' GetFullPath resolves a relative name against the current directory before the
                ' folder's existence is checked. The file itself need not exist.
                If ls_File = "" OrElse Not Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(ls_File))) Then
                    MsgBox("Please choose the name and folder of the export file.", MsgBoxStyle.Exclamation, Me.Text)
                    Return False
                End If
            Case "kCoName1"
                If txtCoName.Text.Trim = "" OrElse txtEmployerID.Text.Trim = "" Then
                    MsgBox("The company name and the company ID are required for LEDES.", MsgBoxStyle.Exclamation, Me.Text)
                    Return False
                End If
                ' Leaving the company page forward saves the name and ID, so fp_LoadCompanyInfo
                ' offers them on the next run.
                fp_WriteSetting(SET_COMPANY, New Dictionary(Of String, String) From {{"Name", txtCoName.Text.Trim}, {"ID", txtEmployerID.Text.Trim}})
            Case "kInvoice"
                If chkInvNo.Checked Then
                    ' If the invoice list is open, clicking its button first moves the ticked
                    ' numbers into txtInv, so they are counted here.
                    If gridInvoices.Visible Then cmdInvShow.PerformClick()
                    If ff_InvoiceNumbers().Count = 0 Then
                        MsgBox("Please enter the invoice numbers to export.", MsgBoxStyle.Exclamation, Me.Text)
                        Return False
                    End If
                ElseIf chkInvDate.Checked Then
                    ' A start equal to the end passes; only a start after the end, or a missing
                    ' date, is refused.
                    If ddtStartDate.Value Is Nothing OrElse ddtEndDate.Value Is Nothing OrElse ddtStartDate.DateTime > ddtEndDate.DateTime Then
                        MsgBox("Please enter a date range whose start is not after its end.", MsgBoxStyle.Exclamation, Me.Text)
                        Return False
                    End If
                Else
                    MsgBox("Please select the invoices by invoice date or by invoice numbers.", MsgBoxStyle.Exclamation, Me.Text)
                    Return False
                End If
        End Select
        Return True
    End Function

    ''' <summary>Writes the export file and reports on the Finish page how many invoices went into it.</summary>
    Private Sub fp_Finish()
        ' OrElse stops at the first failing page, so only that page's message is shown.
        If Not ff_PageIsValid("kSelectDB") OrElse Not ff_PageIsValid("kCoName1") OrElse Not ff_PageIsValid("kInvoice") Then Exit Sub
        Dim ls_File As String = Path.GetFullPath(txtLedesExportDatafile.Text.Trim)
        Dim li_Invoices, li_Lines As Integer
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The layout comes from the buttons at this moment, not from ExportTo. li_Lines is
            ' passed along and reported as the line count; the return value is the invoice count.
            li_Invoices = ff_Export(ls_File, If(rd2kXML.Checked, ExportFormat.XMLFormat, ExportFormat.OriginalFormat), li_Lines)
        Catch ex As Exception
            MsgBox("The invoices could not be exported." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        Finally
            Cursor.Current = Cursors.Default
        End Try
        ' When nothing is exported, the registry is not updated and Finish stays enabled for
        ' another try.
        If li_Invoices = 0 Then
            lblDoneMessage.Text = "No invoice matches the selection; nothing was exported."
        Else
            lblDoneMessage.Text = li_Invoices & " invoice(s) with " & li_Lines & " line item(s) have been exported to " & ls_File & "."
            Try
                ' CreateSubKey opens the key or creates it, under the same name
                ' ff_DefaultExportFile reads.
                Using lk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ms_RegKey & "LEDES")
                    lk.SetValue("ExportFile", ls_File)
                End Using
            Catch ex As Exception
                ' The file name is only remembered for the next export.
            End Try
            ' After a successful export only closing is left; the Cancel tool keeps its action and
            ' just shows "Close".
            UT.Tools("kFinish").SharedProps.Enabled = False
            UT.Tools("kCancel").SharedProps.Caption = "&Close"
        End If
        lblFinishMessageBody.Visible = False
        lblDoneMessage.Visible = True
    End Sub
#End Region

#Region "Select file, company and invoices"
    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click, btnVelroVio.Click
        ' Lets the user type the name of a file that does not exist yet.
        dlgOpen.CheckFileExists = False
        dlgOpen.Title = "LEDES export file"
        dlgOpen.Filter = "LEDES 1998B files (*.txt)|*.txt|LEDES 2000 XML files (*.xml)|*.xml|All files (*.*)|*.*"
        ' FilterIndex is 1-based, so 2 selects the XML entry of the filter above.
        dlgOpen.FilterIndex = If(rd2kXML.Checked, 2, 1)
        dlgOpen.FileName = txtLedesExportDatafile.Text
        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then txtLedesExportDatafile.Text = dlgOpen.FileName
    End Sub

    ''' <summary>Company name and ID: as last confirmed in this wizard, else from the Company table.</summary>
    Private Sub fp_LoadCompanyInfo()
        ' The values saved by this wizard win; the Company table only fills a field that is still
        ' empty.
        Dim lo_Saved As Dictionary(Of String, String) = ff_ReadSetting(SET_COMPANY)
        If lo_Saved.ContainsKey("Name") Then txtCoName.Text = lo_Saved("Name")
        If lo_Saved.ContainsKey("ID") Then txtEmployerID.Text = lo_Saved("ID")
        If txtCoName.Text <> "" AndAlso txtEmployerID.Text <> "" Then Exit Sub
        Try
            Dim ldt As DataTable = ff_Table("SELECT * FROM Company")
            If ldt.Rows.Count = 0 Then Exit Sub
            If txtCoName.Text = "" Then txtCoName.Text = ff_Field(ldt.Rows(0), "CompanyName")
            If txtEmployerID.Text = "" Then
                ' The first of these columns with a value gives the ID; ff_Field returns "" for a
                ' column the table lacks, so absent columns are passed over.
                For Each ls_Col As String In New String() {"EmployerID", "CompanyID", "FederalID", "TaxID"}
                    If ff_Field(ldt.Rows(0), ls_Col) <> "" Then txtEmployerID.Text = ff_Field(ldt.Rows(0), ls_Col) : Exit For
                Next
            End If
        Catch ex As Exception
            ' A company file without its Company record leaves the fields to be typed in.
        End Try
    End Sub

    Private Sub chkInvNo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkInvNo.CheckedChanged, chkInvDate.CheckedChanged
        ' One way of choosing at a time.
        If sender Is chkInvNo AndAlso chkInvNo.Checked Then chkInvDate.Checked = False
        If sender Is chkInvDate AndAlso chkInvDate.Checked Then chkInvNo.Checked = False
        fp_SetSelectionMode()
    End Sub

    Private Sub fp_SetSelectionMode()
        txtInv.Enabled = chkInvNo.Checked
        cmdInvShow.Enabled = chkInvNo.Checked
        ddtStartDate.Enabled = chkInvDate.Checked
        ddtEndDate.Enabled = chkInvDate.Checked
        ' Leaving number mode closes an open invoice list, and the Tag is set back to "<" as when
        ' cmdInvShow closes it.
        If Not chkInvNo.Checked AndAlso gridInvoices.Visible Then gridInvoices.Visible = False : cmdInvShow.Tag = "<"
    End Sub

    ''' <summary>The invoice numbers typed in, separated by commas, semicolons or spaces.</summary>
    Private Function ff_InvoiceNumbers() As List(Of String)
        Dim lo As New List(Of String)
        ' "1001, 1002;1001" gives 1001 and 1002. Duplicates are dropped case-sensitively, and the
        ' order of first appearance is kept.
        For Each ls As String In txtInv.Text.Split(New Char() {","c, ";"c, " "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If Not lo.Contains(ls.Trim) Then lo.Add(ls.Trim)
        Next
        Return lo
    End Function

    ''' <summary>
    ''' Shows the company's invoices (joint ones only when asked) to tick the ones to export; a second
    ''' click puts the ticked numbers into the invoice number box and hides the list.
    ''' </summary>
    Private Sub cmdInvShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdInvShow.Click
        If gridInvoices.Visible Then
            ' UpdateData commits a cell still being edited, so its last tick is seen in the
            ' DataTable.
            gridInvoices.UpdateData()
            Dim lo As New List(Of String)
            For Each lRow As DataRow In CType(gridInvoices.DataSource, DataTable).Rows
                If CBool(lRow("Export")) Then lo.Add(CStr(lRow("InvoiceNumber")))
            Next
            ' The box is replaced by the ticked numbers only, in list order.
            txtInv.Text = String.Join(",", lo.ToArray)
            gridInvoices.Visible = False
            cmdInvShow.Tag = "<"
            Exit Sub
        End If
        ' One row per invoice number: MAX gives its date and client, and SUM adds up the billed
        ' amounts of its transactions. The rest of the WHERE clause comes from
        ' ff_InvoiceCondition.
        Dim ls_SQL As String = "SELECT TransactionInvNum AS InvoiceNumber, MAX(InvoiceDate) AS InvDate, MAX(ClientID) AS Client, " &
            "SUM(TransactionInvBillAmt) AS Amount FROM TransactionTable WHERE " & ff_InvoiceCondition()
        If chkJtInvOnly.Checked Then ls_SQL &= " AND TransactionJointInv <> 0"
        Dim ldt As DataTable = ff_Table(ls_SQL & " GROUP BY TransactionInvNum ORDER BY MAX(InvoiceDate), TransactionInvNum")
        Dim lo_Chosen As List(Of String) = ff_InvoiceNumbers()
        ' The tick column is added after the fill, and invoices already typed into the box start
        ' ticked.
        ldt.Columns.Add("Export", GetType(Boolean))
        For Each lRow As DataRow In ldt.Rows
            lRow("Export") = lo_Chosen.Contains(CStr(lRow("InvoiceNumber")))
        Next
        For Each lCol As DataColumn In ldt.Columns
            ' Only the tick column can be edited in the grid.
            lCol.ReadOnly = lCol.ColumnName <> "Export"
        Next
        gridInvoices.DataSource = ldt
        gridInvoices.Visible = True
        gridInvoices.BringToFront()
        cmdInvShow.Tag = ">"
    End Sub
#End Region

#Region "Activity and expense code mappings"
    Private Sub fp_FillClients(ByVal pCombo As Infragistics.Win.UltraWinGrid.UltraCombo)
        pCombo.DataSource = ff_Table("SELECT ClientID, ClientCompany FROM Client ORDER BY ClientID")
        pCombo.ValueMember = "ClientID"
        pCombo.DisplayMember = "ClientID"
    End Sub

    Private Sub cmbClientID_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbClientID.ValueChanged
        ' Appending "" turns a missing client value into "". The grid is rebuilt on each client
        ' change, so edits not saved with cmdSave are dropped.
        gridMapping.DataSource = ff_MappingTable("SELECT ActivityID AS Code, ActivityDescription AS Description FROM Activity ORDER BY ActivityID", SET_ACTMAP, cmbClientID.Value & "")
    End Sub

    Private Sub cmbExpClientID_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbExpClientID.ValueChanged
        gridExpenseMapping.DataSource = ff_MappingTable("SELECT ExpID AS Code, ExpDescription AS Description FROM Expense ORDER BY ExpID", SET_EXPMAP, cmbExpClientID.Value & "")
    End Sub

    ''' <summary>Every code with its description and the custom code saved for the client.</summary>
    Private Function ff_MappingTable(ByVal ps_SQL As String, ByVal ps_Kind As String, ByVal ps_ClientID As String) As DataTable
        ' Returning Nothing for no client clears the grid.
        If ps_ClientID = "" Then Return Nothing
        Dim ldt As DataTable = ff_Table(ps_SQL)
        Dim lo_Map As Dictionary(Of String, String) = ff_ReadSetting(ps_Kind & ps_ClientID)
        ldt.Columns.Add("CustomCode", GetType(String))
        For Each lRow As DataRow In ldt.Rows
            ' A saved code absent from the table is ignored. Codes are matched without regard to
            ' case, because ff_ReadSetting builds the map that way.
            If lo_Map.ContainsKey(CStr(lRow("Code"))) Then lRow("CustomCode") = lo_Map(CStr(lRow("Code")))
        Next
        ldt.Columns("Code").ReadOnly = True
        ldt.Columns("Description").ReadOnly = True
        ' AcceptChanges marks the filled rows as unchanged, so only user edits count as changes.
        ldt.AcceptChanges()
        Return ldt
    End Function

    ''' <summary>The codes mapped in the grid (blank ones left out).</summary>
    Private Function ff_GridMapping(ByVal pGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As Dictionary(Of String, String)
        ' Keys ignore case, like those ff_ReadSetting returns.
        Dim lo As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If pGrid.DataSource Is Nothing Then Return lo
        pGrid.UpdateData()
        For Each lRow As DataRow In CType(pGrid.DataSource, DataTable).Rows
            ' A blank custom code is left out, so saving removes that code from the client's
            ' mapping; kept values are trimmed.
            If (lRow("CustomCode") & "").Trim <> "" Then lo(CStr(lRow("Code"))) = CStr(lRow("CustomCode")).Trim
        Next
        Return lo
    End Function

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click, cmdSaveExp.Click
        ' One handler serves the activity and the expense pages; the sender picks the client box,
        ' grid and setting prefix.
        Dim lb_Act As Boolean = sender Is cmdSave
        Dim ls_Client As String = If(lb_Act, cmbClientID.Value, cmbExpClientID.Value) & ""
        If ls_Client = "" Then
            MsgBox("Please choose a client first.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' The client's whole setting row is replaced by the grid's current mapping.
        fp_WriteSetting(If(lb_Act, SET_ACTMAP, SET_EXPMAP) & ls_Client, ff_GridMapping(If(lb_Act, gridMapping, gridExpenseMapping)))
        MsgBox("The mapping of " & ls_Client & " has been saved.", MsgBoxStyle.Information, Me.Text)
    End Sub

    Private Sub lnkCopyTo_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkCopyToActivity.LinkClicked, lnkCopyToExp.LinkClicked
        Dim lb_Act As Boolean = sender Is lnkCopyToActivity
        Dim ls_Client As String = If(lb_Act, cmbClientID.Value, cmbExpClientID.Value) & ""
        If ls_Client = "" Then
            MsgBox("Please choose the client whose mapping is to be copied.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Dim lo_Map As Dictionary(Of String, String) = ff_GridMapping(If(lb_Act, gridMapping, gridExpenseMapping))
        ' The ? parameter is bound to the source client, so it is left out of the choices.
        Dim lo_Targets As List(Of String) = ff_PickTargets("Copy the mapping of " & ls_Client & " to", "SELECT ClientID FROM Client WHERE ClientID <> ? ORDER BY ClientID", ls_Client)
        For Each ls As String In lo_Targets
            ' Each chosen client's mapping is overwritten with the grid's contents, including
            ' edits not yet saved for the source client.
            fp_WriteSetting(If(lb_Act, SET_ACTMAP, SET_EXPMAP) & ls, lo_Map)
        Next
        If lo_Targets.Count > 0 Then MsgBox("The mapping has been copied to " & lo_Targets.Count & " client(s).", MsgBoxStyle.Information, Me.Text)
    End Sub

    ''' <summary>A list of the IDs the SQL returns to tick; the ticked ones, or none when cancelled.</summary>
    Private Function ff_PickTargets(ByVal ps_Title As String, ByVal ps_SQL As String, ByVal ps_Except As String) As List(Of String)
        Dim lo As New List(Of String)
        ' A small dialog built in code; the Using block disposes the form and its controls after
        ' it closes.
        Using lfrm As New Form, llst As New CheckedListBox, lok As New Button, lcancel As New Button
            lfrm.Text = ps_Title
            lfrm.FormBorderStyle = FormBorderStyle.FixedDialog
            lfrm.StartPosition = FormStartPosition.CenterParent
            lfrm.MinimizeBox = False : lfrm.MaximizeBox = False
            lfrm.ClientSize = New Size(300, 320)
            llst.SetBounds(8, 8, 284, 270)
            llst.CheckOnClick = True
            ' The first column of each row becomes an item.
            For Each lRow As DataRow In ff_Table(ps_SQL, ps_Except).Rows
                llst.Items.Add(CStr(lRow(0)))
            Next
            lok.Text = "OK" : lok.DialogResult = DialogResult.OK : lok.SetBounds(136, 286, 75, 25)
            lcancel.Text = "Cancel" : lcancel.DialogResult = DialogResult.Cancel : lcancel.SetBounds(217, 286, 75, 25)
            lfrm.Controls.AddRange(New Control() {llst, lok, lcancel})
            lfrm.AcceptButton = lok : lfrm.CancelButton = lcancel
            If lfrm.ShowDialog(Me) = DialogResult.OK Then
                ' On Cancel the list stays empty, so callers write nothing and show no message.
                For Each ls As Object In llst.CheckedItems
                    lo.Add(CStr(ls))
                Next
            End If
        End Using
        Return lo
    End Function
#End Region

#Region "Summary settings per project"
    Private Sub fp_FillProjects()
        Dim ls_SQL As String = "SELECT ProjectID, ProjectName, ClientID FROM Project"
        ' With the box checked, only projects whose ProjectConType contains FIXED are listed.
        If chkFixedProjects.Checked Then ls_SQL &= " WHERE ProjectConType LIKE '%FIXED%'"
        cmbProjectID.DataSource = ff_Table(ls_SQL & " ORDER BY ProjectID")
        cmbProjectID.ValueMember = "ProjectID"
        cmbProjectID.DisplayMember = "ProjectID"
    End Sub

    Private Sub chkFixedProjects_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFixedProjects.CheckedChanged
        fp_FillProjects()
    End Sub

    ''' <summary>The settings of the summarized line: key, the check box that turns the value on, the value's control.</summary>
    Private Function ff_SummaryFields() As Object()()
        ' Reading and saving both walk this table, so every key saved is read back into the same
        ' controls. "Units", for example, is saved as "UnitsOn" = "1" or "0" for uchkUnits and
        ' "Units" = the text of txtUnits.
        Return New Object()() {
            New Object() {"Units", uchkUnits, txtUnits}, New Object() {"Amount", uchkAmount, txtAmount},
            New Object() {"Adjustment", uchkAdjustmentAmount, txtAdjustmentAmount}, New Object() {"Total", uchkTotalAmt, txtTotalAmount},
            New Object() {"TaskCode", uchkTaskCode, txtTaskCode}, New Object() {"Description", uchkDescription, txtDescription},
            New Object() {"TimekeeperID", uchkTimeKeeperID, txtTimeKeeperID}, New Object() {"TimekeeperName", UltraCheckEditor1, txtTKName},
            New Object() {"Date", uchkDate, cmbUseDate}, New Object() {"ProjectID", uchkProjectId, cmbCustomFields}}
    End Function

    Private Sub cmbProjectID_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbProjectID.ValueChanged
        Dim ls_Project As String = cmbProjectID.Value & ""
        btnClone.Visible = ls_Project <> ""
        If ls_Project = "" Then Exit Sub
        Dim lo_Set As Dictionary(Of String, String) = ff_ReadSetting(SET_PRJSUM & ls_Project)
        ' A project with no saved setting gets Suppress unchecked.
        chkSuppressTE.Checked = lo_Set.ContainsKey("Suppress") AndAlso lo_Set("Suppress") = "1"
        ' Without a saved "Type", the fee and expense buttons keep their current state.
        If lo_Set.ContainsKey("Type") Then optFee.Checked = lo_Set("Type") = "F" : optExpense.Checked = Not optFee.Checked
        For Each lo_Field As Object() In ff_SummaryFields()
            Dim ls_Key As String = CStr(lo_Field(0))
            ' A key not saved leaves its control as it was, showing the value of the project
            ' viewed before.
            If lo_Set.ContainsKey(ls_Key & "On") Then CType(lo_Field(1), Infragistics.Win.UltraWinEditors.UltraCheckEditor).Checked = lo_Set(ls_Key & "On") = "1"
            If lo_Set.ContainsKey(ls_Key) Then CType(lo_Field(2), Control).Text = lo_Set(ls_Key)
        Next
        fp_EnableSummaryFields()
    End Sub

    Private Function ff_ProjectSettingsFromPage() As Dictionary(Of String, String)
        Dim lo As New Dictionary(Of String, String)
        ' Every key is always written, so a saved project setting is complete.
        lo("Suppress") = If(chkSuppressTE.Checked, "1", "0")
        lo("Type") = If(optFee.Checked, "F", "E")
        For Each lo_Field As Object() In ff_SummaryFields()
            lo(CStr(lo_Field(0)) & "On") = If(CType(lo_Field(1), Infragistics.Win.UltraWinEditors.UltraCheckEditor).Checked, "1", "0")
            lo(CStr(lo_Field(0))) = CType(lo_Field(2), Control).Text.Trim
        Next
        Return lo
    End Function

    Private Sub btnSaveProjectEntry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveProjectEntry.Click
        Dim ls_Project As String = cmbProjectID.Value & ""
        If ls_Project = "" Then
            MsgBox("Please choose a project first.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        fp_WriteSetting(SET_PRJSUM & ls_Project, ff_ProjectSettingsFromPage())
        MsgBox("The settings of " & ls_Project & " have been saved.", MsgBoxStyle.Information, Me.Text)
    End Sub

    Private Sub btnClone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClone.Click
        Dim ls_Project As String = cmbProjectID.Value & ""
        If ls_Project = "" Then Exit Sub
        ' Cloning copies what the page shows now, which may differ from the project's saved
        ' settings.
        Dim lo_Set As Dictionary(Of String, String) = ff_ProjectSettingsFromPage()
        Dim lo_Targets As List(Of String) = ff_PickTargets("Copy the settings of " & ls_Project & " to", "SELECT ProjectID FROM Project WHERE ProjectID <> ? ORDER BY ProjectID", ls_Project)
        For Each ls As String In lo_Targets
            fp_WriteSetting(SET_PRJSUM & ls, lo_Set)
        Next
        If lo_Targets.Count > 0 Then MsgBox("The settings have been copied to " & lo_Targets.Count & " project(s).", MsgBoxStyle.Information, Me.Text)
    End Sub

    Private Sub chkSuppressTE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSuppressTE.CheckedChanged
        fp_EnableSummaryFields()
    End Sub

    ''' <summary>The values of the summarized line can be set only when the project is summarized.</summary>
    Private Sub fp_EnableSummaryFields()
        For Each lCtl As Control In grbSuppressTE.Controls
            ' The Suppress box and uchkCategory stay enabled; every other control in the group
            ' follows Suppress.
            If lCtl IsNot chkSuppressTE AndAlso lCtl IsNot uchkCategory Then lCtl.Enabled = chkSuppressTE.Checked
        Next
    End Sub
#End Region

#Region "Data"
    ''' <summary>
    ''' OleDb binds ? placeholders by position, so values must be given in the order their ? appear
    ''' in the SQL; the parameter names play no part.
    ''' </summary>
    Private Function ff_Command(ByVal ps_SQL As String, ByVal pa_Values() As Object) As OleDbCommand
        Dim lcmd As New OleDbCommand(ps_SQL, mcn)
        For Each lo As Object In pa_Values
            lcmd.Parameters.AddWithValue("?", lo)
        Next
        Return lcmd
    End Function

    ''' <summary>
    ''' ParamArray lets callers pass the values inline, as ff_ReadSetting and ff_PickTargets do.
    ''' </summary>
    Private Function ff_Table(ByVal ps_SQL As String, ByVal ParamArray pa_Values() As Object) As DataTable
        Dim ldt As New DataTable
        Using lcmd As OleDbCommand = ff_Command(ps_SQL, pa_Values), lda As New OleDbDataAdapter(lcmd)
            lda.Fill(ldt)
        End Using
        Return ldt
    End Function

    Private Shared Function ff_Field(ByVal pRow As DataRow, ByVal ps_Column As String) As String
        If pRow Is Nothing OrElse Not pRow.Table.Columns.Contains(ps_Column) Then Return ""
        ' Appending "" turns a DBNull value into "" before trimming.
        Return (pRow(ps_Column) & "").Trim
    End Function

    ''' <summary>A setting of this wizard in BQSTABLE: lines of name and value separated by a tab.</summary>
    Private Function ff_ReadSetting(ByVal ps_Name As String) As Dictionary(Of String, String)
        ' Only the first matching row is read, and names ignore case.
        Dim lo As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim ldt As DataTable = ff_Table("SELECT ParamValue FROM BQSTABLE WHERE ParamName = ?", ps_Name)
        If ldt.Rows.Count = 0 Then Return lo
        For Each ls_Line As String In (ldt.Rows(0)(0) & "").Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim li As Integer = ls_Line.IndexOf(ControlChars.Tab)
            ' "Name<TAB>Acme" gives Name = Acme. A line without a tab, or starting with one, is
            ' skipped, and any further tabs stay in the value.
            If li > 0 Then lo(ls_Line.Substring(0, li)) = ls_Line.Substring(li + 1)
        Next
        Return lo
    End Function

    Private Sub fp_WriteSetting(ByVal ps_Name As String, ByVal po_Values As Dictionary(Of String, String))
        Dim lo As New System.Text.StringBuilder
        For Each lKV As KeyValuePair(Of String, String) In po_Values
            ' Carriage returns and line feeds in values become spaces, so no value can split into
            ' extra lines when ff_ReadSetting reads it back.
            lo.Append(lKV.Key).Append(ControlChars.Tab).Append(lKV.Value.Replace(vbCr, " ").Replace(vbLf, " ")).Append(vbCrLf)
        Next
        ' The update is tried first, with the value before the name as in the SQL; only when no
        ' row matched is a new row inserted.
        Using lcmd As OleDbCommand = ff_Command("UPDATE BQSTABLE SET ParamValue = ? WHERE ParamName = ?", New Object() {lo.ToString, ps_Name})
            If lcmd.ExecuteNonQuery() > 0 Then Exit Sub
        End Using
        Using lcmd As OleDbCommand = ff_Command("INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES (?, ?)", New Object() {ps_Name, lo.ToString})
            lcmd.ExecuteNonQuery()
        End Using
    End Sub
#End Region

End Class
