' Relabels the main form's menu tools, toolbar buttons and explorer bar items so that each
' business entity shows the word the user chose, taken from element 0 of the matching label array.
' The method first reads the current captions of a set of anchor tools into locals as the old
' words. It then runs one section per entity, and a section applies only when its label is set;
' the vendor section accepts a blank label too. A section either overwrites a caption with the
' label, optionally with fixed text around it, or uses Replace to swap the old word for the new
' one inside longer captions. The writes are batched between BeginUpdate and EndUpdate on the
' menu, and EndUpdate sits in Finally so it runs even when an exception goes to the shared
' handler.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies all custom entity labels in one pass and can be run again. Many anchor tools that
    ''' supply the old words are themselves overwritten with the label: mnuEmployee, menuClient,
    ''' mnuQBSendTimeEntries, mnuQBSendActivity, mnuExpWizard, mnuCompany, mnuProject and the
    ''' kVendor tooltip. On a later call, the old word is therefore the label applied last time, and
    ''' Replace can swap it for a new one. Any exception stops the remaining sections, so entities
    ''' later in the method keep their earlier captions.
    ''' </summary>
    Friend Sub fp_DisplayCustomLabels()
        Try


            ' Lets pending window messages run before the batch of caption changes begins, so the
            ' form has finished any outstanding drawing or input first.
            Application.DoEvents()

            ' These locals hold each entity word as it appears before this call changes anything.
            ' They serve as the Find argument for Replace further down, and the Replace calls
            ' depend on them never being refreshed while the method runs.
            Dim lp_EmployeeCap As String
            Dim lp_ProjectCap As String
            Dim lp_ActivityCap As String
            Dim lp_ExpenseCap As String
            Dim lp_CompanyCap As String
            Dim lp_ClientCap As String
            Dim lp_BudgetCap As String
            Dim lp_EstimateCap As String
            Dim lp_TimeEntryCap As String
            Dim lp_ExpenseLogCap As String
            Dim lp_VendorCap As String


            ' Dotted members resolve to DefInstance. The few lines written as MainMenu without a
            ' leading dot resolve to this instance's MainMenu.
            With DefInstance


                ' All anchor captions must be read before any section writes. mnuEmployee is
                ' overwritten in the employee section, so reading it afterwards would make Replace
                ' search for the new word and change nothing. Example: mnuEmployee reads
                ' "Employee" and the label is "Staff", so a caption "Employee List" becomes "Staff
                ' List".
                lp_EmployeeCap = .MainMenu.Tools("mnuEmployee").SharedProps.Caption
                lp_ClientCap = .MainMenu.Tools("menuClient").SharedProps.Caption
                ' The time-entry anchor is the send-time-entries tool, which the time entry
                ' section sets to the label itself. On a repeat call it therefore returns the
                ' previous custom label.
                lp_TimeEntryCap = MainMenu.Tools("mnuQBSendTimeEntries").SharedProps.Caption
                lp_ExpenseLogCap = .MainMenu.Tools("mnuProjectsExpense").SharedProps.Caption
                ' The vendor word comes from a tooltip, and this method writes that tooltip as the
                ' label plus "s". The change-ID caption holds the singular word, so its Replace
                ' drops a trailing "s" from this text ("Suppliers" finds "Change Supplier ID").
                lp_VendorCap = .MainMenu.Toolbars(1).Tools("kVendor").SharedProps.ToolTipText
                ' The activity anchor is the send-activity tool, which the activity section
                ' overwrites with the bare label. A second call therefore reads back the label
                ' applied by the first.
                lp_ActivityCap = .MainMenu.Tools("mnuQBSendActivity").SharedProps.Caption
                ' The expense-code word comes from the expense wizard tool, which the expense code
                ' section later sets to the bare label. Later calls see the previous expense label
                ' here.
                lp_ExpenseCap = .MainMenu.Tools("mnuExpWizard").SharedProps.Caption
                lp_CompanyCap = .MainMenu.Tools("mnuCompany").SharedProps.Caption
                lp_ProjectCap = .MainMenu.Tools("mnuProject").SharedProps.Caption
                ' The budget word is taken before the employee and project sections run Replace on
                ' this same tool and before the budget section may overwrite it.
                lp_BudgetCap = .MainMenu.Tools("mnuProjectsBudget").SharedProps.Caption
                lp_EstimateCap = .MainMenu.Tools("mnuProjectsEstimate").SharedProps.Caption


                '_____ Custom Employee Labels _____

                .MainMenu.BeginUpdate()

                ' The null test must come first because Trim on a Nothing element would throw. A
                ' label that is blank or only whitespace leaves every employee caption as it is.
                ' The label array must have an element 0, or indexing it throws and the handler
                ' ends the method.
                If gs_Employee_CusLabels(0) Is Nothing = False Then
                    If gs_Employee_CusLabels(0).Trim <> "" Then

                        'In When Window
                        If gs_Employee_CusLabels(0) = "Employee" Then
                            .MainMenu.Tools("mnuViewEmployee").SharedProps.Caption = "2. " & gs_Employee_CusLabels(0) & "s"
                        Else
                            .MainMenu.Tools("mnuViewEmployee").SharedProps.Caption = "2. " & gs_Employee_CusLabels(0)
                        End If

                        ' The two tools that name the entity directly take the label whole.
                        ' mnuEmployee is also the anchor read above, so the next call starts from
                        ' this label.
                        .MainMenu.Tools("menuEmployee").SharedProps.Caption = gs_Employee_CusLabels(0)
                        .MainMenu.Tools("mnuEmployee").SharedProps.Caption = gs_Employee_CusLabels(0)

                        ' Strings.Replace swaps every occurrence of the old word in the caption
                        ' and compares binary by default. A caption with the word in another case,
                        ' such as "employee", is left unchanged. Example: "Employee Rates" with
                        ' old word "Employee" and label "Staff" becomes "Staff Rates".
                        .MainMenu.Tools("mnuEmployee1").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee1").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee2").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee2").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee3").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee3").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee4").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee4").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee7").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee7").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee10").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee10").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee11").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee11").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee12").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee12").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuEmployee13").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee13").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("MnuEmpComTime").SharedProps.Caption = Replace(.MainMenu.Tools("MnuEmpComTime").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuChangeEmployeeID").SharedProps.Caption = Replace(.MainMenu.Tools("mnuChangeEmployeeID").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuanalysis14").SharedProps.Caption = Replace(.MainMenu.Tools("mnuanalysis14").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))

                        ' The budget word is swapped in the budget tool only when the caption read
                        ' earlier is neither empty nor "Budgets". The budget captions here run
                        ' inside the employee block, so they change only when an employee label is
                        ' set.
                        If lp_BudgetCap <> "Budgets" And lp_BudgetCap <> "" Then .MainMenu.Tools("mnuProjectsBudget").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProjectsBudget").SharedProps.Caption, lp_BudgetCap, gs_Budget_Cuslabels(0))
                        ' These Replace calls use the budget word read before any writes. A
                        ' project caption such as "Budget vs Actual" therefore takes the budget
                        ' label, whatever the project section does to it later.
                        .MainMenu.Tools("mnuProject2").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject2").SharedProps.Caption, lp_BudgetCap, gs_Budget_Cuslabels(0))
                        .MainMenu.Tools("mnuProject3").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject3").SharedProps.Caption, lp_BudgetCap, gs_Budget_Cuslabels(0))
                        .MainMenu.Tools("mnuProject4").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject4").SharedProps.Caption, lp_BudgetCap, gs_Budget_Cuslabels(0))
                        .MainMenu.Tools("mnuChangeBudgetID").SharedProps.Caption = Replace(.MainMenu.Tools("mnuChangeBudgetID").SharedProps.Caption, lp_BudgetCap, gs_Budget_Cuslabels(0))

                        ' The vendor word is the tooltip read at the start, before the vendor
                        ' section below rewrites it. A tooltip with no trailing "s" is used whole.
                        ' Example: tooltip "Vendors" gives "Vendor", and "Change Vendor ID" with
                        ' label "Supplier" becomes "Change Supplier ID".
                        .MainMenu.Tools("mnuChangeVendorID").SharedProps.Caption = Replace(.MainMenu.Tools("mnuChangeVendorID").SharedProps.Caption, If(lp_VendorCap.EndsWith("s"), lp_VendorCap.Substring(0, lp_VendorCap.Length - 1), lp_VendorCap), gs_Vendor_CusLabels(0))
                        ' The change-ID captions for expense and activity codes use the words
                        ' captured at the start. They sit in this block, so they are relabelled
                        ' only when an employee label is set.
                        .MainMenu.Tools("mnuChangeExpenseID").SharedProps.Caption = Replace(.MainMenu.Tools("mnuChangeExpenseID").SharedProps.Caption, lp_ExpenseCap, gs_ExpenseCode_CusLabels(0))
                        .MainMenu.Tools("mnuChangeActivityID").SharedProps.Caption = Replace(.MainMenu.Tools("mnuChangeActivityID").SharedProps.Caption, lp_ActivityCap, gs_ActivityCode_CusLabels(0))

                        ' Send and get tools take the bare label rather than a Replace, so their
                        ' captions become exactly the entity word.
                        .MainMenu.Tools("mnuQBSendEmployee").SharedProps.Caption = gs_Employee_CusLabels(0)
                        .MainMenu.Tools("mnuQBGetFEmployee").SharedProps.Caption = gs_Employee_CusLabels(0)
                        .MainMenu.Tools("mnuQBSendEmployee").SharedProps.Caption = gs_Employee_CusLabels(0)
                        .MainMenu.Tools("mnuBilling2").SharedProps.Caption = Replace(.MainMenu.Tools("mnuBilling2").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuwuwdEmpSummary").SharedProps.Caption = Replace(.MainMenu.Tools("mnuwuwdEmpSummary").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuwuwdEmpDetails").SharedProps.Caption = Replace(.MainMenu.Tools("mnuwuwdEmpDetails").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("company3").SharedProps.Caption = Replace(.MainMenu.Tools("company3").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("company4").SharedProps.Caption = Replace(.MainMenu.Tools("company4").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuanalysis1").SharedProps.Caption = Replace(.MainMenu.Tools("mnuanalysis1").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuemployee14").SharedProps.Caption = Replace(.MainMenu.Tools("mnuemployee14").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuemployee15").SharedProps.Caption = Replace(.MainMenu.Tools("mnuemployee15").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))

                        ' The explorer bar item keyed "EmployeeW" and the employee toolbar
                        ' button's tooltip show the label alone.
                        .MainExpBar.GetItemByKey("EmployeeW").Text = gs_Employee_CusLabels(0)
                        .MainMenu.Toolbars(1).Tools("kEmp").SharedProps.ToolTipText = gs_Employee_CusLabels(0)

                        .MainMenu.Tools("mnuSendToSBAEmployees").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToSBAEmployees").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromSBAEmployees").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromSBAEmployees").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))

                        .MainMenu.Tools("mnuSendToPTEmployees").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToPTEmployees").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromPTEmployees").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromPTEmployees").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))

                        '09-19-2012 added myob menus
                        .MainMenu.Tools("mnuSendToMYOBEmployees").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToMYOBEmployees").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromMYOBEmployees").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromMYOBEmployees").SharedProps.Caption, lp_EmployeeCap, gs_Employee_CusLabels(0))

                        ' These captions are built from fixed text around the label rather than by
                        ' Replace. Their result does not depend on what they said before; label
                        ' "Staff" gives "Reassign Staff" and "Staff Control".
                        .MainMenu.Tools("kReAssignEmployee").SharedProps.Caption = "Reassign " & gs_Employee_CusLabels(0)
                        .MainMenu.Tools("mnuEmpControl").SharedProps.Caption = gs_Employee_CusLabels(0) & " Control"

                    End If
                End If


                '_____ Custom Client Labels _____

                If gs_Client_CusLabels(0) Is Nothing = False Then
                    ' Same null-then-blank guard as the employee section. An unset client label
                    ' leaves every client caption at its current text.
                    If gs_Client_CusLabels(0).Trim <> "" Then

                        'In When Window
                        If gs_Client_CusLabels(0) = "Client" Then
                            .MainMenu.Tools("mnuViewClient").SharedProps.Caption = "3. " & gs_Client_CusLabels(0) & "s"
                        Else
                            .MainMenu.Tools("mnuViewClient").SharedProps.Caption = "3. " & gs_Client_CusLabels(0)
                        End If

                        ' menuClient is the anchor the client word was read from. Writing the
                        ' label here makes it the old word for the next call.
                        .MainMenu.Tools("menuClient").SharedProps.Caption = gs_Client_CusLabels(0)
                        .MainMenu.Tools("mnuClient").SharedProps.Caption = gs_Client_CusLabels(0)

                        ' Each numbered client tool keeps its own wording, and only the client
                        ' word inside it changes. Example: "Client Aging" with label "Customer"
                        ' becomes "Customer Aging".
                        .MainMenu.Tools("mnuClient1").SharedProps.Caption = Replace(.MainMenu.Tools("mnuClient1").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuClient2").SharedProps.Caption = Replace(.MainMenu.Tools("mnuClient2").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuChangeClientID").SharedProps.Caption = Replace(.MainMenu.Tools("mnuChangeClientID").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))

                        .MainMenu.Tools("mnuQBSendClients").SharedProps.Caption = gs_Client_CusLabels(0)
                        .MainMenu.Tools("mnuQBGetFCustomers").SharedProps.Caption = gs_Client_CusLabels(0)

                        .MainMenu.Tools("mnuBSClient").SharedProps.Caption = Replace(.MainMenu.Tools("mnuBSClient").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient3").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient3").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient4").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient4").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient5").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient5").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient6").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient6").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient7").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient7").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient8").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient8").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient9").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient9").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient10").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient10").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient11").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient11").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient12").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient12").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient13").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient13").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient14").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient14").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient15").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient15").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuclient16").SharedProps.Caption = Replace(.MainMenu.Tools("mnuclient16").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Toolbars(1).Tools("kClient").SharedProps.ToolTipText = gs_Client_CusLabels(0)

                        ' Two explorer bar items, keyed "Client" and "ClientW", both show the
                        ' label so every place the entity appears matches.
                        .MainExpBar.GetItemByKey("Client").Text = gs_Client_CusLabels(0)
                        .MainExpBar.GetItemByKey("ClientW").Text = gs_Client_CusLabels(0)

                        .MainMenu.Tools("mnuSendToSBAClients").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToSBAClients").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromSBAClients").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromSBAClients").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))

                        .MainMenu.Tools("mnuSendToPTClients").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToPTClients").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromPTClients").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromPTClients").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))

                        '09-19-2012 added myob menus
                        .MainMenu.Tools("mnuSendToMYOBClients").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToMYOBClients").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromMYOBClients").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromMYOBClients").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))

                        .MainMenu.Tools("mnuAgingClientAddress").SharedProps.Caption = Replace(.MainMenu.Tools("mnuAgingClientAddress").SharedProps.Caption, lp_ClientCap, gs_Client_CusLabels(0))

                    End If
                End If

                '_____ Custom Time Entry Labels _____

                If gs_TimeEntry_CusLabels(0) Is Nothing = False Then
                    ' Time entry captions are all overwritten, never Replaced, so they do not
                    ' depend on the captured old word.
                    If gs_TimeEntry_CusLabels(0).Trim <> "" Then

                        .MainMenu.Tools("mnuQBSendTimeEntries").SharedProps.Caption = gs_TimeEntry_CusLabels(0)
                        .MainMenu.Tools("mnuQBGetFTimeEntries").SharedProps.Caption = gs_TimeEntry_CusLabels(0)

                        .MainMenu.Toolbars(1).Tools("kTE").SharedProps.ToolTipText = gs_TimeEntry_CusLabels(0)
                        ' A custom label gives the simple button "Simple " plus the label, e.g.
                        ' "Timesheet" gives "Simple Timesheet". The default label restores the
                        ' fixed wording, and the caption keeps its ampersand so T stays the access
                        ' key while the tooltip shows plain text.
                        If gs_TimeEntry_CusLabels(0) <> "Time Entry" Then

                            .MainMenu.Toolbars(1).Tools("kSimpleTC").SharedProps.ToolTipText = "Simple " & gs_TimeEntry_CusLabels(0)
                            .MainMenu.Toolbars(1).Tools("kSimpleTC").SharedProps.Caption = "Simple " & gs_TimeEntry_CusLabels(0)
                        Else

                            .MainMenu.Toolbars(1).Tools("kSimpleTC").SharedProps.ToolTipText = "Simple Time Card"
                            .MainMenu.Toolbars(1).Tools("kSimpleTC").SharedProps.Caption = "Simple &Time Card"

                        End If
                        .MainExpBar.GetItemByKey("Time Entry").Text = gs_TimeEntry_CusLabels(0)

                        .MainMenu.Tools("mnuSendToSBATimeEntries").SharedProps.Caption = gs_TimeEntry_CusLabels(0)
                        .MainMenu.Tools("mnuGetFromSBATimeEntries").SharedProps.Caption = gs_TimeEntry_CusLabels(0)

                        .MainMenu.Tools("mnuSendToPTTimeEntries").SharedProps.Caption = gs_TimeEntry_CusLabels(0)
                        .MainMenu.Tools("mnuGetFromPTTimeEntries").SharedProps.Caption = gs_TimeEntry_CusLabels(0)
                        '09-19-2012 added myob menus
                        .MainMenu.Tools("mnuSendToMYOBTimeEntries").SharedProps.Caption = gs_TimeEntry_CusLabels(0)
                        ' This get tool prefixes fixed text to the label. Label "Timesheet" gives
                        ' "Activity Slips as Timesheet".
                        .MainMenu.Tools("mnuGetFromMYOBTimeEntries").SharedProps.Caption = "Activity Slips as " & gs_TimeEntry_CusLabels(0)

                    End If
                End If

                '_____ Custom ExpenseLog Labels _____

                If gs_ExpenseLog_CusLabels(0) Is Nothing = False Then
                    ' The expense log section overwrites every caption it touches.
                    ' mnuQBSendExpense set here is set again in the expense code section below
                    ' when that label is present, and the later write is the one that stays.
                    If gs_ExpenseLog_CusLabels(0).Trim <> "" Then

                        .MainMenu.Tools("mnuProjectsExpense").SharedProps.Caption = gs_ExpenseLog_CusLabels(0)
                        .MainMenu.Tools("mnuQBSendExpense").SharedProps.Caption = gs_ExpenseLog_CusLabels(0)
                        .MainMenu.Tools("mnuQBGetFJobExp").SharedProps.Caption = gs_ExpenseLog_CusLabels(0)

                        .MainMenu.Toolbars(1).Tools("kEL").SharedProps.ToolTipText = gs_ExpenseLog_CusLabels(0)
                        .MainMenu.Toolbars(1).Tools("kSimpleEL").SharedProps.ToolTipText = "Simple " & gs_ExpenseLog_CusLabels(0)
                        .MainMenu.Toolbars(1).Tools("kSimpleEL").SharedProps.Caption = "Simple " & gs_ExpenseLog_CusLabels(0)
                        .MainExpBar.GetItemByKey("Expense Log").Text = gs_ExpenseLog_CusLabels(0)

                        .MainMenu.Tools("mnuGetFromSBAExpenses").SharedProps.Caption = gs_ExpenseLog_CusLabels(0)
                        .MainMenu.Tools("mnuGetFromPTExpenses").SharedProps.Caption = gs_ExpenseLog_CusLabels(0)

                    End If

                End If

                ' This section checks only for a null label, so a blank vendor label is still
                ' applied. A label equal to "Vendor" after trimming restores the default caption
                ' with its access key, so " Vendor " also counts as the default.
                If gs_Vendor_CusLabels(0) Is Nothing = False Then
                    If gs_Vendor_CusLabels(0).Trim = "Vendor" Then
                        .MainMenu.Tools("mnuVendors").SharedProps.Caption = "8. &Vendors"
                    Else
                        .MainMenu.Tools("mnuVendors").SharedProps.Caption = "8. " & gs_Vendor_CusLabels(0)
                    End If


                    ' The tooltip stores the plural form, label plus "s". The next call reads it
                    ' back as the vendor word, and the change-ID Replace strips that "s" again.
                    ' Example: "Supplier" is stored as "Suppliers".
                    .MainMenu.Toolbars(1).Tools("kVendor").SharedProps.ToolTipText = gs_Vendor_CusLabels(0) & "s"

                    .MainMenu.Tools("mnuSendToSBAVendors").SharedProps.Caption = gs_Vendor_CusLabels(0)
                    .MainMenu.Tools("mnuGetFromSBAVendors").SharedProps.Caption = gs_Vendor_CusLabels(0)

                    .MainMenu.Tools("mnuSendToPTVendors").SharedProps.Caption = gs_Vendor_CusLabels(0)
                    .MainMenu.Tools("mnuGetFromPTVendors").SharedProps.Caption = gs_Vendor_CusLabels(0)

                    ' add 09-20-2012
                    .MainMenu.Tools("mnuSendToMYOBVendors").SharedProps.Caption = gs_Vendor_CusLabels(0)
                    ' The get tool is built from fixed leading text plus the label, e.g.
                    ' "Suppliers as Supplier".
                    .MainMenu.Tools("mnuGetFromMYOBVendors").SharedProps.Caption = "Suppliers as " & gs_Vendor_CusLabels(0)


                    ' The bill captions are composed around the label: "Supplier" gives "Supplier
                    ' Bills" and "Pay Supplier Bills".
                    MainMenu.Tools("kVendorBills").SharedProps.Caption = gs_Vendor_CusLabels(0) & " Bills"
                    MainMenu.Tools("kPayVendorBills").SharedProps.Caption = "Pay " & gs_Vendor_CusLabels(0) & " Bills"
                End If


                '_____ Custom Activity Labels _____

                If gs_ActivityCode_CusLabels(0) Is Nothing = False Then
                    ' Activity captions mix whole overwrites with Replace calls that use the
                    ' activity word read from the send-activity tool at the start.
                    If gs_ActivityCode_CusLabels(0).Trim <> "" Then

                        .MainMenu.Tools("mnuactivity").SharedProps.Caption = gs_ActivityCode_CusLabels(0)
                        .MainMenu.Tools("mnuactivity2").SharedProps.Caption = Replace(.MainMenu.Tools("mnuactivity2").SharedProps.Caption, lp_ActivityCap, gs_ActivityCode_CusLabels(0))
                        .MainMenu.Tools("mnuactivity3").SharedProps.Caption = Replace(.MainMenu.Tools("mnuactivity3").SharedProps.Caption, lp_ActivityCap, gs_ActivityCode_CusLabels(0))

                        .MainMenu.Tools("mnuActivityCode").SharedProps.Caption = gs_ActivityCode_CusLabels(0) & " Master File"
                        ' The & operator treats a Nothing element as an empty string. If no
                        ' project label is set, this gives "<activity> Billing per " with nothing
                        ' after it. The project section later runs Replace on this same caption,
                        ' which changes it only if the old project word still appears.
                        .MainMenu.Tools("mnuanalysis3").SharedProps.Caption = gs_ActivityCode_CusLabels(0) & " Billing per " & gs_Project_CusLabels(0)
                        .MainMenu.Tools("mnuActivitySummary").SharedProps.Caption = gs_ActivityCode_CusLabels(0) & " Summary"
                        ' The expense summary caption is set here from the expense code label, so
                        ' it changes only when an activity label is set. An unset expense label
                        ' leaves just " Summary".
                        .MainMenu.Tools("mnuExpenseSummary").SharedProps.Caption = gs_ExpenseCode_CusLabels(0) & " Summary"

                        .MainMenu.Tools("mnuACWizard").SharedProps.Caption = gs_ActivityCode_CusLabels(0)

                        ' Only the default word gets the " Codes" suffix: "Activity" gives "4.
                        ' Activity Codes", while "Task" gives "4. Task".
                        If gs_ActivityCode_CusLabels(0) = "Activity" Then
                            .MainMenu.Tools("mnuViewActivity").SharedProps.Caption = "4. " & gs_ActivityCode_CusLabels(0) & " Codes"
                        Else
                            .MainMenu.Tools("mnuViewActivity").SharedProps.Caption = "4. " & gs_ActivityCode_CusLabels(0)
                        End If

                        .MainMenu.Tools("mnuQBSendActivity").SharedProps.Caption = gs_ActivityCode_CusLabels(0)
                        .MainMenu.Tools("mnuQBGetFActivity").SharedProps.Caption = gs_ActivityCode_CusLabels(0)
                        ' The import and company tools keep their wording, and only the old
                        ' activity word inside them changes.
                        .MainMenu.Tools("mnuImportAC").SharedProps.Caption = Replace(.MainMenu.Tools("mnuImportAC").SharedProps.Caption, lp_ActivityCap, gs_ActivityCode_CusLabels(0))
                        .MainMenu.Tools("company5").SharedProps.Caption = Replace(.MainMenu.Tools("company5").SharedProps.Caption, lp_ActivityCap, gs_ActivityCode_CusLabels(0))
                        .MainMenu.Toolbars(1).Tools("kAC").SharedProps.ToolTipText = gs_ActivityCode_CusLabels(0)
                        .MainExpBar.GetItemByKey("Activity").Text = gs_ActivityCode_CusLabels(0)

                        .MainMenu.Tools("mnuSendToSBAActivities").SharedProps.Caption = gs_ActivityCode_CusLabels(0)
                        .MainMenu.Tools("mnuSendToPTActivities").SharedProps.Caption = gs_ActivityCode_CusLabels(0)

                        ' 9-20-2012 MYOB menu added
                        .MainMenu.Tools("mnuSendToMYOBActivities").SharedProps.Caption = gs_ActivityCode_CusLabels(0)
                        .MainMenu.Tools("mnuGetFromMYOBActivities").SharedProps.Caption = gs_ActivityCode_CusLabels(0)

                    End If
                End If


                '_____ Custom Expense Code Labels _____

                If gs_ExpenseCode_CusLabels(0) Is Nothing = False Then
                    ' The expense code section runs after the employee section, so the Replace on
                    ' mnuEmployee7 below works on the caption as the employee pass left it.
                    If gs_ExpenseCode_CusLabels(0).Trim <> "" Then

                        .MainMenu.Tools("mnuExpenseCodes").SharedProps.Caption = gs_ExpenseCode_CusLabels(0) & " Code Master File"
                        ' The default "Expense" is shown as "5. Expense Codes". A custom label is
                        ' shown bare after the number.
                        If gs_ExpenseCode_CusLabels(0) = "Expense" Then
                            .MainMenu.Tools("mnuViewExpense").SharedProps.Caption = "5. " & gs_ExpenseCode_CusLabels(0) & " Codes"
                        Else
                            .MainMenu.Tools("mnuViewExpense").SharedProps.Caption = "5. " & gs_ExpenseCode_CusLabels(0)
                        End If

                        .MainMenu.Tools("mnuExpWizard").SharedProps.Caption = gs_ExpenseCode_CusLabels(0)

                        ' This overwrites the caption the expense log section may have set on the
                        ' same tool, so the expense code label wins when both are present.
                        .MainMenu.Tools("mnuQBSendExpense").SharedProps.Caption = gs_ExpenseCode_CusLabels(0)
                        .MainMenu.Tools("mnuQBGetFExpCodes").SharedProps.Caption = gs_ExpenseCode_CusLabels(0)
                        ' This is the second Replace on this tool. Example: "Employee Expenses"
                        ' became "Staff Expenses" in the employee pass, and with old word
                        ' "Expense" and label "Cost" it ends as "Staff Costs".
                        .MainMenu.Tools("mnuEmployee7").SharedProps.Caption = Replace(.MainMenu.Tools("mnuEmployee7").SharedProps.Caption, lp_ExpenseCap, gs_ExpenseCode_CusLabels(0))

                        .MainMenu.Toolbars(1).Tools("kEC").SharedProps.ToolTipText = gs_ExpenseCode_CusLabels(0)
                        .MainExpBar.GetItemByKey("Expense").Text = gs_ExpenseCode_CusLabels(0)

                        ' The send and get expense tools keep their wording, and only the expense
                        ' code word is swapped.
                        .MainMenu.Tools("mnuSendToPTExpenseItems").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToPTExpenseItems").SharedProps.Caption, lp_ExpenseCap, gs_ExpenseCode_CusLabels(0))

                        ' 9-20-2012 MYOB menu added for ExpenseItems
                        .MainMenu.Tools("mnuSendToMYOBExpenseItems").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToMYOBExpenseItems").SharedProps.Caption, lp_ExpenseCap, gs_ExpenseCode_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromMYOBExpenses").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromMYOBExpenses").SharedProps.Caption, lp_ExpenseCap, gs_ExpenseCode_CusLabels(0))
                        .MainMenu.Tools("mnuSendToSBAExpenseItems").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToSBAExpenseItems").SharedProps.Caption, lp_ExpenseCap, gs_ExpenseCode_CusLabels(0))

                    End If
                End If


                '_____ Custom Company Labels _____

                If gs_Company_CusLabels(0) Is Nothing = False Then
                    ' Company captions are overwritten except the File New and Open tools, which
                    ' keep their wording around the swapped company word.
                    If gs_Company_CusLabels(0).Trim <> "" Then

                        .MainMenu.Tools("mnuCompany").SharedProps.Caption = gs_Company_CusLabels(0)
                        .MainExpBar.GetItemByKey("Home").Text = gs_Company_CusLabels(0)

                        .MainMenu.Tools("mnuSettingsCompany").SharedProps.Caption = "1. " & gs_Company_CusLabels(0)

                        ' Example: "New Company" with old word "Company" and label "Firm" becomes
                        ' "New Firm".
                        .MainMenu.Tools("mnuFileNew").SharedProps.Caption = Replace(.MainMenu.Tools("mnuFileNew").SharedProps.Caption, lp_CompanyCap, gs_Company_CusLabels(0))
                        .MainMenu.Tools("mnuFileOpen").SharedProps.Caption = Replace(.MainMenu.Tools("mnuFileOpen").SharedProps.Caption, lp_CompanyCap, gs_Company_CusLabels(0))

                        .MainMenu.Toolbars(1).Tools("kCompany").SharedProps.ToolTipText = gs_Company_CusLabels(0)

                    End If
                End If


                '_____ Custom Project Labels _____

                If gs_Project_CusLabels(0) Is Nothing = False Then
                    ' The blank check comes before the Substring below. It guarantees at least one
                    ' character, so Substring(0, 1) cannot run past the end.
                    If gs_Project_CusLabels(0).Trim <> "" Then

                        ' A leading ampersand makes the first letter the menu's access key. "Job"
                        ' is written as "&Job", and a label already starting with "&" is used
                        ' unchanged.
                        If gs_Project_CusLabels(0).Substring(0, 1) <> "&" Then
                            .MainMenu.Tools("mnuProjects").SharedProps.Caption = "&" & gs_Project_CusLabels(0)
                        Else
                            .MainMenu.Tools("mnuProjects").SharedProps.Caption = gs_Project_CusLabels(0)
                        End If


                        ' mnuProject is the anchor the project word was read from. Writing the
                        ' label here makes it the old word for the next call.
                        .MainMenu.Tools("mnuProject").SharedProps.Caption = gs_Project_CusLabels(0)
                        .MainMenu.Tools("menuProject").SharedProps.Caption = gs_Project_CusLabels(0)
                        .MainMenu.Tools("mnuProjectsReview").SharedProps.Caption = gs_Project_CusLabels(0) & " Information"
                        .MainMenu.Tools("mnuProjectsCenter").SharedProps.Caption = gs_Project_CusLabels(0) & " Center"


                        ' This Replace is overwritten a few lines below with label plus "
                        ' Control", so that later line decides the final caption.
                        .MainMenu.Tools("mnuProjectControl").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProjectControl").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        ' The project word inside the budget tool is swapped here, after the
                        ' employee block's budget Replace. The budget section below replaces the
                        ' whole caption when a non-default budget label is set.
                        .MainMenu.Tools("mnuProjectsBudget").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProjectsBudget").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuChangeProjectID").SharedProps.Caption = Replace(.MainMenu.Tools("mnuChangeProjectID").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))

                        .MainMenu.Tools("mnuQBSendProjects").SharedProps.Caption = gs_Project_CusLabels(0)
                        .MainMenu.Tools("mnuQBGetFJobs").SharedProps.Caption = gs_Project_CusLabels(0)

                        .MainMenu.Tools("mnuBilling1").SharedProps.Caption = Replace(.MainMenu.Tools("mnuBilling1").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuwuwdPrjSummary").SharedProps.Caption = Replace(.MainMenu.Tools("mnuwuwdPrjSummary").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuwuwdPrjDetails").SharedProps.Caption = Replace(.MainMenu.Tools("mnuwuwdPrjDetails").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuBSProject").SharedProps.Caption = Replace(.MainMenu.Tools("mnuBSProject").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))

                        ' The numbered project tools keep their own wording, and only the old
                        ' project word changes. Example: "Project Status" with label "Job" becomes
                        ' "Job Status".
                        .MainMenu.Tools("mnuProject1").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject1").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject2").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject2").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject3").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject3").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject4").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject4").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject5").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject5").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject6").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject6").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject7").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject7").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject8").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject8").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject9").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject9").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject10").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject10").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject11").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject11").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject12").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject12").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject13").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject13").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject14").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject14").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject15").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject15").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuProject16").SharedProps.Caption = Replace(.MainMenu.Tools("mnuProject16").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))

                        .MainMenu.Tools("mnuanalysis2").SharedProps.Caption = Replace(.MainMenu.Tools("mnuanalysis2").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuanalysis3").SharedProps.Caption = Replace(.MainMenu.Tools("mnuanalysis3").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuproject17").SharedProps.Caption = Replace(.MainMenu.Tools("mnuproject17").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuproject18").SharedProps.Caption = Replace(.MainMenu.Tools("mnuproject18").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuproject20").SharedProps.Caption = Replace(.MainMenu.Tools("mnuproject20").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnubilling18").SharedProps.Caption = Replace(.MainMenu.Tools("mnubilling18").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnubilling19").SharedProps.Caption = Replace(.MainMenu.Tools("mnubilling19").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuemployee16").SharedProps.Caption = Replace(.MainMenu.Tools("mnuemployee16").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))

                        .MainMenu.Toolbars(1).Tools("kProj").SharedProps.ToolTipText = gs_Project_CusLabels(0)
                        ' The explorer bar items keyed "Project" and "ProjectW" both show the
                        ' label.
                        .MainExpBar.GetItemByKey("Project").Text = gs_Project_CusLabels(0)
                        .MainExpBar.GetItemByKey("ProjectW").Text = gs_Project_CusLabels(0)

                        .MainMenu.Tools("mnuProjectControl").SharedProps.Caption = gs_Project_CusLabels(0) & " Control"
                        .MainMenu.Toolbars(1).Tools("kProjCtrl").SharedProps.ToolTipText = gs_Project_CusLabels(0) & " Control"

                        .MainMenu.Tools("mnuSendToSBAProjects").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToSBAProjects").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))

                        .MainMenu.Tools("mnuSendToPTProjects").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToPTProjects").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))

                        ' 9-20-2012 MYOB menu added
                        .MainMenu.Tools("mnuSendToMYOBProjects").SharedProps.Caption = Replace(.MainMenu.Tools("mnuSendToMYOBProjects").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        .MainMenu.Tools("mnuGetFromMYOBJobs").SharedProps.Caption = Replace(.MainMenu.Tools("mnuGetFromMYOBJobs").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))


                        ' The journal captions are built from the label plus fixed text, so their
                        ' old text is not used.
                        .MainMenu.Tools("mnuProjectJournal").SharedProps.Caption = gs_Project_CusLabels(0) & " Journal"
                        .MainMenu.Tools("kJournal").SharedProps.Caption = gs_Project_CusLabels(0) & " Journal"

                        .MainMenu.Tools("mnuanalysis13").SharedProps.Caption = Replace(.MainMenu.Tools("mnuanalysis13").SharedProps.Caption, lp_ProjectCap, gs_Project_CusLabels(0))
                        ' These two captions use element 21 of the company label array, with "s"
                        ' added for the plural. They are set only when a project label is present.
                        .MainMenu.Tools("kWriteChecks").SharedProps.Caption = "Write " & gs_Company_CusLabels(21) & "s"
                        .MainMenu.Tools("kPrintChecks").SharedProps.Caption = "Print " & gs_Company_CusLabels(21) & "s"

                    End If
                End If

                '_____ Custom Budget Labels _____

                If gs_Budget_Cuslabels(0) Is Nothing = False Then
                    ' The default word "Budget" is treated like a blank label and changes nothing
                    ' here. Any other label replaces the budget tool captions whole, which
                    ' overrides the earlier Replace results on mnuProjectsBudget.
                    If gs_Budget_Cuslabels(0).Trim <> "" AndAlso gs_Budget_Cuslabels(0) <> "Budget" Then

                        .MainMenu.Tools("mnuProjectsBudget").SharedProps.Caption = gs_Budget_Cuslabels(0)
                        .MainMenu.Toolbars(1).Tools("kBudget").SharedProps.ToolTipText = gs_Budget_Cuslabels(0)
                        .MainMenu.Tools("kProjectBudget").SharedProps.Caption = gs_Budget_Cuslabels(0)

                    End If
                End If

                '_____ Custom Estimate Labels _____

                If gs_Estimate_Cuslabels(0) Is Nothing = False Then
                    ' As with budgets, the default word "Estimate" leaves the estimate captions
                    ' alone. A custom label such as "Quote" also sets the change-ID caption to
                    ' "Quote ID".
                    If gs_Estimate_Cuslabels(0).Trim <> "" And gs_Estimate_Cuslabels(0) <> "Estimate" Then

                        .MainMenu.Tools("mnuProjectsEstimate").SharedProps.Caption = gs_Estimate_Cuslabels(0)
                        .MainMenu.Toolbars(1).Tools("kEstimate").SharedProps.ToolTipText = gs_Estimate_Cuslabels(0)
                        .MainMenu.Tools("mnuChangeEstimateID").SharedProps.Caption = gs_Estimate_Cuslabels(0) & " ID"

                        .MainMenu.Tools("kProjectEstimate").SharedProps.Caption = gs_Estimate_Cuslabels(0)

                    End If
                End If

                ' _____ Custom PO Labels _____
                If gs_PO_Cuslabels(0) Is Nothing = False Then
                    ' The purchase order button shows the plural, label plus "s", and the view
                    ' tool puts "View Existing " before the singular.
                    If gs_PO_Cuslabels(0).Trim <> "" Then
                        MainMenu.Tools("kPurchaseOrder").SharedProps.Caption = gs_PO_Cuslabels(0) & "s"
                        MainMenu.Tools("kViewExistingPO").SharedProps.Caption = "View Existing " & gs_PO_Cuslabels(0)
                    End If
                End If

                ' _____ Custom Client Contact Labels _____ 09-28-2010

                If gs_ClientContact_CusLabels(0) Is Nothing = False Then
                    ' The contact view tool is numbered "9. " in the same style as the other
                    ' numbered view tools.
                    If gs_ClientContact_CusLabels(0).Trim <> "" Then
                        MainMenu.Tools("mnuViewClientContact").SharedProps.Caption = "9. " & gs_ClientContact_CusLabels(0)
                    End If
                End If

            End With
        Catch ex As Exception
            ' Every exception in the sections above lands here, so one failing lookup leaves all
            ' later sections unapplied.
            gp_ExceptionHandler(ex, False, False)
        Finally
            ' EndUpdate pairs with the BeginUpdate made before the sections ran. Being in Finally,
            ' it still runs after an exception, so the menu resumes drawing.
            DefInstance.MainMenu.EndUpdate()
            ' Lets the form process the repaint that follows EndUpdate, so the new captions show
            ' before control returns to the caller.
            Application.DoEvents()
        End Try
    End Sub

End Class
