' Builds a paged set-up dialog from calls made before it is shown, then writes one record to the
' company database. Callers first add a page, then fields, each kept with its page index. Fields
' whose column the table lacks are never placed on a page, so pages left empty are dropped when
' the wizard is shown. Next checks the current page, and Finish checks every page. Finish then
' writes, in one transaction, the record or the update of the single row, any company settings,
' and whatever rows the Saving handlers add. It commits all of them or rolls them all back.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' The window of the set-up wizards (BQClientWiz2013, BQProjectWiz2013, …): pages of labelled
''' fields for one kind of record, with Back, Next, Finish and Cancel. Finish adds the record, and
''' the rows of any rate page, to the company database through the wizard's own connection, and
''' refuses an ID the table already holds. A field whose column the company's table lacks is not
''' shown.
''' </summary>
Friend Class frmSetupWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ties a shown control to the column or setting it saves and to the page it sits on. Page is a
    ''' plain index into fa_Pages, so ShowWizard shifts it down when an earlier empty page is
    ''' dropped.
    ''' </summary>
    Private Class clsField
        Public Column As String
        Public Caption As String
        Public Required As Boolean
        Public Control As Control
        Public Page As Integer
        ''' <summary>For a company setting: its BQSTABLE name (section_key); the field is then no column.</summary>
        Public Setting As String = ""
    End Class

    ''' <summary>Raised inside the transaction of Finish, after the record is inserted, for the rows that go with it.</summary>
    Public Event Saving(ByVal pCN As OleDbConnection, ByVal pTX As OleDbTransaction)

    Private ReadOnly fs_ConnectString As String
    Private ReadOnly fs_RecordName As String
    Private ReadOnly fs_Table As String
    Private ReadOnly fs_KeyColumn As String
    ''' <summary>
    ''' The table's columns come from a query that returns no rows. They decide which fields are
    ''' shown, the length limit of text boxes, and which fixed values are written.
    ''' </summary>
    Private ReadOnly fo_Columns As DataColumnCollection
    Private ReadOnly fa_Pages As New List(Of Panel)
    Private ReadOnly fa_Fields As New List(Of clsField)
    ''' <summary>
    ''' Holds a heading and intro pair for each page, matched by index with fa_Pages. ShowWizard
    ''' therefore removes an entry from both lists together.
    ''' </summary>
    Private ReadOnly fa_Headings As New List(Of String())
    ''' <summary>
    ''' The keys ignore case, so setting the same column twice keeps only the last value.
    ''' </summary>
    Private ReadOnly fo_Fixed As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Holds the index of the visible page, which Back, Next and ff_Refuse move from.
    ''' </summary>
    Private fi_Page As Integer = 0

    Private ReadOnly lblHeading As New Label
    Private ReadOnly lblIntro As New Label
    Private ReadOnly pnlBody As New Panel
    Private WithEvents btnBack As New Button
    Private WithEvents btnNext As New Button
    Private WithEvents btnFinish As New Button
    Private ReadOnly btnCancel As New Button

    ''' <summary>The ID of the record Finish added ("" until then).</summary>
    Public AddedID As String = ""
    ''' <summary>The change-stamp key (GENERAL section) that tells open screens to refresh, e.g. "G_DTCLIENT".</summary>
    Public StampKey As String = ""
    ''' <summary>For a one-row table (Company): the fields show the row, and Finish updates it (or adds it when there is none).</summary>
    Public SingleRow As Boolean = False
    ''' <summary>The help file F1 opens (none when it doesn't exist).</summary>
    Public HelpFile As String = ""

    ''' <summary>psRecordName names the record in messages ("Client"); psTable/psKeyColumn are where it goes.</summary>
    Public Sub New(ByVal psTitle As String, ByVal psRecordName As String, ByVal psConnectString As String, ByVal psTable As String, ByVal psKeyColumn As String, ByVal pcBackColor As Color)
        fs_ConnectString = psConnectString
        fs_RecordName = psRecordName
        fs_Table = psTable
        fs_KeyColumn = psKeyColumn
        ' WHERE 1=2 matches no row, so the fill gives the table's schema without reading its data.
        fo_Columns = GetTable("SELECT * FROM " & psTable & " WHERE 1=2").Columns

        Text = psTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(560, 400)
        ' An empty colour keeps the form's default background.
        If Not pcBackColor.IsEmpty Then BackColor = pcBackColor

        Dim lo_Header As New Panel With {.Dock = DockStyle.Top, .Height = 64, .BackColor = SystemColors.Window}
        lblHeading.SetBounds(12, 8, 530, 20)
        lblHeading.Font = New Font(Font, FontStyle.Bold)
        lblIntro.SetBounds(24, 30, 518, 32)
        lo_Header.Controls.AddRange(New Control() {lblHeading, lblIntro})

        Dim lo_Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
        btnBack.Text = "< &Back"
        btnNext.Text = "&Next >"
        btnFinish.Text = "&Finish"
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnBack.SetBounds(220, 10, 75, 25)
        btnNext.SetBounds(298, 10, 75, 25)
        btnFinish.SetBounds(385, 10, 75, 25)
        btnCancel.SetBounds(472, 10, 75, 25)
        lo_Buttons.Controls.AddRange(New Control() {btnBack, btnNext, btnFinish, btnCancel})
        CancelButton = btnCancel

        ' WinForms lays out docked controls from the last added back to the first. The header and
        ' the button bar are added after the body, so they take the top and bottom first and the
        ' body fills what is left.
        pnlBody.Dock = DockStyle.Fill
        pnlBody.Padding = New Padding(16, 12, 16, 0)
        Controls.Add(pnlBody)
        Controls.Add(lo_Buttons)
        Controls.Add(lo_Header)
    End Sub

    ''' <summary>Whether the company's table has the column.</summary>
    Public Function HasColumn(ByVal psColumn As String) As Boolean
        Return fo_Columns.Contains(psColumn)
    End Function

    ''' <summary>A value a new record gets without a field (e.g. Status = "Active"), when the table has the column.</summary>
    Public Sub SetFixed(ByVal psColumn As String, ByVal pValue As Object)
        fo_Fixed(psColumn) = pValue
    End Sub

    ''' <summary>Starts a new page of fields; the fields added next go on it.</summary>
    Public Sub AddPage(ByVal psHeading As String, ByVal psIntro As String)
        Dim lo_Page As New Panel With {.Dock = DockStyle.Fill, .Visible = False, .AutoScroll = True}
        Dim lo_Table As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2}
        lo_Table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
        lo_Table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        lo_Page.Controls.Add(lo_Table)
        pnlBody.Controls.Add(lo_Page)
        fa_Pages.Add(lo_Page)
        fa_Headings.Add(New String() {psHeading, psIntro})
    End Sub

    Private Function ff_AddField(ByVal psColumn As String, ByVal psCaption As String, ByVal pControl As Control, ByVal pbRequired As Boolean, Optional ByVal psSetting As String = "") As Control
        ' With no setting and no such column, the control is returned but is neither shown nor put
        ' in fa_Fields. The caller can still use it, but nothing is saved from it.
        If psSetting = "" AndAlso Not HasColumn(psColumn) Then Return pControl
        ' AddPage must have been called first. After a rate page, AddPage must be called again
        ' before more fields, because a rate page's first control is a grid, not this table.
        Dim lo_Table As TableLayoutPanel = CType(fa_Pages(fa_Pages.Count - 1).Controls(0), TableLayoutPanel)
        Dim lo_Label As New Label With {.Text = psCaption & If(pbRequired, " *", "") & ":", .AutoSize = True, .Anchor = AnchorStyles.Left}
        pControl.Width = 300
        pControl.Anchor = AnchorStyles.Left
        lo_Table.Controls.Add(lo_Label)
        lo_Table.Controls.Add(pControl)
        fa_Fields.Add(New clsField With {.Column = psColumn, .Caption = psCaption, .Required = pbRequired, .Control = pControl, .Page = fa_Pages.Count - 1, .Setting = psSetting})
        Return pControl
    End Function

    ''' <summary>A company setting (BQSTABLE section_key): a pick from the values given, or free text when none are.</summary>
    Public Function AddSetting(ByVal psSection As String, ByVal psKey As String, ByVal psCaption As String, ByVal psDefault As String, ByVal ParamArray pa_Values() As String) As ComboBox
        Dim lo As New ComboBox With {.DropDownStyle = If(pa_Values.Length = 0, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)}
        lo.Items.AddRange(pa_Values)
        lo.Text = psDefault
        ' A default that is not among the values selects the first one, so a list always starts
        ' with something picked.
        If pa_Values.Length > 0 Then lo.SelectedIndex = Math.Max(0, Array.IndexOf(pa_Values, psDefault))
        ' The setting's name joins section and key with an underscore, e.g. section "TE" and key
        ' "ROUND" give "TE_ROUND", which is matched against ParamName in BQSTABLE.
        Return CType(ff_AddField("", psCaption, lo, False, psSection & "_" & psKey), ComboBox)
    End Function

    Public Function AddText(ByVal psColumn As String, ByVal psCaption As String, Optional ByVal pbRequired As Boolean = False, Optional ByVal psDefault As String = "") As TextBox
        Dim lo As New TextBox With {.Text = psDefault}
        ' Only a string column with a known length limits the text box, so the typed text cannot
        ' be longer than the column holds.
        If HasColumn(psColumn) AndAlso fo_Columns(psColumn).DataType Is GetType(String) AndAlso fo_Columns(psColumn).MaxLength > 0 Then lo.MaxLength = fo_Columns(psColumn).MaxLength
        Return CType(ff_AddField(psColumn, psCaption, lo, pbRequired), TextBox)
    End Function

    ''' <summary>A text field of several lines.</summary>
    Public Function AddMemo(ByVal psColumn As String, ByVal psCaption As String) As TextBox
        Dim lo As New TextBox With {.Multiline = True, .Height = 120, .ScrollBars = ScrollBars.Vertical}
        Return CType(ff_AddField(psColumn, psCaption, lo, False), TextBox)
    End Function

    ''' <summary>A number field: the text must be a number (an empty one stores nothing).</summary>
    Public Function AddNumber(ByVal psColumn As String, ByVal psCaption As String, Optional ByVal psDefault As String = "") As TextBox
        ' The "Number" tag makes ff_PageValid require a number and ff_Value store a Double.
        Dim lo As New TextBox With {.Text = psDefault, .TextAlign = HorizontalAlignment.Right, .Tag = "Number"}
        Return CType(ff_AddField(psColumn, psCaption, lo, False), TextBox)
    End Function

    ''' <summary>A yes/no field, stored as Jet keeps it (-1/0).</summary>
    Public Function AddCheck(ByVal psColumn As String, ByVal psCaption As String, Optional ByVal pbDefault As Boolean = False) As CheckBox
        Dim lo As New CheckBox With {.Checked = pbDefault, .Text = ""}
        Return CType(ff_AddField(psColumn, psCaption, lo, False), CheckBox)
    End Function

    ''' <summary>A date field; left unticked it stores nothing.</summary>
    Public Function AddDate(ByVal psColumn As String, ByVal psCaption As String) As DateTimePicker
        Dim lo As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .ShowCheckBox = True, .Checked = False}
        Return CType(ff_AddField(psColumn, psCaption, lo, False), DateTimePicker)
    End Function

    ''' <summary>A pick from existing records: psSQL gives the ID and the columns that describe it.</summary>
    Public Function AddList(ByVal psColumn As String, ByVal psCaption As String, ByVal psSQL As String, Optional ByVal pbRequired As Boolean = False) As ComboBox
        Dim lo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        If HasColumn(psColumn) Then
            ' The blank first item stands for no pick. ff_Value stores it as DBNull, and its empty
            ' Text fails a required check.
            lo.Items.Add(New KeyValuePair(Of String, String)("", ""))
            For Each lRow As DataRow In GetTable(psSQL).Rows
                Dim ls_ID As String = CStr(lRow(0) & "")
                Dim ls_Name As String = ""
                For li As Integer = 1 To lRow.Table.Columns.Count - 1
                    ' Joins the describing columns with single spaces and skips empty ones. For
                    ' example, a row ("C01", "Jane", "", "Smith") shows as "C01 - Jane Smith", and
                    ' a row with only an ID shows just "C01".
                    ls_Name = (ls_Name & " " & CStr(lRow(li) & "").Trim).Trim
                Next
                lo.Items.Add(New KeyValuePair(Of String, String)(ls_ID, If(ls_Name = "", ls_ID, ls_ID & " - " & ls_Name)))
            Next
            ' The list shows each pair's Value, while ff_Value stores its Key.
            lo.DisplayMember = "Value"
            lo.SelectedIndex = 0
        End If
        Return CType(ff_AddField(psColumn, psCaption, lo, pbRequired), ComboBox)
    End Function

    ''' <summary>A pick from fixed values (stored as shown).</summary>
    Public Function AddChoice(ByVal psColumn As String, ByVal psCaption As String, ByVal ParamArray pa_Values() As String) As ComboBox
        Dim lo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        lo.Items.AddRange(pa_Values)
        If lo.Items.Count > 0 Then lo.SelectedIndex = 0
        Return CType(ff_AddField(psColumn, psCaption, lo, False), ComboBox)
    End Function

    ''' <summary>
    ''' A page of rates: one line per row of psSQL (an ID and a description) with an editable
    ''' Rate; returns the table whose Rate column the user fills (blank = no rate).
    ''' </summary>
    Public Function AddRatePage(ByVal psHeading As String, ByVal psIntro As String, ByVal psSQL As String) As DataTable
        Dim ldt As DataTable = GetTable(psSQL)
        ' Only the added Rate column can be edited. The ID and description columns stay as the
        ' query gave them.
        ldt.Columns(0).ReadOnly = True
        If ldt.Columns.Count > 1 Then ldt.Columns(1).ReadOnly = True
        ldt.Columns.Add("Rate", GetType(Double))
        AddPage(psHeading, psIntro)
        Dim lo_Page As Panel = fa_Pages(fa_Pages.Count - 1)
        ' Removing the page's table layout makes the grid its first control. ShowWizard then keeps
        ' the page although it has no fields, and lp_EndEdits can find the grid there.
        lo_Page.Controls.Clear()
        Dim lo_Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, _
            .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .DataSource = ldt}
        ' A rate that cannot be read as a Double keeps the cell in edit with a message, instead of
        ' the grid's own error dialog.
        AddHandler lo_Grid.DataError, Sub(sender As Object, e As DataGridViewDataErrorEventArgs)
                                          MessageBox.Show("Enter the rate as a number.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                          e.Cancel = True
                                      End Sub
        lo_Page.Controls.Add(lo_Grid)
        Return ldt
    End Function

    ''' <summary>Shows the wizard: modal (over pParent) or as a free window.</summary>
    Public Sub ShowWizard(ByVal pbModal As Boolean, ByVal pParent As Object)
        ' Pages whose fields the company's tables lack are left out.
        For li As Integer = fa_Pages.Count - 1 To 0 Step -1
            ' Walks backwards so that removing a page does not shift the pages still to be
            ' checked. Only pages still holding a table layout with no controls are dropped.
            If TypeOf fa_Pages(li).Controls(0) Is TableLayoutPanel AndAlso fa_Pages(li).Controls(0).Controls.Count = 0 Then
                pnlBody.Controls.Remove(fa_Pages(li))
                fa_Pages.RemoveAt(li)
                fa_Headings.RemoveAt(li)
                For Each lo As clsField In fa_Fields
                    ' Fields on later pages move down one index to keep pointing at their own
                    ' page.
                    If lo.Page > li Then lo.Page -= 1
                Next
            End If
        Next
        ' The current values are loaded after the pages are pruned. At least one page must remain,
        ' because the first page's heading is shown next.
        If SingleRow Then lp_ShowCurrent()
        lp_ShowPage(0)
        If pbModal Then
            ' A modal wizard is disposed as soon as it closes. AddedID is a plain field, so it can
            ' still be read afterwards.
            If TypeOf pParent Is IWin32Window Then ShowDialog(CType(pParent, IWin32Window)) Else ShowDialog()
            Dispose()
        Else
            Show()
        End If
    End Sub

    ''' <summary>Rows of a query on the wizard's connection.</summary>
    Public Function GetTable(ByVal psSQL As String, ByVal ParamArray pa_Values() As Object) As DataTable
        Dim ldt As New DataTable
        ' Each query opens its own connection. The adapter opens and closes it around Fill, so the
        ' wizard holds no connection between calls.
        Using lCN As New OleDbConnection(fs_ConnectString), lDA As New OleDbDataAdapter(psSQL, lCN)
            For Each lo As Object In pa_Values
                ' OLE DB parameters are positional, so the values must come in the order of the ?
                ' marks.
                lDA.SelectCommand.Parameters.AddWithValue("?", lo)
            Next
            lDA.Fill(ldt)
        End Using
        Return ldt
    End Function

    ''' <summary>Runs one statement with ? parameters inside the transaction; gives the rows changed.</summary>
    Public Shared Function ff_Execute(ByVal pCN As OleDbConnection, ByVal pTX As OleDbTransaction, ByVal psSQL As String, ByVal ParamArray pa_Values() As Object) As Integer
        Using lCmd As New OleDbCommand(psSQL, pCN)
            lCmd.Transaction = pTX
            For Each lo As Object In pa_Values
                ' Nothing becomes DBNull, so a missing value is written as NULL.
                lCmd.Parameters.AddWithValue("?", If(lo, DBNull.Value))
            Next
            Return lCmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Whether the record's table already holds this ID.</summary>
    Public Function IDExists(ByVal psID As String) As Boolean
        ' Counts the rows with this key, and any count above zero means taken.
        Return CInt(GetTable("SELECT COUNT(*) FROM " & fs_Table & " WHERE " & fs_KeyColumn & " = ?", psID).Rows(0)(0)) > 0
    End Function

    ''' <summary>Puts the one row's values and the company settings into the fields.</summary>
    Private Sub lp_ShowCurrent()
        ' Only the first row is shown, since SingleRow is meant for a table of one row.
        Dim ldt As DataTable = GetTable("SELECT * FROM " & fs_Table)
        For Each lo As clsField In fa_Fields
            Dim lv As Object = DBNull.Value
            If lo.Setting <> "" Then
                Dim ldtS As DataTable = GetTable("SELECT ParamValue FROM BQSTABLE WHERE ParamName = ?", lo.Setting)
                If ldtS.Rows.Count > 0 Then lv = ldtS.Rows(0)(0)
            ElseIf ldt.Rows.Count > 0 Then
                lv = ldt.Rows(0)(lo.Column)
            End If
            ' Null or empty stored values leave the field's default in place.
            If IsDBNull(lv) OrElse CStr(lv & "") = "" Then Continue For
            If TypeOf lo.Control Is CheckBox Then
                ' Jet's -1 becomes True and 0 becomes False.
                CType(lo.Control, CheckBox).Checked = CBool(lv)
            ElseIf TypeOf lo.Control Is DateTimePicker Then
                If IsDate(lv) Then CType(lo.Control, DateTimePicker).Value = CDate(lv) : CType(lo.Control, DateTimePicker).Checked = True
            Else
                lo.Control.Text = CStr(lv)
            End If
        Next
    End Sub

    Private Sub lp_ShowPage(ByVal piPage As Integer)
        fi_Page = piPage
        For li As Integer = 0 To fa_Pages.Count - 1
            fa_Pages(li).Visible = (li = piPage)
        Next
        lblHeading.Text = fa_Headings(piPage)(0)
        lblIntro.Text = fa_Headings(piPage)(1)
        btnBack.Enabled = piPage > 0
        btnNext.Enabled = piPage < fa_Pages.Count - 1
        ' Enter presses Next on every page but the last, where it presses Finish.
        AcceptButton = If(btnNext.Enabled, btnNext, btnFinish)
        For Each lo As clsField In fa_Fields
            ' Focus goes to the first field added to this page, in the order the fields were
            ' added.
            If lo.Page = piPage Then lo.Control.Focus() : Exit For
        Next
    End Sub

    Private Function ff_Value(ByVal pField As clsField) As Object
        Select Case True
            Case TypeOf pField.Control Is CheckBox
                ' Stores -1 or 0, the way Jet keeps a yes/no value.
                Return If(CType(pField.Control, CheckBox).Checked, -1, 0)
            Case TypeOf pField.Control Is DateTimePicker
                Dim lo As DateTimePicker = CType(pField.Control, DateTimePicker)
                ' An unticked picker stores NULL. A ticked one stores the date without its time.
                Return If(lo.Checked, CObj(lo.Value.Date), DBNull.Value)
            Case TypeOf pField.Control Is ComboBox AndAlso TypeOf CType(pField.Control, ComboBox).SelectedItem Is KeyValuePair(Of String, String)
                Dim ls As String = CType(CType(pField.Control, ComboBox).SelectedItem, KeyValuePair(Of String, String)).Key
                Return If(ls = "", DBNull.Value, CObj(ls))
            Case Else
                Dim ls As String = pField.Control.Text.Trim
                If ls = "" Then Return DBNull.Value
                ' The trimmed text is converted with the current culture, e.g. " 12.5 " becomes
                ' 12.5 under a culture that uses a point for decimals.
                If CStr(pField.Control.Tag) = "Number" Then Return CDbl(ls)
                Return ls
        End Select
    End Function

    ''' <summary>Checks the fields of one page; shows what is wrong and returns False.</summary>
    Private Function ff_PageValid(ByVal piPage As Integer) As Boolean
        For Each lo As clsField In fa_Fields
            If lo.Page <> piPage Then Continue For
            ' The check uses the control's Text. A date picker therefore always has some, while a
            ' list counts as empty only on its blank item.
            Dim ls As String = lo.Control.Text.Trim
            If lo.Required AndAlso ls = "" Then
                Return ff_Refuse(lo, "Enter the " & lo.Caption & ".")
            End If
            If CStr(lo.Control.Tag) = "Number" AndAlso ls <> "" AndAlso Not IsNumeric(ls) Then
                Return ff_Refuse(lo, "The " & lo.Caption & " must be a number.")
            End If
            ' Only a field bound to the key column is checked against the table, so a duplicate ID
            ' is refused before Finish writes anything.
            If fs_KeyColumn <> "" AndAlso String.Equals(lo.Column, fs_KeyColumn, StringComparison.OrdinalIgnoreCase) AndAlso ls <> "" AndAlso IDExists(ls) Then
                Return ff_Refuse(lo, fs_RecordName & " " & ls & " already exists. Enter another " & lo.Caption & ".")
            End If
        Next
        Return True
    End Function

    Private Function ff_Refuse(ByVal pField As clsField, ByVal psMessage As String) As Boolean
        MessageBox.Show(psMessage, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' When Finish finds a fault on another page, it switches to that page so the focused field
        ' can be seen.
        If fi_Page <> pField.Page Then lp_ShowPage(pField.Page)
        pField.Control.Focus()
        Return False
    End Function

    Private Sub frmSetupWizard_HelpRequested(ByVal sender As Object, ByVal hlpevent As HelpEventArgs) Handles Me.HelpRequested
        If HelpFile <> "" AndAlso IO.File.Exists(HelpFile) Then Help.ShowHelp(Me, HelpFile)
        ' The event is marked handled even when there is no help file, so no default help is
        ' shown.
        hlpevent.Handled = True
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        If fi_Page > 0 Then lp_ShowPage(fi_Page - 1)
    End Sub

    ''' <summary>Commits a rate being typed in a rate page's grid.</summary>
    Private Sub lp_EndEdits()
        For Each lo As Panel In fa_Pages
            If TypeOf lo.Controls(0) Is DataGridView Then CType(lo.Controls(0), DataGridView).EndEdit()
        Next
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        ' Commits a rate still being typed, so the grid's table holds it before the page changes.
        lp_EndEdits()
        If fi_Page < fa_Pages.Count - 1 AndAlso ff_PageValid(fi_Page) Then lp_ShowPage(fi_Page + 1)
    End Sub

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFinish.Click
        lp_EndEdits()
        For li As Integer = 0 To fa_Pages.Count - 1
            ' Stops at the first page with a fault. ff_Refuse has already shown that page and its
            ' field.
            If Not ff_PageValid(li) Then Exit Sub
        Next

        Dim la_Columns As New List(Of String)
        Dim la_Values As New List(Of Object)
        For Each lo As clsField In fa_Fields
            If lo.Setting <> "" Then Continue For
            la_Columns.Add(lo.Column)
            la_Values.Add(ff_Value(lo))
        Next
        ' The single row is updated only when the table already has one. Otherwise a new row is
        ' inserted.
        Dim lb_Update As Boolean = SingleRow AndAlso GetTable("SELECT * FROM " & fs_Table).Rows.Count > 0
        For Each lKV As KeyValuePair(Of String, Object) In fo_Fixed
            ' Fixed values go only into an insert, and only for columns the table has. A field for
            ' the same column takes the place of the fixed value.
            If Not lb_Update AndAlso HasColumn(lKV.Key) AndAlso Not la_Columns.Contains(lKV.Key) Then
                la_Columns.Add(lKV.Key)
                la_Values.Add(lKV.Value)
            End If
        Next

        Try
            Using lCN As New OleDbConnection(fs_ConnectString)
                lCN.Open()
                Dim lTX As OleDbTransaction = lCN.BeginTransaction
                Try
                    ' With columns ClientID and Name, this gives "INSERT INTO Client ([ClientID],
                    ' [Name]) VALUES (?, ?)", with the values bound in the same order.
                    Dim ls_SQL As String = "INSERT INTO " & fs_Table & " ([" & String.Join("], [", la_Columns) & "]) VALUES (" & _
                            String.Join(", ", Enumerable.Repeat("?", la_Columns.Count)) & ")"
                    If lb_Update Then
                        ' With no WHERE, every row of the table is set, which for a one-row table
                        ' is its only row.
                        ls_SQL = "UPDATE " & fs_Table & " SET [" & String.Join("] = ?, [", la_Columns) & "] = ?"
                    End If
                    ff_Execute(lCN, lTX, ls_SQL, la_Values.ToArray)
                    For Each lo As clsField In fa_Fields
                        If lo.Setting = "" Then Continue For
                        ' Writes each setting by updating its row and inserting one only when no
                        ' row was changed.
                        If ff_Execute(lCN, lTX, "UPDATE BQSTABLE SET ParamValue = ? WHERE ParamName = ?", lo.Control.Text.Trim, lo.Setting) = 0 Then
                            ff_Execute(lCN, lTX, "INSERT INTO BQSTABLE (ParamName, ParamValue) VALUES (?, ?)", lo.Setting, lo.Control.Text.Trim)
                        End If
                    Next
                    ' Handlers write on the same connection and transaction, so their rows are
                    ' committed or rolled back with the record.
                    RaiseEvent Saving(lCN, lTX)
                    lTX.Commit()
                Catch
                    ' Any failure, including one in a Saving handler, undoes every write before
                    ' the error reaches the message below.
                    lTX.Rollback()
                    Throw
                End Try
            End Using
        Catch ex As Exception
            ' The wizard stays open, so the user can correct the fields and press Finish again.
            MessageBox.Show("The " & fs_RecordName & " could not be added:" & vbCrLf & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        ' The ID is the key column's value as it was written, whether it came from a field or a
        ' fixed value.
        If fs_KeyColumn <> "" Then AddedID = CStr(la_Values(la_Columns.IndexOf(fs_KeyColumn)) & "")
        If StampKey <> "" Then
            Try
                ' The record is already committed at this point, so a failure to write the change
                ' stamp is ignored.
                ff_WriteSettings("GENERAL", StampKey, Now.ToUniversalTime)
            Catch ex As Exception
                ' Open screens then refresh on their own next load.
            End Try
        End If
        MessageBox.Show(If(fs_KeyColumn = "", "The " & fs_RecordName & " was saved.", fs_RecordName & " " & AddedID & " was added."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Setting DialogResult before Close makes ShowDialog return OK to a modal caller.
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
