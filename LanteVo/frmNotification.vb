' Lets a user edit the list of employees, vendors or groups to notify about one linked record,
' kept in the NotificationMembers table. A caller sets EntryType, LinkedRecordID and CallingForm
' before the form loads. Load restores check-box states from the registry, fills the three
' drop-down lists, and then loads the matching rows into a grid bound to dsNotification through
' daNotification. Grid events write changes back as they happen: BeforeRowUpdate completes new
' rows, AfterRowUpdate saves added or modified rows, and AfterRowsDeleted sends deletions. On
' close, the window geometry, check-box states and grid column layout are saved back to the
' registry.
Imports Infragistics.Win

Public Class frmNotification

    ''' <summary>
    ''' EntryType and LinkedRecordID select which rows fp_GetData loads and are stamped into every
    ''' new row, so both must be set before Load runs.
    ''' </summary>
    Private _EntryType As Integer = 0
    Private _LinkedRecordID As String = ""
    ''' <summary>
    ''' Compared in FillCombos against the upper-case text "FRMALLOCATE", the only value that puts
    ''' entries in the "When" list.
    ''' </summary>
    Private _Callingform As String = ""

    ''' <summary>
    ''' Built in fp_GetData with a command builder; the delete and save handlers reuse it, so they
    ''' rely on fp_GetData having already run.
    ''' </summary>
    Friend WithEvents daNotification As System.Data.OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Holds the "Notification" table that the grid edits; fp_GetData fills into it without
    ''' clearing it first.
    ''' </summary>
    Private dsNotification As New DataSet
    ''' <summary>
    ''' When True, fp_save sends only added rows; when False, only modified rows. It is set each
    ''' time a grid cell activates.
    ''' </summary>
    Dim fb_AddNewMode As Boolean = True

    Public Property CallingForm() As String
        Get
            Return _Callingform
        End Get
        Set(ByVal value As String)
            _Callingform = value
        End Set
    End Property

    Public Property EntryType() As Integer
        Get
            Return _EntryType
        End Get
        Set(ByVal value As Integer)
            _EntryType = value
        End Set
    End Property
    ''' <summary>
    ''' The property is typed Object but stores into a String field, so any assigned value is
    ''' converted to text when it is stored.
    ''' </summary>
    Public Property LinkedRecordID() As Object
        Get
            Return _LinkedRecordID
        End Get
        Set(ByVal value As Object)
            _LinkedRecordID = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 when gf_GetCountofNotifications reports none and -1 otherwise, so callers get a
    ''' yes/no flag rather than a count.
    ''' </summary>
    Public ReadOnly Property TotalNotifications() As Integer
        Get
            If gf_GetCountofNotifications(_LinkedRecordID, Me.Name, _EntryType) = 0 Then Return 0

            Return -1
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeForm()
    End Sub

    ''' <summary>
    ''' When ApplySecurity returns False the form closes. Otherwise the custom labels are applied
    ''' and g_objAutoComp reloads. The toolbar tools are hidden in either case.
    ''' </summary>
    Private Sub InitializeForm()
        If Not ApplySecurity() Then
            Me.Close()
        Else
            ApplyCustomLabels()
            g_objAutoComp.Reload()
        End If
        gp_HideToolBarTools(TB, False)

    End Sub

    Private Function ApplySecurity() As Boolean

        If gb_SecurityOn And Not gs_UserID.Trim.ToUpper = "SUPERVISOR" Then

        End If

        Return True
    End Function

    Private Sub ApplyCustomLabels()
        ' Appends "s" to the first custom vendor label; for example, a label of "Vendor" gives
        ' "Show Vendors".
        chkShowVendors.Text = "Show " + gs_Vendor_CusLabels(0) + "s"
    End Sub

    ''' <summary>
    ''' Builds one UNION ALL query of employees and groups for cmbEmployee. With lb_EmployeeOnly
    ''' True it stops after that, leaving the When and How lists untouched, which is how the
    ''' check-box handlers refresh only the people list.
    ''' </summary>
    Private Sub FillCombos(Optional ByVal lb_EmployeeOnly As Boolean = False)
        ' Vendor Group Concept
        Dim ldt_NotifyUpon As DataTable
        Dim ldt_Method As DataTable
        Dim ls_Str As String

        ''Building the query dynamically

        If chkShowVendors.Checked Then
            ls_Str = "SELECT Employee.EmployeeID, Employee.EmpFName as Name, Employee.EmpMI, Employee.EmpLName , Employee.IsSub, 0 as IsGroup  "
            ls_Str += " FROM Employee "
            If chkActive.Checked Then 'Checks the Active status of Employee and Vendors
                ' A null Status counts as active, so rows with no status set still appear when
                ' "active only" is checked.
                ls_Str += " WHERE (((Employee.Status)='Active' Or (Employee.Status) Is Null)) "
            Else
                ' Unchecked, every status is listed, a null one too.
                ls_Str += " WHERE (((Employee.Status) Is Null Or (Employee.Status) Is NOT Null)) "
            End If
        Else
            ls_Str = "SELECT Employee.EmployeeID, Employee.EmpFName as Name, Employee.EmpMI ,Employee.EmpLName , Employee.IsSub, 0 as IsGroup  "
            ls_Str += " FROM Employee "
            If chkActive.Checked Then 'Checks the Active Status of Employees only
                ls_Str += " WHERE (((Employee.Status)='Active' Or (Employee.Status) Is Null)) and Employee.IsSub = 0 "
            Else
                ls_Str += " WHERE (((Employee.Status) Is Null Or (Employee.Status) Is NOT Null)) and Employee.IsSub = 0 "
            End If

        End If

        ls_Str += " UNION ALL "
        ' Column names come from the first SELECT, so EGID lands in EmployeeID and EGName in Name.
        ' By position, the two empty strings fill EmpMI and EmpLName and IsVendorGroup fills
        ' IsSub. Only groups with IsInActive = 0 are listed, and IsGroup -1 marks them for the
        ' group image.
        ls_Str += " SELECT EGID as ID, EGName as Name,  '' as EmpMI, '' as EmpFName, IsVendorGroup as isSub, -1 as IsGroup  FROM EmployeeGroup WHERE  IsInActive=0 "
        ' When vendors are hidden, groups flagged as vendor groups are dropped as well.
        If Not chkShowVendors.Checked Then
            ls_Str += " AND EmployeeGroup.IsVendorGroup = 0 ;"
        End If
        cmbEmployee.DataSource = gf_GetDataTable(ls_Str, cnGlobal)

        If lb_EmployeeOnly Then Exit Sub

        ldt_NotifyUpon = New DataTable
        ldt_NotifyUpon.Columns.Add("Value", GetType(Integer))
        ldt_NotifyUpon.Columns.Add("NotifyUpon", GetType(String))

        ' Only "FRMALLOCATE" adds rows to this list; for any other calling form it stays empty,
        ' and new rows get their "When" value only from the default set in BeforeRowUpdate.
        Select Case _Callingform
            Case "FRMALLOCATE"
                ldt_NotifyUpon.Rows.Add(1, "Upon Update")
                ldt_NotifyUpon.Rows.Add(2, "Upon Completion")
        End Select

        cmbNotificationUpon.DisplayMember = "NotifyUpon"
        cmbNotificationUpon.ValueMember = "Value"
        cmbNotificationUpon.DataSource = ldt_NotifyUpon

        ' Method values 0, 1 and 2 are what the NotificationMethod column stores; 0 ("Message") is
        ' the default BeforeRowUpdate applies.
        ldt_Method = New DataTable
        ldt_Method.Columns.Add("Value", GetType(Integer))
        ldt_Method.Columns.Add("Method", GetType(String))
        ldt_Method.Rows.Add(0, "Message")
        ldt_Method.Rows.Add(1, "Email")
        ldt_Method.Rows.Add(2, "Both")
        cmbNotificationType.DisplayMember = "Method"
        cmbNotificationType.ValueMember = "Value"
        cmbNotificationType.DataSource = ldt_Method
    End Sub

    ''' <summary>
    ''' Single quotes in the record ID are doubled before it is put into the SQL; for example, AB'C
    ''' becomes 'AB''C'. EntryType is inserted as a bare number.
    ''' </summary>
    Private Sub fp_GetData(ByVal pEntryType As Integer, Optional ByVal pLinkedRecordID As String = "")
        Dim ls_Str As String
        Dim lc_CommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim ldt_NotificationMembers As System.Data.DataTable


        'Participants load
        ls_Str = "SELECT * FROM NotificationMembers "
        ls_Str = ls_Str & "WHERE (EntryType = " & pEntryType & ") "
        ls_Str = ls_Str & "AND (LinkedRecordID = '" & Replace(pLinkedRecordID, "'", "''") & "') "
        ls_Str += ";"
        ldt_NotificationMembers = gf_GetDataTable(ls_Str, cnGlobal)

        ' The adapter uses the same SELECT text, and the command builder derives INSERT, UPDATE
        ' and DELETE commands from it. OverwriteChanges makes the generated UPDATE and DELETE
        ' match rows by primary key only, so a row changed elsewhere since loading is overwritten
        ' instead of raising a concurrency error.
        daNotification = New System.Data.OleDb.OleDbDataAdapter(ls_Str, cnGlobal)
        lc_CommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(daNotification)
        lc_CommandBuilder.ConflictOption = System.Data.ConflictOption.OverwriteChanges
        daNotification.Fill(dsNotification, "Notification")
        ' Tables(0) is the "Notification" table filled above, the only table in dsNotification.
        grdNotification.DataSource = dsNotification.Tables(0)

    End Sub

    Private Sub frmNotification_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim ls_Section As String
        Dim ls_Variable As String
        Dim lvar_Value As Object


        ' Geometry is saved only in the Normal state. Maximized saves just State; a minimized
        ' window saves no window values at all.
        If Me.WindowState() = FormWindowState.Normal Then

            ls_Section = "BQ2013"
            ls_Variable = Me.Name
            lvar_Value = Me.Top
            GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "Top", lvar_Value)
            Me.Top = lvar_Value
            Me.Name = ls_Variable

            ls_Section = "BQ2013"
            ls_Variable = Me.Name
            lvar_Value = Me.Height
            GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "Height", lvar_Value)
            Me.Height = lvar_Value
            Me.Name = ls_Variable

            ls_Section = "BQ2013"
            ls_Variable = Me.Name
            lvar_Value = Me.Width
            GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "Width", lvar_Value)
            Me.Width = lvar_Value
            Me.Name = ls_Variable

            ls_Section = "BQ2013"
            ls_Variable = Me.Name
            lvar_Value = Me.Left
            GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "Left", lvar_Value)
            Me.Left = lvar_Value
            Me.Name = ls_Variable

            ls_Section = "BQ2013"
            ls_Variable = Me.Name
            ' The stored text matches the FormWindowState numbers: 0 for Normal and 2 for
            ' Maximized.
            lvar_Value = "0" 'FormWindowState.Normal
            GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "State", lvar_Value)
            Me.Name = ls_Variable

        ElseIf Me.WindowState() = FormWindowState.Maximized Then

            ls_Section = "BQ2013"
            ls_Variable = Me.Name
            lvar_Value = "2" 'FormWindowState.Maximized
            GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "State", lvar_Value)
            Me.Name = ls_Variable

        End If

        ls_Section = "BQ2013"
        ls_Variable = Me.Name
        ' Check-box states are saved whatever the window state; Load reads them back under the
        ' same section and form name.
        lvar_Value = chkShowVendors.Checked
        GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "chkShowVendors", lvar_Value)
        chkShowVendors.Checked = lvar_Value
        Me.Name = ls_Variable

        ls_Section = "BQ2013"
        ls_Variable = Me.Name
        lvar_Value = chkActive.Checked
        GetRegistrySettings.gf_SaveRegSetting(ls_Section, ls_Variable, "chkActive", lvar_Value)
        chkActive.Checked = lvar_Value
        Me.Name = ls_Variable

        ' Column widths and positions are stored per form name, and gp_GetPreferences restores
        ' them in Load.
        gp_RegistrySetColWidths(Me, grdNotification, grdNotification.DisplayLayout.Bands(0).Columns.Count)
        gp_RegistrySetColPos(Me, grdNotification, grdNotification.DisplayLayout.Bands(0).Columns.Count)

        ' Closes the usage record that Load opened with StartUsageTrack.
        If Not objBQInstrumentGlobal Is Nothing Then
            objBQInstrumentGlobal.EndUsageTrack(Me.Name)
        End If


    End Sub

    Private Sub frmNotification_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Order matters here: position and saved settings come first, then the lists, then the
        ' rows. The grid's "Who", "When" and "How" columns take their value lists from the three
        ' combos.
        gp_SetFormPosition(Me, 0, 0, False, True)

        ' The defaults apply when nothing is stored: -1 converts to True (checked) and 0 to False.
        ' Setting chkActive here can raise chkActive_CheckedChanged and fill cmbEmployee once
        ' before the full FillCombos call below.
        chkActive.Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "chkActive", -1)
        chkShowVendors.Checked = GetRegistrySettings.gf_GetRegSetting("BQ2013", Me.Name, "chkShowVendors", 0)

        GetRegistrySettings.gp_GetPreferences(Me.Name, grdNotification, grdNotification.DisplayLayout.Bands(0).Columns.Count, False, False)

        FillCombos(False)
        ' Uses whatever EntryType and LinkedRecordID the caller set before showing the form.
        fp_GetData(_EntryType, _LinkedRecordID)

        'Start usage tracking
        If Not objBQInstrumentGlobal Is Nothing Then
            objBQInstrumentGlobal.StartUsageTrack(Me.Name)
        End If

    End Sub


    Private Sub grdNotification_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdNotification.AfterCellActivate
        ' An empty NotificationID marks the add-row template or a new row not yet saved, so it
        ' switches fp_save to sending added rows.
        If Trim(grdNotification.ActiveRow.Cells("NotificationID").Text.Trim) = "" Then
            fb_AddNewMode = True
        Else
            fb_AddNewMode = False
        End If
    End Sub
    Private Sub grdNotification_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdNotification.AfterRowsDeleted
        Try
            If dsNotification.HasChanges(DataRowState.Deleted) Then
                ' Only rows in the Deleted state are passed, so pending edits on other rows are
                ' not written by this call.
                daNotification.Update(dsNotification.Tables("Notification").Select(Nothing, Nothing, DataViewRowState.Deleted))
            End If

        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Sends either added rows or modified rows, never both in one call, as chosen by
    ''' fb_AddNewMode. Rows in the other state stay pending in dsNotification until a later save
    ''' runs with the flag set the other way.
    ''' </summary>
    Private Sub fp_save()
        Try
            If dsNotification.HasChanges(DataRowState.Modified) Or dsNotification.HasChanges(DataRowState.Added) Then
                If fb_AddNewMode Then
                    daNotification.Update(dsNotification.Tables("Notification").Select(Nothing, Nothing, DataViewRowState.Added))
                Else
                    daNotification.Update(dsNotification.Tables("Notification").Select(Nothing, Nothing, DataViewRowState.ModifiedCurrent))
                End If
            End If
        Catch ex As Exception

            ' An error whose message contains "duplicate key" after its first character shows a
            ' notice; every other error goes to gp_ExceptionHandler.
            If ex.Message.IndexOf("duplicate key") > 0 Then
                MsgBox("Duplicate Term Name is not allowed.", MsgBoxStyle.Information, My.Resources.ApplicationName)
                grdNotification.EndUpdate()
            Else
                gp_ExceptionHandler(ex, False, False)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Every row the grid commits is saved at once; BeforeRowUpdate has already filled in keys and
    ''' defaults by this point.
    ''' </summary>
    Private Sub grdNotification_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles grdNotification.AfterRowUpdate
        fp_save()
    End Sub
    Private Sub grdNotification_BeforeCellListDropDown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles grdNotification.BeforeCellListDropDown

        If e.Cell.Column.Key = "NotifyUpon" Then
            ' Columns(1) is the visible text column, because InitializeLayout hides Columns(0),
            ' "Value". This makes the drop-down as wide as the cell.
            cmbNotificationUpon.DisplayLayout.Bands(0).Columns(1).Width = e.Cell.Width
        ElseIf e.Cell.Column.Key = "NotificationMethod" Then
            cmbNotificationType.DisplayLayout.Bands(0).Columns(1).Width = e.Cell.Width
        End If
    End Sub
    Private Sub grdNotification_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles grdNotification.BeforeRowsDeleted
        'Prompts the confirmation message and throws the appropriate message for 'Yes' and 'No' reply

        e.DisplayPromptMsg = False
        If MessageBox.Show("Are you sure you want to delete the selected Notifications?", "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
            e.Cancel = True
        End If

    End Sub
    Private Sub grdNotification_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles grdNotification.BeforeRowUpdate

        ' A null NotificationID means a new row. It gets a new GUID, the current time in UTC, and
        ' the form's EntryType and LinkedRecordID, so the saved row belongs to the record this
        ' form was opened for.
        If IsDBNull(e.Row.Cells("NotificationID").Value) Then
            e.Row.Cells("NotificationID").Value = System.Guid.NewGuid()
            e.Row.Cells("LastUpdated").Value = System.TimeZone.CurrentTimeZone.ToUniversalTime(Now())
            e.Row.Cells("EntryType").Value = _EntryType
            e.Row.Cells("LinkedRecordID").Value = _LinkedRecordID
        End If
        ' A null cell's value gives "" from ToString, so empty "When" cells default to 2 and empty
        ' "How" cells default to 0 ("Message").
        If (e.Row.Cells("NotifyUpon").Value).ToString = "" Then e.Row.Cells("NotifyUpon").Value = 2

        If (e.Row.Cells("NotificationMethod").Value).ToString = "" Then e.Row.Cells("NotificationMethod").Value = 0

    End Sub
    Private Sub grdNotification_Error(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles grdNotification.Error


        ' Cancelling stops the grid from showing its own error dialog for data errors.
        e.Cancel = True
    End Sub
    Private Sub grdNotification_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles grdNotification.InitializeLayout
        With e.Layout
            With .Bands(0)

                .Override.FilterUIType = UltraWinGrid.FilterUIType.HeaderIcons

                .Columns("EmployeeID").Header.Caption = "Who"
                .Columns("EmployeeID").Width = 70
                .Columns("EmployeeID").Header.VisiblePosition = 0
                ' Binding a combo as the ValueList makes the cell store the combo's ValueMember
                ' while picking from its rows.
                .Columns("EmployeeID").ValueList = cmbEmployee
                .Columns("EmployeeID").Header.Appearance.TextHAlign = HAlign.Left

                .Columns("NotifyUpon").Header.Caption = "When"
                .Columns("NotifyUpon").Header.VisiblePosition = 1
                .Columns("NotifyUpon").ValueList = cmbNotificationUpon
                .Columns("NotifyUpon").Header.Appearance.TextHAlign = HAlign.Left

                .Columns("NotificationMethod").Header.VisiblePosition = 2
                .Columns("NotificationMethod").Header.Caption = "How"
                .Columns("NotificationMethod").ValueList = cmbNotificationType
                .Columns("NotificationMethod").Header.Appearance.TextHAlign = HAlign.Left

                .Columns("IsGroup").Header.Caption = "Group"
                ' IsGroup is read-only here; it is copied from cmbEmployee in
                ' cmbEmployee_RowSelected. Its value 0 shows no image and -1 shows the group
                ' image.
                .Columns("IsGroup").Header.ToolTipText = "Row with image indicates allocation to an " + gs_Employee_CusLabels(0) + " or " + gs_Vendor_CusLabels(0) + " Group "
                .Columns("IsGroup").CellActivation = UltraWinGrid.Activation.NoEdit
                .Columns("IsGroup").Width = 20
                .Columns("IsGroup").Header.VisiblePosition = 3
                Dim lvl_List As Infragistics.Win.ValueList
                lvl_List = e.Layout.ValueLists.Add("IsEmployeeGroup")
                lvl_List.DisplayStyle = ValueListDisplayStyle.Picture
                lvl_List.ValueListItems.Add(0).Appearance.Image = Nothing
                lvl_List.ValueListItems(0).Appearance.ImageHAlign = HAlign.Center
                lvl_List.ValueListItems.Add(-1).Appearance.Image = My.Resources.Group
                lvl_List.ValueListItems(1).Appearance.ImageHAlign = HAlign.Center
                .Columns("IsGroup").ValueList = lvl_List
                .Override.SelectTypeRow = UltraWinGrid.SelectType.Extended

                ' These columns are filled in code by BeforeRowUpdate, so they are hidden from
                ' editing.
                .Columns("NotificationID").Hidden = True
                .Columns("EntryType").Hidden = True
                .Columns("LinkedRecordID").Hidden = True
                .Columns("LastUpdated").Hidden = True

            End With

        End With

        e.Layout.Override.RowSelectors = DefaultableBoolean.[True]
        gp_SetColorScheme(sender, True, True, True, True, 10, 0)

        With sender.DisplayLayout.Override
            .AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinGroup
            ' The add-row template sits at the top; its empty NotificationID is what turns on add
            ' mode in AfterCellActivate.
            .AllowAddNew = UltraWinGrid.AllowAddNew.TemplateOnTop
            .HeaderClickAction = UltraWinGrid.HeaderClickAction.SortMulti
            .FilterUIType = UltraWinGrid.FilterUIType.HeaderIcons
        End With
    End Sub

    Private Sub cmbEmployee_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbEmployee.InitializeLayout
        Dim ValueList As ValueList
        With e.Layout
            .ScrollBounds = UltraWinGrid.ScrollBounds.ScrollToLastItem

            With .Bands(0)

                .Columns("EmployeeID").Header.Caption = "ID"
                .Columns("EmployeeID").Width = 80
                ' The Name caption is set inside a Try so a missing Name column is ignored instead
                ' of stopping the layout.
                Try
                    .Columns("Name").Header.Caption = "First Name"
                Catch ex As Exception

                End Try

                .Columns("EmpLName").Header.Caption = "Last Name"
                .Columns("EmpMI").Header.Caption = "MI"
                .Columns("EmpMI").Hidden = True
                .Columns("isSub").Header.Caption = "Sub"
                .Columns("isSub").Width = 25
                .Columns("IsGroup").Header.Caption = "Group"
                .Columns("IsGroup").Width = 40


                ' This layout runs again whenever FillCombos resets the data source. The first two
                ' value lists, the ones this handler adds, are removed first so that "isSub" and
                ' "IsGroup" are added afresh.
                If e.Layout.ValueLists.Count > 0 Then 'To remove the image from isSub
                    e.Layout.ValueLists.Remove(0)
                    e.Layout.ValueLists.Remove(0)
                End If
                ValueList = e.Layout.ValueLists.Add("isSub")

                ValueList.DisplayStyle = ValueListDisplayStyle.Picture
                ValueList.ValueListItems.Add(0).Appearance.Image = Nothing
                ValueList.ValueListItems(0).Appearance.ImageHAlign = HAlign.Center
                ' In the isSub column, -1 shows the vendor image and 0 shows none; group rows
                ' carry IsVendorGroup in this column.
                ValueList.ValueListItems.Add(-1).Appearance.Image = My.Resources.vendor
                ValueList.ValueListItems(1).Appearance.ImageHAlign = HAlign.Center
                e.Layout.Bands(0).Columns("isSub").ValueList = ValueList
                ValueList = e.Layout.ValueLists.Add("IsGroup")

                ValueList.DisplayStyle = ValueListDisplayStyle.Picture
                ValueList.ValueListItems.Add(0).Appearance.Image = Nothing
                ValueList.ValueListItems(0).Appearance.ImageHAlign = HAlign.Center
                ValueList.ValueListItems.Add(-1).Appearance.Image = My.Resources.Group
                ValueList.ValueListItems(1).Appearance.ImageHAlign = HAlign.Center
                e.Layout.Bands(0).Columns("IsGroup").ValueList = ValueList

            End With

        End With
        With cmbEmployee
            ' Both members are EmployeeID, so the "Who" cell shows the ID of the chosen employee
            ' or group.
            .DisplayMember = "EmployeeID"
            .ValueMember = "EmployeeID"
        End With

        gp_SetGridlayout(e, False)
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)


    End Sub
    Private Sub chkShowVendors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowVendors.Click
        ' Refreshes only the people list; lb_EmployeeOnly True leaves the When and How lists as
        ' they are.
        FillCombos(True)                  'reload the combos
    End Sub
    Private Sub chkActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged
        FillCombos(True)
    End Sub

    Private Sub cmbNotificationUpon_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbNotificationUpon.InitializeLayout
        ' Hides the numeric value and the headers, so the drop-down shows only the text column.
        e.Layout.Bands(0).Columns("Value").Hidden = True
        e.Layout.Bands(0).ColHeadersVisible = False
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub

    Private Sub cmbEmployee_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbEmployee.RowSelected
        Try
            ' Either row can be missing, for example when the combo's selection changes while no
            ' grid row is active.
            If grdNotification.ActiveRow Is Nothing Or cmbEmployee.SelectedRow Is Nothing Then Exit Sub

            ' Copies the group flag of the chosen entry into the grid row so the group image
            ' updates before the row is saved.
            grdNotification.ActiveRow.Cells("IsGroup").Value = cmbEmployee.SelectedRow.Cells("IsGroup").Value
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmbNotificationType_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbNotificationType.InitializeLayout
        e.Layout.Bands(0).Columns("Value").Hidden = True
        e.Layout.Bands(0).ColHeadersVisible = False
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            ' Help opens topic 820. kAutoFit toggles between fitting all columns to the grid and
            ' keeping fixed widths.
            Case "kHelp"
                gp_ShowHelp(820, Me)
            Case "kClose"
                Me.Close()
            Case "kAdd"

            Case "kAutoFit"
                If CType(TB.Tools("kAutofit"), UltraWinToolbars.StateButtonTool).Checked Then
                    Me.grdNotification.DisplayLayout.AutoFitStyle = UltraWinGrid.AutoFitStyle.ResizeAllColumns
                Else
                    Me.grdNotification.DisplayLayout.AutoFitStyle = UltraWinGrid.AutoFitStyle.None
                End If
            Case "kRemove"
                Dim i As Integer
                Dim ls_File As String
                Dim ls_Path As String
                gp_AutoSelectActiveRow(grdNotification)

                For i = 0 To Me.grdNotification.Selected.Rows.Count - 1
                    ls_File = (Me.grdNotification.Selected.Rows.Item(0).Cells(5).Value).ToString
                    ls_Path = (Me.grdNotification.Selected.Rows.Item(0).Cells(2).Value).ToString
                Next
                ' Takes the grid out of edit mode so any pending cell edit is committed or dropped
                ' before continuing.
                grdNotification.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)


        End Select
    End Sub

    Private Sub grdNotification_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdNotification.KeyDown
        Try
            ' Key codes 48 to 122 cover digit and letter keys, numpad digits and F1 to F11. Such a
            ' key opens the active column's drop-down with a preset row selected; for "How" that
            ' is row 1, "Email".
            If e.KeyValue >= 48 And e.KeyValue <= 122 Then
                Select Case grdNotification.ActiveCell.Column.Key.ToUpper()
                    Case "EMPLOYEEID"
                        If Not grdNotification.ActiveCell.DroppedDown Then
                            cmbEmployee.Rows(0).Selected = True
                            grdNotification.ActiveCell.DroppedDown = True
                        End If
                    Case "NOTIFYUPON"
                        If Not grdNotification.ActiveCell.DroppedDown Then
                            cmbNotificationUpon.Rows(0).Selected = True
                            grdNotification.ActiveCell.DroppedDown = True

                        End If
                    Case "NOTIFICATIONMETHOD"
                        If Not grdNotification.ActiveCell.DroppedDown Then
                            cmbNotificationType.Rows(1).Selected = True
                            grdNotification.ActiveCell.DroppedDown = True
                        End If
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkShowVendors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowVendors.CheckedChanged
    End Sub


End Class
