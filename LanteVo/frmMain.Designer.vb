Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '**************************************************************************************
    ' Menu layout of MainMenu. Each entry is "popup key|caption|items", the items separated by
    ' ";", each written "key=caption". A leading "-" starts a new group; a leading "!" makes a
    ' state button; an item whose key has an entry of its own is a submenu (its caption comes
    ' from that entry). MainMenu_ToolClick picks the handler from the lower-cased key of the
    ' popup that owns the clicked item, so every item sits in a popup routed to its handler.
    ' The entry with an empty popup key holds tools the code reads that sit in no menu.
    '**************************************************************************************
    Private Shared ReadOnly fa_MenuLayout() As String = { _
        "mnuFile|&File|mnuFileNew;mnuFileOpen;mnuFileOpenSample;-mnuUpAccToSS=Upsize Company File to SQL Server...;kBQWind2=Convert Data from Earlier Version...;kBQTS=Convert Data from Timeslips...;-mnuFileLogin=&Log In as Another User...;mnuFilePrinterSetup=Printer Set&up...;-mnuFileHotlist1=1;mnuFileHotlist2=2;mnuFileHotlist3=3;mnuFileHotlist4=4;-mnuFileExit=E&xit", _
        "mnuFileNew|&New Company|mnuNewAccDB=Company &File...;mnuNewSSDB=SQL Server Database...;mnuNewMSDEDB=SQL Server Express Database...;mnuNewMYSQLDB=MySQL Database...;mnuNewOracleDB=Oracle Database...", _
        "mnuFileOpen|&Open Company|mnuOpenADB=Company &File...;mnuOpenSSDB=SQL Server Database...;mnuOpenMSDEDB=SQL Server Express Database...;mnuOpenMYSQLDB=MySQL Database...;mnuOpenOracleDB=Oracle Database...", _
        "mnuFileOpenSample|Open &Sample Company|mnuOpenSample=Sample Company;-mnuOpenACCSample=Accounting Firm Sample;mnuOpenARCSample=Architecture Firm Sample;mnuOpenLEGSample=Law Firm Sample;mnuOpenCONSample=Consulting Firm Sample", _
        "mnuEdit|&Edit|mnuEditUndo=&Undo;-mnuEditCut=Cu&t;mnuEditCopy=&Copy;mnuEditPaste=&Paste;mnuEditPasteSpecial=Paste Copied Time Entries;mnuEditDelete=&Delete;mnuSelectAll=Select &All;-mnuEditFind=&Find...;mnuRefresh=&Refresh;-kFieldChooser=Choose Columns...;kExportToExcel=Export to Excel", _
        "mnuView|&View|mnuViewNavigator=&Navigator;mnuViewDashboard=&Dashboard;-mnuSettingsCompany=1. Company;mnuViewEmployee=2. Employees;mnuViewClient=3. Clients;mnuViewActivity=4. Activity Codes;mnuViewExpense=5. Expense Codes;mnuViewFee=6. Service Fee Schedules;mnuViewFeeExp=7. Expense Fee Schedules;mnuVendors=8. &Vendors;mnuViewClientContact=9. Client Contacts;-kTerms=Payment Terms;kLinkedDocuments=Linked Documents;mnuViewReminders=Reminders;kMessages=Messages;kWorkflow=Workflow;kToDoTasks=To-Do Tasks;-mnuViewUsers=Logged-in Users;mnuHelpVelroVioWeb=VelroVio on the &Web", _
        "mnuProjects|&Project|kNavBM=Management Navigator;-mnuProjectsReview=Project Information;mnuProjectsCenter=Project Center;mnuProjectControl=Project Control;mnuProjectsBudget=Budgets;mnuProjectsEstimate=Estimates;mnuDocManagement=Document Management;-kJournal;kProjectAssign;kAllocateUnits=Allocate Hours and Units", _
        "kJournal|Project &Journal|mnuProjectJournal=Project Journal;kJrnlCategory=Journal Categories", _
        "kProjectAssign|&Assign to Projects|kAssign=Employees to Projects;kProjectSFS=Service Fee Schedules to Projects;KProjectEFS=Expense Fee Schedules to Projects;kProjectBudget=Budget;kProjectEstimate=Estimate", _
        "mnuTimeExpense|&Time && Expense|kNavTE=Time and Expense Navigator;-kEnterTime;kEnterExpense;kReviewTimeExpense;kPTOMnu", _
        "kEnterTime|Enter &Time|mnuSheetView=Time Card;mnuCalendarView=Calendar View;kSimpleTC=Simple &Time Card;-mnuViewTimer=Timer;kOpenUnsavedTimers=Open Unsaved Timers", _
        "kEnterExpense|Enter &Expenses|mnuProjectsExpense=Expense Log;kSimpleEL=Simple Expense Log", _
        "kReviewTimeExpense|&Review Time and Expenses|kReviewer=Review Submitted Time and Expenses", _
        "kPTOMnu|&Paid Time Off|kPTORequest=Request Paid Time Off;kPTO=Paid Time Off Requests", _
        "mnuBilling|&Billing|kCreateInvoices;kReviewInvoices;kReceivePayments;-kCollections=C&ollections...", _
        "kCreateInvoices|&Create Invoices|mnuBillingReview=Billing Review;mnuBillingManInv=Manual Invoice;mnuRetainerH=Retainers;-mnuBillingSchedule=Billing Schedules", _
        "kReviewInvoices|Review &Invoices|mnuBillingInvoiceReview=Invoice Review", _
        "kReceivePayments|Receive &Payments|mnuBillingApply=Receive Payments", _
        "keyAccounts|&Accounting|kChartOfAccount=Chart of Accounts;kUseRegister;kOtherRegisters=Other Registers...;-kVendorBills=Vendor Bills;kPayVendorBills=Pay Vendor Bills;kWriteChecks=Write Checks;kPrintChecks=Print Checks;kMakeDeposits=Make Deposits;kAccountRecon=Reconcile Accounts...;-kPurchaseOrder=Purchase Orders;kViewExistingPO=View Existing Purchase Order", _
        "kUseRegister|Use &Register|", _
        "mnuReports|&Reports|mnuMoreReports=All Reports...;-mnuClient;mnuProject;mnuEmployee;mnuCompany;mnuActivity;mnuBillings;mnuPayment;mnuAging;mnuAnalysis;mnuAPReports;mnuQBRpt", _
        "mnuClient|Client|mnuClient1=Client List;mnuClient2=Client List (Detail);mnuclient3=Expenses by Client (Summary);mnuclient4=Client Expenses by Item;mnuclient5=Invoice Register by Client;mnuclient6=Monthly Billing Summary;mnuclient7=Project Time and Expense by Client;mnuclient8=Retainer History;mnuclient9=Time and Expense Summarized by Client;mnuclient10=Work in Progress (Detail) by Client;mnuclient11=Client Transaction Details;mnuclient12=Client Payments;mnuclient13=Work in Hand by Client;mnuclient14=Cash Receipt Journal by Client;mnuclient15=Billing Analysis by Client;mnuclient16=Client Billed, Paid and Owed", _
        "mnuProject|Project|mnuProject6=Project List;mnuProject7=Project Master File (Detail);mnuProject5=Active Project Management;mnuproject17=Project Due Dates;mnuProject15=Project Account Details;mnuProject12=Account Transactions;-mnuProject8=Project Time Records by Employee and Activity;mnuproject18=Project Time Records by Activity Code;mnuProject10=Project Time Records;mnuProject9=Project Time and Expense;mnuProject16=Project Time and Expense (Unbilled);mnuProject11=Project Expenses;mnuproject19=Time and Expense Summarized by Project;-mnuProject1=Billing Schedule;mnuProject2=Budget Comparison;mnuProject14=Budget Comparison Summary;mnuBudgetforPhased=Budget Comparison by Phase;mnuProject4=Budget Details;mnuProject3=Over-Budget Projects;mnuProject13=Project Control Hours Comparison;mnuproject20=Project Profitability (Summary);mnuproject21=Contract Analysis", _
        "mnuEmployee|Employee|mnuEmployee13=Employee Master File (Detail);mnuEmployee1=Employee Time Card Summary;mnuEmployee2=Employee Time Card Summary (Weekly);mnuEmployee3=Employee Time Card Summary (Bi-Weekly);mnuEmployee4=Employee Time Card Summary (Monthly);mnuEmployee5=Employee Time Card (Bi-Weekly, Compact);mnuEmployee6=Employee Time Card (Bi-Weekly);mnuEmployee9=Time Verification with Memo;mnuEmployee12=Employee Weekly Time by Department;MnuEmpComTime=Employee Comp Time;-mnuEmployee7=Employee Expenses by Item;mnuemployee15=Employee Expenses by Item (Unbilled);mnuemployee14=Employee Time and Expense;mnuEmployee8=Employee A-Hours B-Hours Comparison;mnuEmployee10=Employee Vacation, Sick and Holiday Hours;mnuEmployee11=Employee Vacation, Sick and Holiday Comparison;mnuemployee16=Work in Hand by Project Manager", _
        "mnuCompany|Company|company1=Service Fee Schedule List;company2=Expense Fee Schedule List;mnuCoA=Chart of Accounts;-company3=Employee Billable Time Graph;company4=Employee Non-Billable Time Graph;company6=Staff Performance;company9=Staff Performance by Project;company7=Payroll by Department;company10=Payroll by Department (Summary);company8=Work in Hand;company12=Retainer Status by Client;company11=Collection Letters;-mnuProfitandLoss=Profit and Loss;mnuBalanceSheetReport=Balance Sheet", _
        "mnuActivity|Activity and Expense|mnuactivitycode=Activity Code List;mnuActivitySummary=Activity Summary;mnuactivity2=Activity Time Records by Employee;mnuactivity3=Activity by Project;company5=Activity Code Groups;-mnuExpenseCodes=Expense Code List;mnuExpenseSummary=Expense Summary", _
        "mnuBillings|Billing|mnuBilling4=Invoice Register;mnuInvoiceRegisterCost=Invoice Register with Cost;mnuBS=Billing Schedule;mnuBilling1=Project Manager Billing Analysis;mnuBilling2=Employee Default Bill Rates;mnuPB=Percentage Billed;-mnuBilling5=Project Time and Expense (Billed);mnuBilling6=Project Time and Expense (Unbilled);mnubilling17=Project Time and Expense with Memo (Posted);mnuBilling7=Work in Progress;mnuBilling8=Work in Progress (Detail);kWIPReconciliation=WIP Reconciliation Summary by Project;-mnuBilling3=Write-Up and Write-Down;mnuwuwdPrjSummary=Write-Up and Write-Down by Project (Summary);mnuwuwdPrjDetails=Write-Up and Write-Down by Project (Detail);mnuwuwdEmpSummary=Write-Up and Write-Down by Employee (Summary);mnuwuwdEmpDetails=Write-Up and Write-Down by Employee (Detail);-mnuBSClient=Statement by Client;mnuBSProject=Statement by Project;mnubilling18=Billing Analysis for Phased Projects;mnubilling19=Billing Statement for Phased Projects", _
        "mnuPayment|Payment and Purchasing|mnuPayments1=Cash Receipt Journal;mnuPayments2=Cash Receipt Journal by Client;mnuPaymentDetailsbyDate=Payment Details by Date;mnuClientPaymentDetails=Client Payment Details;mnuTR=Tax Register;-mnuVBStatus=Vendor Bill Status (Detail);mnuVBStatusSummary=Vendor Bill Status (Summary);mnuOpenPO=Open Purchase Orders", _
        "mnuAging|Aging|mnuAgingClientAddress=Client Aging with Address", _
        "mnuAnalysis|Analysis|mnuwipar=WIP and Receivables (Detail);mnuwiparsummary=WIP and Receivables (Summary);mnuanalysis1=Employee A-Hours B-Hours Comparison;mnuanalysis2=Project A-Hours B-Hours Comparison;mnuanalysis3=Billing by Activity Code;-mnuanalysis4=Cost Analysis (Monthly);mnuanalysis5=Cost Analysis (Quarterly);mnuanalysis6=Cost Analysis (Yearly);mnuanalysis7=Cost Analysis (Monthly, Summarized);mnuanalysis8=Cost Analysis (Quarterly, Summarized);mnuanalysis9=Cost Analysis (Yearly, Summarized);-mnuanalysis10=Staff Billing Performance;mnuanalysis11=Cash Receipts Year-to-Date Comparison;mnuanalysis12=Gross Margin;mnuanalysis13=Project Allocation Revenue with Forecast;mnuanalysis14=Employee Allocation Revenue with Forecast", _
        "mnuAPReports|Accounts Payable and Ledger|mnuap1=Payables Aging (Summary);mnuap11=Payables Aging (Detail);mnuap12=Paid Vendor Bills;mnuap16=Unpaid Vendor Bills;mnuap2=Vendor Balance (Summary);mnuap10=Vendor Balance (Detail);mnuap8=Expenses by Vendor (Detail);mnuap9=Expenses by Vendor (Summary);-mnuap3=Check Details;mnuap4=Deposit Details;mnuap5=Transaction Details by Account;mnuap14=Journal;mnuap15=General Ledger;mnuap17=Trial Balance;-mnuap6=Profit and Loss (Accrual Basis);mnuap7=Profit and Loss (Cash Basis);mnuap13=Balance Sheet (Accrual, Detail);mnuap18=Balance Sheet (Summary);mnuap19=Balance Sheet (Comparison)", _
        "mnuQBRpt|QuickBooks Sync Status|MnuQbClient=Clients Synced;MnuQbEmployee=Employees Synced;MnuQbVendor=Vendors Synced;MnuQbProject=Projects Synced;MnuQbService=Service Items Synced;MnuQbExpense=Expense Items Synced;MnuQbExpenses=Expenses Synced;MnuQbTE=Time Entries Synced;MnuQbInvoice=Invoices Synced;MnuQbPayment=Payments Synced;mnuQBVB=Vendor Bills Synced", _
        "mnuIntegration|E&xchange|menuQB;mnuPT;mnuMYOB;-mnuExportInvToLedes;-Wizards", _
        "menuQB|&QuickBooks|mnuQBSend;mnuQBGet;mnuQBSync", _
        "mnuQBSend|&Send to QuickBooks|mnuQBSendAll=All;-mnuQBSendEmployee=Employee;mnuQBSendClients=Client;mnuQBSendProjects=Project;mnuQBSendActivity=Activity;mnuQBSendExpense=Expense;mnuQBSendTimeEntries=Time Entries", _
        "mnuQBGet|&Get from QuickBooks|mnuQBGetFEmployee=Employee;mnuQBGetFCustomers=Client;mnuQBGetFJobs=Project;mnuQBGetFActivity=Activity;mnuQBGetFExpCodes=Expense;-mnuQBGetFTimeEntries=Time Entries;mnuQBGetFJobExp=Expense Log", _
        "mnuQBSync|Sync &Options|!mnuSingleMode=Single-User Company File;!MnuQbDelete=Delete Records Deleted in QuickBooks;!MnuSubscribe=Real-Tim&e Sync With QuickBooks", _
        "mnuPT|&Sage 50|mnuPTSyncSettings=Sync Settings...;mnuSendToPT;mnuGetFromPT;mnuSyncWithPT;-mnuPTAbout=About Sage 50 Accounting", _
        "mnuSendToPT|&Send to Sage 50|mnuSendToPTAll=All;-mnuSendToPTEmployees=Employees;mnuSendToPTVendors=Vendors;mnuSendToPTClients=Clients;mnuSendToPTProjects=Projects;mnuSendToPTActivities=Activity Codes;mnuSendToPTExpenseItems=Expense Items;mnuSendToPTTimeEntries=Time Entries;mnuSendToPTEL=Expense Log;mnuSendToPTInvoices=Invoices;mnuSendToPTPayments=Payments;mnuSendToPTCOA=Chart of Accounts;mnuSendToPTVB=Vendor Bills;mnuSendToPTPO=Purchase Orders", _
        "mnuGetFromPT|&Get from Sage 50|mnuGetFromPTAll=All;-mnuGetFromPTEmployees=Employees;mnuGetFromPTVendors=Vendors;mnuGetFromPTClients=Clients;mnuGetFromPTJobs=Jobs as Projects;mnuGetFromPTServiceItems=Service Items;mnuGetFromPTChargeItems=Charge Items;mnuGetFromPTExpenses=Expense Log;mnuGetFromPTTimeEntries=Time Entries;mnuGetFromPTInvoices=Invoices;mnuGetFromPTPayments=Payments;mnuGetFromPTCOA=Chart of Accounts;mnuGetFromPTVB=Vendor Bills;mnuGetFromPTPO=Purchase Orders", _
        "mnuSyncWithPT|&Match Records|kPTSmartMatch=Match Records with Sage 50...;mnuPTSmartMatch=Smart Match...", _
        "mnuMYOB|&MYOB|mnuMYOBSyncSettings=Sync Settings...;mnuSendToMYOB;mnuGetFromMYOB;mnuSmartMatch=Match Records with MYOB...;-mnuMYOBAbout=About MYOB Premier", _
        "mnuSendToMYOB|&Send to MYOB|mnuSendToMYOBAll=All;-mnuSendToMYOBEmployees=Employees;mnuSendToMYOBVendors=Vendors;mnuSendToMYOBClients=Clients;mnuSendToMYOBProjects=Projects;mnuSendToMYOBActivities=Activity Codes;mnuSendToMYOBExpenseItems=Expense Items;mnuSendToMYOBTimeEntries=Time Entries;mnuSendToMYOBInvoices=Invoices;mnuSendToMYOBPayments=Payments;mnuSendToMYOBCOA=Chart of Accounts;mnuSendToMYOBPO=Purchase Orders", _
        "mnuGetFromMYOB|&Get from MYOB|mnuGetFromMYOBAll=All;-mnuGetFromMYOBEmployees=Employees;mnuGetFromMYOBVendors=Suppliers as Vendors;mnuGetFromMYOBClients=Clients;mnuGetFromMYOBJobs=Jobs as Projects;mnuGetFromMYOBActivities=Activity Codes;mnuGetFromMYOBExpenses=Expense Items;mnuGetFromMYOBTimeEntries=Activity Slips as Time Entries;mnuGetFromMYOBInvoices=Invoices;mnuGetFromMYOBPayments=Payments;mnuGetFromMYOBCOA=Chart of Accounts;mnuGetFromMYOBPO=Purchase Orders", _
        "mnuExportInvToLedes|Export Invoices to &LEDES|mnuLedes1998Format=LEDES 1998B Format...;mnuLedes2KXML=LEDES 2000 XML Format...;-mnuAboutLedes=About LEDES", _
        "Wizards|Setup &Wizards|mnuACWizard=Activity;mnuExpWizard=Expense", _
        "mnuSettings|&Settings|mnuSettingsPreferences=User &Preferences...;mnuSettingsSystem=&System Settings...;-mnuCustomLabel=Custom &Labels...;!mnuCustomLabelsOff=Turn Custom Labels Off;-mnuSecurity;mnuSettingsUtils", _
        "mnuSecurity|Login Se&curity|kSetSecurity=Users and Rights...;mnuSecurityOnOff=Turn Login Security On", _
        "mnuSettingsUtils|&Utilities|mnuFileBackup=&Back Up Company File...;mnuFileRestore=&Restore Company File...;menuRepairDB;-mnuChange;-kReportDesigner=Report Designer...", _
        "menuRepairDB|Company File &Maintenance|mnuSettingsUtilsRepair=Repair and Compact Company File;munUtilsRecalcAccount=Recalculate Project Totals", _
        "mnuChange|&Change IDs|mnuChangeActivityID=Change Activity Code ID...;mnuChangeEmployeeID=Change Employee ID...;mnuChangeAccountID=Change Account ID...;mnuChangeVendorID=Change Vendor ID...;mnuChangeProjectID=Change Project ID...;mnuChangeExpenseID=Change Expense Code ID...;mnuChangeSFSID=Change Service Fee Schedule ID...;mnuChangeEFSID=Change Expense Fee Schedule ID...;mnuChangeBudgetID=Change Budget ID...;mnuChangeEstimateID=Change Estimate ID...;mnuChangeClientID=Change Client ID...", _
        "kAddOns|Add-&Ons|keTools=Email Tools;kAgent=Billing Agent;kAssistant=Assistant;kOutlook=Calendar Link;kPalm=Handheld Time Entry;kCE=Pocket Time Entry;kHR=Human Resources;kWebSuite=Web Time Entry;kMobile=Mobile Time Entry", _
        "mnuHelp|&Help|mnuHelpContents=&Contents...;mnuHelpSearch=&Search...;mnuHelpFAQ=Frequently Asked Questions;kSupport=Support;kDownload=Downloads;mnuGetUpdates=Check for &Updates...;-open1;-mnuHelpAbout=&About VelroVio...", _
        "open1|&Registration and Users|mnuHelpRegister=&Register VelroVio...;kLicUserMgt=Users and Licences...;kLogViewer=View Activity Logs...", _
        "|(not in a menu)|kReAssignEmployee=Reassign Employee;menuEmployee=Employee;menuClient=Client;menuProject=Project;mnuEmpControl=Employee Control;mnuImportAC=Import Activity Codes;mnuSendToSBAEmployees=Employees;mnuSendToSBAClients=Clients;mnuSendToSBAProjects=Projects;mnuSendToSBAActivities=Activity;mnuSendToSBAExpenseItems=Expense Items;mnuSendToSBATimeEntries=Time Entries;mnuSendToSBAVendors=Vendors;mnuGetFromSBAEmployees=Employees;mnuGetFromSBAClients=Clients;mnuGetFromSBAExpenses=Expense Log;mnuGetFromSBATimeEntries=Time Entries;mnuGetFromSBAVendors=Vendors"}

    ' The menu bar (Toolbars(0)).
    Private Shared ReadOnly fa_MenuBar() As String = {"mnuFile", "mnuEdit", "mnuView", "mnuProjects", "mnuTimeExpense", "mnuBilling", "keyAccounts", "mnuReports", "mnuIntegration", "mnuSettings", "kAddOns", "mnuHelp"}

    ' The main button bar (Toolbars(1)) and the shortcut bar (Toolbars(2)): "key=caption=tooltip".
    ' Their clicks are routed by key in MainMenu_ToolClick.
    Private Shared ReadOnly fa_MainButtons() As String = { _
        "kVendor=Vendors=Vendor", "kEmp=Employees=Employee", "kClient=Clients=Client", "-kTE=Time Card=Time Card", "kSimpleTC=Simple &Time Card=Simple Time Card", _
        "kEL=Expense Log=Expense Log", "kSimpleEL=Simple Expense Log=Simple Expense Log", "-kAC=Activity Codes=Activity Codes", "kEC=Expense Codes=Expense Codes", _
        "kCompany=Company=Company", "-kProj=Projects=Project", "kProjCtrl=Project Control=Project Control", "kBudget=Budgets=Budget", "KEstimate=Estimates=Estimate"}
    Private Shared ReadOnly fa_ShortcutButtons() As String = { _
        "kNav=Navigator=Show the navigator", "mnuViewDashboard=Dashboard=Dashboard", "kFind=Find=Find", "kReminder=Reminders=Reminders", _
        "-kFS=Service Fees=Service Fee Schedules", "kFSExp=Expense Fees=Expense Fee Schedules", "KDocMng=Documents=Document Management", _
        "-kTimer=Timer=Start a timer", "kCalView=Calendar=Calendar View", "-kBS=Schedules=Billing Schedules", "kBR=Billing Review=Billing Review", _
        "kMI=Manual Invoice=Manual Invoice", "kIR=Invoice Review=Invoice Review", "kPayment=Payments=Receive Payments", "KRetainer=Retainers=Retainers", _
        "-kChartOfAccount=Accounts=Chart of Accounts", "kOtherRegisters=Registers=Account Registers", "kAllocateUnits=Allocate=Allocate Hours and Units", _
        "-kRpts=Reports=All Reports", "-kSecurity=Security=Users and Rights", "kPrefs=Preferences=User Preferences", "kSet=Settings=System Settings", _
        "kCustLabel=Labels=Custom Labels", "kChange=Change ID=Change IDs", "-kOnline=Web=VelroVio on the Web", "kHelp=Help=Help Contents"}

    ' Explorer bar: "group key|caption|item key=caption;…". An item's Tag equals its key, which
    ' MainExpBar_ItemClick dispatches on; the item "Interview" gets the application's name.
    Private Shared ReadOnly fa_ExplorerBar() As String = { _
        "grpHome|Home|Home=Company Navigator;Management=Management Navigator;Accounting=Accounting Navigator;Dashboard=Dashboard;Project=Project;Client=Client;Employee=Employee;Vendor=Vendors", _
        "grpTimeExpense|Time and Expense|TimeExpense=Time and Expense Navigator;Time Entry=Time Entry;Expense Log=Expense Log;Calendar View=Calendar View;Timer=Timer", _
        "grpBilling|Billing|Billing=Billing Navigator;Billing Review=Billing Review;Invoice Review=Invoice Review;Manual Invoice=Manual Invoice;Payments=Payments;Invoice=Invoice Wizard;Phased Invoice=Phased Invoice Wizard", _
        "grpSetup|Setup Wizards|Interview=Company Setup Interview;ProjectW=Project;ClientW=Client;EmployeeW=Employee;Activity=Activity Codes;Expense=Expense Codes;Service Fee Schedule=Service Fee Schedule;Expense Fee Schedule=Expense Fee Schedule;Timeslips Conversion=Timeslips Conversion"}

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.sbFrmMain = New System.Windows.Forms.StatusStrip
        Me.Panel0 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Panel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.DockfrmMain = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._frmMainAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl
        Me._frmMainUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._frmMainUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._frmMainUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._frmMainUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me.WindowDockingArea1 = New Infragistics.Win.UltraWinDock.WindowDockingArea
        Me.DockableWindow1 = New Infragistics.Win.UltraWinDock.DockableWindow
        Me.MainExpBar = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.MainTabbedCtr = New Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
        Me.TmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.tmrRecurring = New System.Windows.Forms.Timer(Me.components)
        Me.BGWorkerMain = New System.ComponentModel.BackgroundWorker
        Me.diaFileOpen = New System.Windows.Forms.OpenFileDialog
        Me.PrtDialog = New System.Windows.Forms.PrintDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.FontDialog = New System.Windows.Forms.FontDialog
        Me.mycalc = New Infragistics.Win.UltraWinSchedule.UltraCalendarLook
        Me.splMain = New System.Windows.Forms.Splitter
        Me.MainMenu = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        CType(Me.DockfrmMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainExpBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainTabbedCtr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbFrmMain.SuspendLayout()
        Me.WindowDockingArea1.SuspendLayout()
        Me.DockableWindow1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbFrmMain: Panel0 shows messages, Panel1 the company, file and login, Panel2 is spare
        '
        Me.sbFrmMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Panel0, Me.Panel1, Me.Panel2})
        Me.sbFrmMain.Location = New System.Drawing.Point(0, 640)
        Me.sbFrmMain.Name = "sbFrmMain"
        Me.sbFrmMain.ShowItemToolTips = True
        Me.sbFrmMain.Size = New System.Drawing.Size(1000, 22)
        Me.sbFrmMain.TabIndex = 0
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(300, 17)
        Me.Panel0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(585, 17)
        Me.Panel1.Spring = True
        Me.Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(100, 17)
        '
        'MainExpBar
        '
        For Each ls_Line As String In fa_ExplorerBar
            Dim la_Part() As String = ls_Line.Split("|"c)
            Dim lv_Group As New UltraExplorerBarGroup
            lv_Group.Key = la_Part(0)
            lv_Group.Text = la_Part(1)
            Dim la_Items As New System.Collections.Generic.List(Of UltraExplorerBarItem)
            For Each ls_Item As String In la_Part(2).Split(";"c)
                Dim la_Pair() As String = ls_Item.Split("="c)
                Dim lv_Item As New UltraExplorerBarItem
                lv_Item.Key = la_Pair(0)
                lv_Item.Tag = la_Pair(0)
                lv_Item.Text = la_Pair(1)
                If la_Pair(0) = "Interview" Then lv_Item.Tag = My.Resources.ApplicationName & " Interview"
                la_Items.Add(lv_Item)
            Next
            lv_Group.Items.AddRange(la_Items.ToArray)
            Me.MainExpBar.Groups.AddRange(New UltraExplorerBarGroup() {lv_Group})
        Next
        Me.MainExpBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainExpBar.Location = New System.Drawing.Point(0, 0)
        Me.MainExpBar.Name = "MainExpBar"
        Me.MainExpBar.Size = New System.Drawing.Size(200, 500)
        Me.MainExpBar.TabIndex = 0
        '
        'DockableWindow1, WindowDockingArea1: the side pane that holds the explorer bar
        '
        Me.DockableWindow1.Controls.Add(Me.MainExpBar)
        Me.DockableWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockableWindow1.Location = New System.Drawing.Point(0, 0)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.Owner = Me.DockfrmMain
        Me.DockableWindow1.Size = New System.Drawing.Size(200, 500)
        Me.DockableWindow1.TabIndex = 0
        Me.DockableWindow1.Text = "Explorer"
        Me.WindowDockingArea1.Controls.Add(Me.DockableWindow1)
        Me.WindowDockingArea1.Dock = System.Windows.Forms.DockStyle.Left
        Me.WindowDockingArea1.Location = New System.Drawing.Point(0, 0)
        Me.WindowDockingArea1.Name = "WindowDockingArea1"
        Me.WindowDockingArea1.Owner = Me.DockfrmMain
        Me.WindowDockingArea1.Size = New System.Drawing.Size(205, 500)
        Me.WindowDockingArea1.TabIndex = 1
        '
        'DockfrmMain and its unpinned-tab and auto-hide areas
        '
        Me._frmMainAutoHideControl.Name = "_frmMainAutoHideControl"
        Me._frmMainAutoHideControl.Owner = Me.DockfrmMain
        Me._frmMainAutoHideControl.Size = New System.Drawing.Size(0, 0)
        Me._frmMainAutoHideControl.Visible = False
        Me._frmMainUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._frmMainUnpinnedTabAreaTop.Name = "_frmMainUnpinnedTabAreaTop"
        Me._frmMainUnpinnedTabAreaTop.Owner = Me.DockfrmMain
        Me._frmMainUnpinnedTabAreaTop.Size = New System.Drawing.Size(0, 0)
        Me._frmMainUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._frmMainUnpinnedTabAreaBottom.Name = "_frmMainUnpinnedTabAreaBottom"
        Me._frmMainUnpinnedTabAreaBottom.Owner = Me.DockfrmMain
        Me._frmMainUnpinnedTabAreaBottom.Size = New System.Drawing.Size(0, 0)
        Me._frmMainUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._frmMainUnpinnedTabAreaLeft.Name = "_frmMainUnpinnedTabAreaLeft"
        Me._frmMainUnpinnedTabAreaLeft.Owner = Me.DockfrmMain
        Me._frmMainUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 0)
        Me._frmMainUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._frmMainUnpinnedTabAreaRight.Name = "_frmMainUnpinnedTabAreaRight"
        Me._frmMainUnpinnedTabAreaRight.Owner = Me.DockfrmMain
        Me._frmMainUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 0)
        '
        'splMain: splitter beside the side pane; the handler caps the pane's width
        '
        Me.splMain.Location = New System.Drawing.Point(205, 0)
        Me.splMain.Name = "splMain"
        Me.splMain.Size = New System.Drawing.Size(3, 500)
        Me.splMain.TabIndex = 2
        Me.splMain.TabStop = False
        AddHandler Me.splMain.SplitterMoving, AddressOf Me.splMain_SplitterMoving
        '
        'MainTabbedCtr: shows the child windows as tabs while tabbed MDI is on
        '
        Me.MainTabbedCtr.MdiParent = Me
        '
        'TmrMain drives the refresh of open screens and the notices; tmrRecurring the recurring
        'schedule prompt
        '
        Me.TmrMain.Interval = 30000
        Me.tmrRecurring.Interval = 1000
        '
        'Dialogs and the context menu
        '
        Me.diaFileOpen.Filter = "Company files (*.mdb)|*.mdb|All files (*.*)|*.*"
        Me.diaFileOpen.Title = "Open Company"
        Me.PrtDialog.UseEXDialog = True
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6})
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "Cu&t"
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "&Copy"
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "&Paste"
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "&Delete"
        '
        'MainMenu: every tool is created once in Tools (with its caption); menus and toolbars hold
        'instances that refer to it by key
        '
        Me.MainMenu.DesignerFlags = 1
        Me.MainMenu.DockWithinContainer = Me
        Me.MainMenu.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.MainMenu.ShowFullMenusDelay = 500
        Me.MainMenu.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        Dim lc_Roots As New System.Collections.Generic.Dictionary(Of String, ToolBase)(StringComparer.OrdinalIgnoreCase)
        Dim lc_Popups As New System.Collections.Generic.Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each ls_Line As String In fa_MenuLayout
            Dim la_Part() As String = ls_Line.Split("|"c)
            If la_Part(0) <> "" Then
                lc_Popups(la_Part(0)) = la_Part(2)
                lc_Roots(la_Part(0)) = fp_NewTool("P", la_Part(0), la_Part(1))
            End If
        Next
        For Each ls_Line As String In fa_MenuLayout
            Dim la_Part() As String = ls_Line.Split("|"c)
            Dim la_Instances As New System.Collections.Generic.List(Of ToolBase)
            For Each ls_Item As String In la_Part(2).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim lb_First As Boolean = ls_Item.StartsWith("-")
                If lb_First Then ls_Item = ls_Item.Substring(1)
                Dim ls_Kind As String = "B"
                If ls_Item.StartsWith("!") Then
                    ls_Kind = "S"
                    ls_Item = ls_Item.Substring(1)
                End If
                Dim la_Pair() As String = ls_Item.Split("="c)
                If lc_Popups.ContainsKey(la_Pair(0)) Then ls_Kind = "P"
                If Not lc_Roots.ContainsKey(la_Pair(0)) Then lc_Roots(la_Pair(0)) = fp_NewTool(ls_Kind, la_Pair(0), la_Pair(1))
                Dim lv_Instance As ToolBase = fp_NewTool(ls_Kind, la_Pair(0), Nothing)
                lv_Instance.InstanceProps.IsFirstInGroup = lb_First
                la_Instances.Add(lv_Instance)
            Next
            If la_Part(0) <> "" Then CType(lc_Roots(la_Part(0)), PopupMenuTool).Tools.AddRange(la_Instances.ToArray)
        Next
        Dim lv_MenuBar As New UltraToolbar("MainMenuBar")
        lv_MenuBar.DockedColumn = 0
        lv_MenuBar.DockedRow = 0
        lv_MenuBar.IsMainMenuBar = True
        lv_MenuBar.Text = "Menu Bar"
        For Each ls_Key As String In fa_MenuBar
            lv_MenuBar.NonInheritedTools.AddRange(New ToolBase() {fp_NewTool("P", ls_Key, Nothing)})
        Next
        Dim lv_MainBar As UltraToolbar = fp_NewToolbar("MainToolbar", "Main Toolbar", 1, fa_MainButtons, lc_Roots)
        Dim lv_ShortcutBar As UltraToolbar = fp_NewToolbar("ShortcutToolbar", "Shortcuts", 2, fa_ShortcutButtons, lc_Roots)
        Me.MainMenu.Toolbars.AddRange(New UltraToolbar() {lv_MenuBar, lv_MainBar, lv_ShortcutBar})
        Dim la_Roots(lc_Roots.Count - 1) As ToolBase
        lc_Roots.Values.CopyTo(la_Roots, 0)
        Me.MainMenu.Tools.AddRange(la_Roots)
        '
        'The four toolbar dock areas
        '
        fp_SetDockArea(Me._frmMain_Toolbars_Dock_Area_Left, "_frmMain_Toolbars_Dock_Area_Left", DockedPosition.Left)
        fp_SetDockArea(Me._frmMain_Toolbars_Dock_Area_Right, "_frmMain_Toolbars_Dock_Area_Right", DockedPosition.Right)
        fp_SetDockArea(Me._frmMain_Toolbars_Dock_Area_Top, "_frmMain_Toolbars_Dock_Area_Top", DockedPosition.Top)
        fp_SetDockArea(Me._frmMain_Toolbars_Dock_Area_Bottom, "_frmMain_Toolbars_Dock_Area_Bottom", DockedPosition.Bottom)
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 662)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.WindowDockingArea1)
        Me.Controls.Add(Me._frmMainUnpinnedTabAreaTop)
        Me.Controls.Add(Me._frmMainUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._frmMainUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._frmMainUnpinnedTabAreaRight)
        Me.Controls.Add(Me._frmMainAutoHideControl)
        Me.Controls.Add(Me.sbFrmMain)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "VelroVio"
        CType(Me.DockfrmMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainExpBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainTabbedCtr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockableWindow1.ResumeLayout(False)
        Me.WindowDockingArea1.ResumeLayout(False)
        Me.sbFrmMain.ResumeLayout(False)
        Me.sbFrmMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>A popup ("P"), state button ("S") or button ("B") tool; a caption makes it a root tool.</summary>
    Private Shared Function fp_NewTool(ByVal ps_Kind As String, ByVal ps_Key As String, ByVal ps_Caption As String) As ToolBase
        Dim lv_Tool As ToolBase
        Select Case ps_Kind
            Case "P"
                lv_Tool = New PopupMenuTool(ps_Key)
            Case "S"
                lv_Tool = New StateButtonTool(ps_Key, "")
            Case Else
                lv_Tool = New ButtonTool(ps_Key)
        End Select
        If ps_Caption IsNot Nothing Then lv_Tool.SharedPropsInternal.Caption = ps_Caption
        Return lv_Tool
    End Function

    ''' <summary>A docked toolbar from "key=caption=tooltip" entries (a leading "-" starts a group).</summary>
    Private Shared Function fp_NewToolbar(ByVal ps_Key As String, ByVal ps_Text As String, ByVal pi_Row As Integer, ByVal pa_Buttons() As String, ByVal pc_Roots As System.Collections.Generic.Dictionary(Of String, ToolBase)) As UltraToolbar
        Dim lv_Bar As New UltraToolbar(ps_Key)
        lv_Bar.DockedColumn = 0
        lv_Bar.DockedRow = pi_Row
        lv_Bar.Text = ps_Text
        For Each ls_Button As String In pa_Buttons
            Dim lb_First As Boolean = ls_Button.StartsWith("-")
            Dim la_Part() As String = ls_Button.TrimStart("-"c).Split("="c)
            If Not pc_Roots.ContainsKey(la_Part(0)) Then pc_Roots(la_Part(0)) = fp_NewTool("B", la_Part(0), la_Part(1))
            pc_Roots(la_Part(0)).SharedPropsInternal.ToolTipText = la_Part(2)
            pc_Roots(la_Part(0)).SharedPropsInternal.DisplayStyle = ToolDisplayStyle.TextOnlyAlways
            Dim lv_Instance As ToolBase = fp_NewTool("B", la_Part(0), Nothing)
            lv_Instance.InstanceProps.IsFirstInGroup = lb_First
            lv_Bar.NonInheritedTools.AddRange(New ToolBase() {lv_Instance})
        Next
        lv_Bar.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[True]
        Return lv_Bar
    End Function

    Private Sub fp_SetDockArea(ByVal pv_Area As UltraToolbarsDockArea, ByVal ps_Name As String, ByVal pv_Position As DockedPosition)
        pv_Area.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        pv_Area.DockedPosition = pv_Position
        pv_Area.Name = ps_Name
        pv_Area.ToolbarsManager = Me.MainMenu
    End Sub

End Class
