' Moves records between the company database and a MYOB company file for the MYOB menu, opening
' that file afresh for each transfer. A type name from ga_MYOBTypes is turned by gf_MYOBList into
' a list sync object or, failing that, by gf_MYOBRecords into a transaction sync object.
' ff_Transfer opens the file at gf_MYOBFilePath, hands it to that object's Send or Receive wrapped
' in clsMYOBLists together with gs_ConnectString, reports the outcome and disposes the file.
' SendDataToMYOB and GetDataFromMYOB run one transfer with messages shown. The settings window
' stores its choices through ff_WriteSettings, and its Sync Now runs a quiet send and then a fetch
' for each checked list.
Option Strict Off
Option Explicit On

Imports LanteVo
Imports MYOB

Namespace Global

    ''' <summary>
    ''' The MYOB menu's work: sends the company's records (lists; time entries, invoices, payments and
    ''' purchase orders) to the MYOB company file and brings MYOB's records in, keeping each record's
    ''' MYOB record ID in its MYOBLinkID column so that nothing is added twice; and the sync settings
    ''' (which MYOB file, what to sync, when to be reminded). The MYOB company file is the one the
    ''' settings name (MYOB_COMPANYFILE), else "company.MYOB.xml" beside the company database.
    ''' </summary>
    Public Module BQMYOBIntegrationModule

        ''' <summary>The types the menu names, in its order; those with a list MYOB keeps for them.</summary>
        Friend ReadOnly ga_MYOBTypes As String() = {"ACTIVITY", "EXPENSE", "EMPLOYEE", "VENDOR", "CLIENT", "PROJECT", "TIME", "INVOICE", "PAYMENT", "COA", "PO"}

        ''' <summary>MYOB's lists as the list keeper sees them: records by record ID.</summary>
        Private Class clsMYOBLists
            Implements IAccountingLists
            ''' <summary>
            ''' The open company file, owned by ff_Transfer, which creates a wrapper per call and
            ''' disposes the file afterwards.
            ''' </summary>
            Private ReadOnly fo_File As MYOBCompanyFile
            Public Sub New(ByVal pFile As MYOBCompanyFile)
                fo_File = pFile
            End Sub
            ''' <summary>
            ''' Each record becomes a pair of its RecordID as text and its field dictionary, in the
            ''' order fo_File.List yields them.
            ''' </summary>
            Public Function Records(ByVal psList As String) As IList(Of KeyValuePair(Of String, IDictionary(Of String, String))) Implements IAccountingLists.Records
                Dim la As New List(Of KeyValuePair(Of String, IDictionary(Of String, String)))
                For Each lRec As MYOBRecord In fo_File.List(psList)
                    la.Add(New KeyValuePair(Of String, IDictionary(Of String, String))(CStr(lRec.RecordID), lRec.Fields))
                Next
                Return la
            End Function
            ''' <summary>
            ''' Gives back the RecordID MYOB assigns to the new record, as text, so the caller can
            ''' store it as the link.
            ''' </summary>
            Public Function Add(ByVal psList As String, ByVal pFields As IDictionary(Of String, String)) As String Implements IAccountingLists.Add
                Return CStr(fo_File.Add(psList, pFields).RecordID)
            End Function
        End Class

        ''' <summary>The company's list that MYOB keeps for a type of the menu (Nothing for the transactions).</summary>
        Friend Function gf_MYOBList(ByVal psType As String) As clsListSync
            ' ToUpper makes the type name case-insensitive; each call builds a new sync object, so
            ' callers that call twice get two objects.
            Select Case psType.ToUpper
                Case "ACTIVITY"
                    Return New clsListSync("Activity codes", "Activity", "ActivityID", "MYOBLinkID", "", "Activities", "ActivityID=ActivityID", "ActivityDescription=ActivityName").Stamp("G_DTACTIVITY").Fix("IsInActive", 0).Fix("ActivityBillable", -1)
                Case "EXPENSE"
                    Return New clsListSync("Expense codes", "Expense", "ExpID", "MYOBLinkID", "", "Items", "ExpID=ItemNumber", "ExpDescription=ItemName").Stamp("G_DTEXPENSE").Fix("IsInActive", 0)
                ' Employees and vendors share the Employee table and are told apart by isSub: 0
                ' with "isSub = 0" for employees, -1 with "isSub = -1" for vendors, while both use
                ' the same G_DTEMPLOYEE stamp.
                Case "EMPLOYEE"
                    Return New clsListSync("Employees", "Employee", "EmployeeID", "MYOBLinkID", "isSub = 0", "Employees", "EmployeeID=CardID", "EmpFName=FirstName", "EmpLname=LastName", "EmpEmail=Email").Stamp("G_DTEMPLOYEE").Fix("isSub", 0).Fix("BQUser", 0).Fix("Status", "Active")
                Case "VENDOR"
                    Return New clsListSync("Vendors", "Employee", "EmployeeID", "MYOBLinkID", "isSub = -1", "Suppliers", "EmployeeID=CardID", "EmpCompany=CoLastName", "EmpFName=FirstName", "EmpLname=LastName", "EmpEmail=Email").Stamp("G_DTEMPLOYEE").Fix("isSub", -1).Fix("BQUser", 0).Fix("Status", "Active")
                Case "CLIENT"
                    Return New clsListSync("Clients", "Client", "ClientID", "MYOBLinkID", "", "Customers", "ClientID=CardID", "ClientCompany=CoLastName", "ClientFName=FirstName", "ClientLName=LastName").Stamp("G_DTCLIENT").Fix("Status", "Active")
                Case "PROJECT"
                    Return New clsListSync("Projects", "Project", "ProjectID", "MYOBLinkID", "", "Jobs", "ProjectID=JobNumber", "ProjectName=JobName", "ClientID=CustomerCardID").Stamp("G_DTPROJECT").Fix("ProjectStatus", "Active")
                ' Accounts are the only list here with no Stamp call.
                Case "COA"
                    Return New clsListSync("Accounts", "AccountList", "AccountID", "MYOBLinkID", "", "Accounts", "AccountID=AccountNumber", "AccountName=AccountName", "AccountTypeID=AccountType", "AccountDesc=Description").Fix("IsInActive", 0)
            End Select
            ' TIME, INVOICE, PAYMENT, PO and any unknown name fall through to here; ff_Transfer
            ' then tries gf_MYOBRecords.
            Return Nothing
        End Function

        ''' <summary>The company's records of a type of the menu that MYOB keeps as transactions (Nothing for the lists).</summary>
        Friend Function gf_MYOBRecords(ByVal psType As String) As clsTxnSync
            ' Same case-insensitive match as gf_MYOBList; any type without a case here gives
            ' Nothing, and ff_Transfer then reports that MYOB keeps no such records.
            Select Case psType.ToUpper
                Case "TIME" : Return New clsMYOBSlips
                Case "INVOICE" : Return New clsMYOBSales
                Case "PAYMENT" : Return New clsMYOBPayments
                Case "PO" : Return New clsMYOBOrders
            End Select
            Return Nothing
        End Function

        ''' <summary>The MYOB company file the menu works with.</summary>
        Friend Function gf_MYOBFilePath() As String
            ' A stored path always wins; with none stored and no database path known the result is
            ' "".
            Dim ls As String = gf_GetSettings("MYOB", "COMPANYFILE", "String", "")
            If ls <> "" OrElse gs_DBDir = "" Then Return ls
            ' Derived from the database path after GetFullPath, so a relative path is resolved
            ' against the current directory: "C:\Data\company.mdb" gives
            ' "C:\Data\company.MYOB.xml".
            Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(gs_DBDir)), IO.Path.GetFileNameWithoutExtension(gs_DBDir) & ".MYOB.xml")
        End Function

        ''' <summary>Runs one send or fetch; gives True when it could not be done (the menu's "All" then stops).</summary>
        Private Function ff_Transfer(ByVal psType As String, ByVal pbSend As Boolean, ByVal pbQuiet As Boolean) As Boolean
            Dim lo_List As clsListSync = gf_MYOBList(psType)
            ' Lists take precedence: the transaction object is only looked up when the type has no
            ' list.
            Dim lo_Records As clsTxnSync = If(lo_List Is Nothing, gf_MYOBRecords(psType), Nothing)
            ' An unknown type counts as done (False), so a run of several types carries on past
            ' it.
            If lo_List Is Nothing AndAlso lo_Records Is Nothing Then
                If Not pbQuiet Then MessageBox.Show("MYOB keeps no " & psType.ToLower & " records.", "MYOB", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            ' Opening failures are always shown, even when pbQuiet is set, because the caller only
            ' learns True and has no message of its own.
            Dim lo_File As MYOBCompanyFile
            Try
                lo_File = MYOBCompanyFile.Open(gf_MYOBFilePath())
            Catch ex As Exception
                MessageBox.Show("MYOB could not be reached." & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Choose the MYOB company file under MYOB > Sync Settings.", "MYOB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return True
            End Try
            Cursor.Current = Cursors.WaitCursor
            Try
                Dim la() As Integer
                Dim ls As String
                ' A transaction object composes its own summary text; for lists the summary is
                ' built here from the counts array.
                If lo_Records IsNot Nothing Then
                    ls = If(pbSend, lo_Records.Send(New clsMYOBLists(lo_File), gs_ConnectString), lo_Records.Receive(New clsMYOBLists(lo_File), gs_ConnectString))
                ElseIf pbSend Then
                    la = lo_List.Send(New clsMYOBLists(lo_File), gs_ConnectString)
                    ' For a send, la(0) is the count added to MYOB and la(1) the count matched to
                    ' records MYOB already had.
                    ls = lo_List.Caption & " sent to MYOB: " & la(0) & " added, " & la(1) & " linked to MYOB's own."
                Else
                    la = lo_List.Receive(New clsMYOBLists(lo_File), gs_ConnectString)
                    ' For a fetch, la(2) counts MYOB records not brought in; that clause only
                    ' appears when it is above zero.
                    ls = lo_List.Caption & " brought in from MYOB: " & la(0) & " added, " & la(1) & " linked to " & My.Resources.ApplicationName & "'s own" & _
                        If(la(2) > 0, ", " & la(2) & " left out (ID missing or used by another kind of record)", "") & "."
                End If
                If Not pbQuiet Then MessageBox.Show(ls, "MYOB", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            Catch ex As Exception
                ' Errors during the transfer are shown regardless of pbQuiet, then reported to the
                ' caller as True.
                MessageBox.Show(ex.Message, "MYOB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return True
            Finally
                ' Runs on success and failure alike, so the file is closed and the cursor restored
                ' before the next transfer opens it again.
                lo_File.Dispose()
                Cursor.Current = Cursors.Default
            End Try
        End Function

        ''' <summary>Sends the company's records of a type to MYOB; True when it could not be done. psFilter is unused ("" from the menu).</summary>
        Public Function SendDataToMYOB(ByVal psType As String, ByVal psFilter As String) As Boolean
            ' Not quiet: the user sees the summary or the reason it stopped.
            Return ff_Transfer(psType, True, False)
        End Function

        ''' <summary>Brings MYOB's records of a type into the company database; True when it could not be done.</summary>
        Public Function GetDataFromMYOB(ByVal psType As String) As Boolean
            ' The fetch counterpart of SendDataToMYOB, also showing its summary.
            Return ff_Transfer(psType, False, False)
        End Function

        ''' <summary>
        ''' The sync settings window: the MYOB company file, the lists to keep in step, when to be
        ''' reminded to sync on leaving the program (REMINDER_MYOB settings), and Sync Now, which
        ''' sends and then fetches each chosen list.
        ''' </summary>
        Public Sub ShowMYOBSyncSettings()
            ' Day names in DayOfWeek order, so the stored WEEKLYON text maps to a combo index.
            Dim la_Days As String() = {"SUNDAY", "MONDAY", "TUESDAY", "WEDNESDAY", "THURSDAY", "FRIDAY", "SATURDAY"}
            ' Reminder settings keys, index-aligned with la_Captions and the radio buttons.
            Dim la_When As String() = {"EXIT", "DAILY", "WEEKLY", "MONTHLY", "NEVER"}
            ' Using disposes these controls and the form; the buttons, labels and group box added
            ' to the form go with it.
            Using lo_Form As New Form, lo_File As New TextBox, lo_Lists As New CheckedListBox, lo_Day As New ComboBox, lo_Date As New NumericUpDown
                lo_Form.Text = "MYOB Sync Settings"
                lo_Form.FormBorderStyle = FormBorderStyle.FixedDialog
                lo_Form.MaximizeBox = False
                lo_Form.MinimizeBox = False
                lo_Form.ShowInTaskbar = False
                lo_Form.StartPosition = FormStartPosition.CenterScreen
                lo_Form.ClientSize = New Size(500, 330)
                lo_Form.BackColor = gc_FormColor

                lo_Form.Controls.Add(New Label With {.Text = "MYOB company file:", .AutoSize = True, .Location = New Point(12, 14)})
                lo_File.SetBounds(12, 34, 390, 20)
                ' Shows the effective path, the derived default when nothing is stored.
                lo_File.Text = gf_MYOBFilePath()
                Dim lo_Browse As New Button With {.Text = "Browse...", .Bounds = New Rectangle(410, 32, 78, 24)}
                AddHandler lo_Browse.Click, Sub()
                                                Using lo_Dlg As New OpenFileDialog With {.Filter = "MYOB company files (*.xml)|*.xml|All files (*.*)|*.*", .FileName = lo_File.Text}
                                                    If lo_Dlg.ShowDialog(lo_Form) = DialogResult.OK Then lo_File.Text = lo_Dlg.FileName
                                                End Using
                                            End Sub

                lo_Form.Controls.Add(New Label With {.Text = "Lists to sync:", .AutoSize = True, .Location = New Point(12, 66)})
                lo_Lists.SetBounds(12, 86, 200, 190)
                lo_Lists.CheckOnClick = True
                ' Wrapped in commas so each name is matched whole: ",ACTIVITY,CLIENT," contains
                ' ",CLIENT," but not a name that merely contains another. With no setting stored
                ' the default is every type, so every list starts checked.
                Dim ls_Chosen As String = "," & gf_GetSettings("MYOB", "SYNCLISTS", "String", String.Join(",", ga_MYOBTypes)) & ","
                Dim la_Types As New List(Of String)
                ' Only types with a list appear; la_Types keeps them in the same order as the
                ' check list items, so an item index maps back to its type name.
                For Each ls As String In ga_MYOBTypes
                    If gf_MYOBList(ls) Is Nothing Then Continue For
                    la_Types.Add(ls)
                    lo_Lists.Items.Add(gf_MYOBList(ls).Caption, ls_Chosen.Contains("," & ls & ","))
                Next

                Dim lo_Remind As New GroupBox With {.Text = "Remind me to sync when I leave", .Bounds = New Rectangle(228, 66, 260, 210)}
                Dim la_Radio As New List(Of RadioButton)
                Dim la_Captions As String() = {"Every time", "Once a day", "Weekly on", "Monthly on day", "Never"}
                Dim ls_Now As String = "NEVER"
                ' If several reminder keys are TRUE the last in la_When wins; if none is, Never is
                ' selected.
                For li As Integer = 0 To la_When.Length - 1
                    If gf_GetSettings("REMINDER_MYOB", la_When(li), "String", "").ToUpper = "TRUE" Then ls_Now = la_When(li)
                Next
                For li As Integer = 0 To la_When.Length - 1
                    ' Rows are 34 pixels apart from y 24, so Weekly on (index 2) sits at y 92 and
                    ' Monthly on day (index 3) at y 126, which is where the day combo and date box
                    ' are placed beside them.
                    Dim lo_Radio As New RadioButton With {.Text = la_Captions(li), .Location = New Point(12, 24 + li * 34), .AutoSize = True, .Checked = (la_When(li) = ls_Now)}
                    la_Radio.Add(lo_Radio)
                    lo_Remind.Controls.Add(lo_Radio)
                Next
                lo_Day.DropDownStyle = ComboBoxStyle.DropDownList
                lo_Day.Items.AddRange(la_Days)
                lo_Day.SetBounds(130, 90, 115, 21)
                ' An unknown stored day gives IndexOf -1, which Math.Max turns into 0 (SUNDAY); a
                ' missing setting defaults to MONDAY.
                lo_Day.SelectedIndex = Math.Max(0, Array.IndexOf(la_Days, gf_GetSettings("REMINDER_MYOB", "WEEKLYON", "String", "MONDAY").ToUpper))
                lo_Date.SetBounds(130, 124, 60, 20)
                lo_Date.Minimum = 1
                lo_Date.Maximum = 31
                ' Clamped into the box's 1 to 31 range: a stored "45" shows 31, and "0" or
                ' non-numeric text (Val gives 0) shows 1.
                lo_Date.Value = Math.Min(31, Math.Max(1, CInt(Val(gf_GetSettings("REMINDER_MYOB", "DAYON", "Number", "1")))))
                lo_Remind.Controls.AddRange(New Control() {lo_Day, lo_Date})

                Dim lo_Sync As New Button With {.Text = "Sync Now", .Bounds = New Rectangle(228, 292, 84, 26)}
                Dim lo_Save As New Button With {.Text = "Save", .Bounds = New Rectangle(318, 292, 84, 26)}
                ' Its DialogResult ends the modal ShowDialog without any save.
                Dim lo_Close As New Button With {.Text = "Close", .Bounds = New Rectangle(408, 292, 80, 26), .DialogResult = DialogResult.Cancel}
                lo_Form.CancelButton = lo_Close
                Dim lp_Save As Action = Sub()
                                            ' Writes "" when the box still holds the derived
                                            ' default and nothing was stored, so the default keeps
                                            ' following the database; any other path, or a stored
                                            ' one, is written as typed.
                                            ff_WriteSettings("MYOB", "COMPANYFILE", If(String.Equals(lo_File.Text.Trim, gf_MYOBFilePath(), StringComparison.OrdinalIgnoreCase) AndAlso gf_GetSettings("MYOB", "COMPANYFILE", "String", "") = "", "", lo_File.Text.Trim))
                                            Dim la_Checked As New List(Of String)
                                            For Each li As Integer In lo_Lists.CheckedIndices
                                                la_Checked.Add(la_Types(li))
                                            Next
                                            ff_WriteSettings("MYOB", "SYNCLISTS", String.Join(",", la_Checked))
                                            ' Writes every key, TRUE for the checked radio and
                                            ' FALSE for the rest; the radios share one group box,
                                            ' so at most one is TRUE.
                                            For li As Integer = 0 To la_When.Length - 1
                                                ff_WriteSettings("REMINDER_MYOB", la_When(li), If(la_Radio(li).Checked, "TRUE", "FALSE"))
                                            Next
                                            ff_WriteSettings("REMINDER_MYOB", "WEEKLYON", lo_Day.Text)
                                            ff_WriteSettings("REMINDER_MYOB", "DAYON", CStr(lo_Date.Value))
                                        End Sub
                AddHandler lo_Save.Click, Sub()
                                              lp_Save()
                                              lo_Form.Close()
                                          End Sub
                AddHandler lo_Sync.Click, Sub()
                                              ' Saving first means ff_Transfer, which reads the
                                              ' settings, uses the file shown in the window.
                                              lp_Save()
                                              Dim ls_Done As String = ""
                                              For Each li As Integer In lo_Lists.CheckedIndices
                                                  ' Quiet transfers, so one summary is shown at the
                                                  ' end; OrElse skips the fetch when the send failed,
                                                  ' and the first failure ends the run without a
                                                  ' summary, its error having already been shown.
                                                  If ff_Transfer(la_Types(li), True, True) OrElse ff_Transfer(la_Types(li), False, True) Then Exit Sub
                                                  ls_Done &= CStr(lo_Lists.Items(li)) & vbCrLf
                                              Next
                                              ' An empty ls_Done can only mean nothing was
                                              ' checked, since any failure leaves through Exit Sub
                                              ' first.
                                              MessageBox.Show(If(ls_Done = "", "No list is chosen.", "In step with MYOB:" & vbCrLf & ls_Done), "MYOB", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                          End Sub
                lo_Form.Controls.AddRange(New Control() {lo_File, lo_Browse, lo_Lists, lo_Remind, lo_Sync, lo_Save, lo_Close})
                lo_Form.ShowDialog()
            End Using
        End Sub

    End Module

End Namespace
