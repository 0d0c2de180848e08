Option Strict Off
Option Explicit On

''' <summary>
''' The program's global declarations: the company's custom labels, the change stamps of the
''' look-up tables, paths, product state and the enumerations the screens share.
''' </summary>
Module mdlGDecl

#Region "Enumerations"
    ''' <summary>Auto-fit style set on late-bound grids (sender.DisplayLayout.AutoFitStyle).</summary>
    Public NotInheritable Class AF_STYLE
        Public Const ResizeAllColumns As Infragistics.Win.UltraWinGrid.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
    End Class

    ''' <summary>Record type just added through a quick-add from frmAllocate.</summary>
    Public Enum QuickAddEntities
        None = 0
        Project = 1
        Employee = 2
    End Enum

    ''' <summary>Lists (and, from TimeTracking on, transactions) that the QuickBooks bridge reads (CBQQBBridge.GetDataFromQB).</summary>
    Public Enum enTables
        Employee = 0
        Vendor = 1
        CustomerSold = 2
        Job = 3
        Activity = 4
        Expense = 5
        Income = 7
        Chart_Of_Accounts = 8
        UnitsOfMeasure = 9
        [Class] = 10
        BankAccounts = 11
        PayrollPayCode = 12
        Terms = 13
        GetAllList = 14
        TimeTracking = 15
        ''' <summary>Bill lines charged to a job.</summary>
        JobExpenses = 16
    End Enum

    ''' <summary>When a message waiting for an employee is shown (gp_SendBQMessage, gp_CheckForMessages).</summary>
    Public Enum MessageActionType
        LOGS_IN = 1
        DOES_BILLING = 2
    End Enum

    ''' <summary>Screen whose notification members a NotificationMembers row belongs to (EntryType).</summary>
    Public Enum enuNotify
        Task = 1
        Project = 2
    End Enum

    ''' <summary>Kind of notification gp_ShowNotifications edits.</summary>
    Public Enum NotificationType
        Allocation = 1
        Project = 2
    End Enum

    ''' <summary>Closing states of a timer window (frmTimer.fi_ClosingState).</summary>
    Public Enum eFormState
        Normal = 0
        CancelEnabled = 1
        ClosingInprogress = 2
    End Enum

    ''' <summary>Form placement passed to gp_SetFormPosition (Left: the form's own minimum width).</summary>
    Public Enum SetPosition
        Left = 0
    End Enum


    ''' <summary>AP transaction types (APTransactionDetails.TransactionType; deposits use 3).</summary>
    Public Enum TransactionType
        Check = 1
        Bill = 2
        Deposit = 3
        BillPayment = 4
        JournalEntry = 7
        ''' <summary>The split parent line of a journal entry (the bank side of a deposit).</summary>
        JRNL_PARENT_ENTRY = 20
    End Enum
#End Region

#Region "Custom labels (index 0: the record's name; gp_FloodCustomLabels fills them)"
    Public gs_Project_CusLabels(50) As String
    Public gs_Employee_CusLabels(50) As String
    Public gs_Client_CusLabels(50) As String
    Public gs_Vendor_CusLabels(50) As String
    Public gs_Company_CusLabels(50) As String
    Public gs_ActivityCode_CusLabels(50) As String
    Public gs_ExpenseCode_CusLabels(50) As String
    Public gs_Budget_Cuslabels(50) As String
    Public gs_TimeEntry_CusLabels(50) As String
    Public gs_ExpenseLog_CusLabels(50) As String
    Public gs_Estimate_Cuslabels(50) As String
    Public gs_PO_Cuslabels(50) As String
    Public gs_ClientContact_CusLabels(50) As String
#End Region

#Region "Paths, company and product"
    Public AppPath As String = System.Windows.Forms.Application.StartupPath
    Public gsHelpFilePath As String = ""
    Public gs_ReportDir As String = ""
    Public gs_ReportDesigner As String = ""
    Public gs_SelectedRptPath As String = ""
    Public gs_NetLogPath As String = ""
    Public gs_CoName As String = ""
    Public gs_CoAddress As String = ""
    Public gs_CoAddress2 As String = ""
    Public gs_CoCity As String = ""
    Public gs_CoState As String = ""
    Public gs_CoZip As String = ""
    Public gs_CoPhone As String = ""
    Public gs_CoFax As String = ""
    Public gs_CoEmail As String = ""
    Public gs_ClosingDate As String = "01/01/1900"
    ''' <summary>Number of licensed users; 1 is the single-user edition, below 5 the basic one.</summary>
    Public gvi_NumOfPaidUsers As Integer = 0
    ''' <summary>Digits after the decimal point of amounts.</summary>
    Public CurrencyFormat As Integer = Globalization.NumberFormatInfo.CurrentInfo.CurrencyDecimalDigits
#End Region

#Region "User interface state"
    Public gc_FormColor As Color = SystemColors.Control
    Public gs_CurrentTheme As String = "Blue"
    Public gi_CurrentDpi As Integer = 96
    Public gb_UserPrinter As Boolean = False
    Public gb_formLoaded As Boolean = False
    Public gs_SkipExitWarn As String = ""
    Public gb_AskForRestart As Boolean = False
    Public gb_Allow As Boolean = False
    Public gb_PauseBackgroundProcess As Boolean = False
    Public gbTBSpellClosedByUser As Boolean = False
    Public gs_NewlyAddedRecord As String = ""
    Public gs_ACPrefix As String = ""
    ''' <summary>Earliest date a task line may start on.</summary>
    Public gd_IntialDate As Date = #1/1/1900#
    Public gd_RecurringDate As Date = Now.Date
    Public gi_TimerControlObject As Object = Nothing
    Public g_objBQQB As Object = Nothing
    Public objBQInstrumentGlobal As Object = Nothing
    Public g_objAutoComp As New clsAutoComplete
#End Region

#Region "Change stamps of the look-up tables (the background worker compares them)"
    Public g_dtEmployee As Date = Now
    Public g_dtClient As Date = Now
    Public g_dtProject As Date = Now
    Public g_dtEG As Date = Now
    Public g_dtCG As Date = Now
    Public g_dtPG As Date = Now
    Public g_dtAG As Date = Now
    Public g_dtEXG As Date = Now
    Public g_dtFeeSchedule As Date = Now
    Public g_dtFeeScheduleExp As Date = Now
    Public g_dtToDo As Date = Now
    Public g_dtPayment As Date = Now
    Public g_dtBudget As Date = Now
    Public g_dtCliContact As Date = Now
    Public g_dtSetting As Date = Now
    Public g_dtCurrency As Date = Now
    Public g_dtActivity As Date = Now
    Public g_dtExpense As Date = Now
    Public g_dtTerms As Date = Now
    Public g_dtBillRev As Date = Now
    Public g_dtEstimate As Date = Now
    Public g_dtProjectJournalType As Date = Now
    Public g_dtVendorBills As Date = Now
    Public g_dtAccounts As Date = Now
    ''' <summary>UTC time of the last check for messages.</summary>
    Public g_dtMessages As Date = Now.ToUniversalTime
#End Region

End Module

''' <summary>Database engine behind a connection (BQConnection, TimeEntry).</summary>
Public Enum DataBaseType
    MSAccess = 0
    SQL = 1
End Enum
