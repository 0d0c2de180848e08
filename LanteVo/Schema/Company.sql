-- The company database: one SQLite file per company, reached through the OLE DB stand-in
-- (stubs/OleDb) as a Jet database. Each statement ends with a semicolon, and no other semicolon
-- appears, so the script can be run piece by piece split on semicolons. The tables come first,
-- then the rows every new company starts with.
-- Types: TEXT (text, compared without regard to case), LONGTEXT (memo), GUID, DATETIME (Jet day
-- numbers), CURRENCY, DOUBLE, SHORT (Jet Integer, -1/0 for yes/no flags), LONG (Jet Long).

CREATE TABLE BQSTABLE (
  ParamName TEXT COLLATE NOCASE PRIMARY KEY,
  ParamValue LONGTEXT COLLATE NOCASE
);

CREATE TABLE Company (
  CompanyID LONG PRIMARY KEY,
  CompanyName TEXT COLLATE NOCASE,
  Address1 TEXT COLLATE NOCASE,
  Address2 TEXT COLLATE NOCASE,
  City TEXT COLLATE NOCASE,
  State TEXT COLLATE NOCASE,
  Zip TEXT COLLATE NOCASE,
  Phone TEXT COLLATE NOCASE,
  Fax TEXT COLLATE NOCASE,
  Email TEXT COLLATE NOCASE,
  ClosingDate DATETIME
);

CREATE TABLE BQLicense (
  ProductCode TEXT COLLATE NOCASE PRIMARY KEY,
  LicKey TEXT COLLATE NOCASE,
  NumofUsers TEXT COLLATE NOCASE,
  LastUpdated DATETIME
);

CREATE TABLE BQUsers (
  EmployeeID TEXT COLLATE NOCASE,
  Misc1 TEXT COLLATE NOCASE,
  Misc2 TEXT COLLATE NOCASE,
  LoginTime DATETIME
);

CREATE TABLE WebUsers (
  EmployeeID TEXT COLLATE NOCASE,
  ProductID TEXT COLLATE NOCASE,
  PRIMARY KEY (EmployeeID, ProductID)
);

CREATE TABLE SecurityTable (
  EmployeeID TEXT COLLATE NOCASE,
  ModuleID LONG,
  Settings LONGTEXT COLLATE NOCASE,
  PRIMARY KEY (EmployeeID, ModuleID)
);

CREATE TABLE Employee (
  EmployeeID TEXT COLLATE NOCASE PRIMARY KEY,
  EmpFName TEXT COLLATE NOCASE,
  EmpMI TEXT COLLATE NOCASE,
  EmpLName TEXT COLLATE NOCASE,
  EmpTitle TEXT COLLATE NOCASE,
  EmpCompany TEXT COLLATE NOCASE,
  EmpDepartment TEXT COLLATE NOCASE,
  EmpManager TEXT COLLATE NOCASE,
  EmpEmail TEXT COLLATE NOCASE,
  EmpBillRate CURRENCY,
  StandardHours DOUBLE,
  Status TEXT COLLATE NOCASE DEFAULT 'Active',
  IsSub SHORT DEFAULT 0,
  BQUser SHORT DEFAULT 0,
  QBLinkID TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  PTLinkID GUID COLLATE JETGUID,
  EmpMemo LONGTEXT COLLATE NOCASE
);

CREATE TABLE EmployeeGroup (
  EGID TEXT COLLATE NOCASE PRIMARY KEY,
  EGName TEXT COLLATE NOCASE,
  IsInActive SHORT DEFAULT 0,
  IsVendorGroup SHORT DEFAULT 0
);

CREATE TABLE EmployeeGroupDetail (
  EGID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE
);

CREATE TABLE EmployeeControl (
  EmployeeID TEXT COLLATE NOCASE,
  ControlType LONG,
  ControlID TEXT COLLATE NOCASE,
  Billable SHORT,
  PRIMARY KEY (EmployeeID, ControlType, ControlID)
);

CREATE TABLE Client (
  ClientID TEXT COLLATE NOCASE PRIMARY KEY,
  ClientCompany TEXT COLLATE NOCASE,
  ClientFName TEXT COLLATE NOCASE,
  ClientLName TEXT COLLATE NOCASE,
  Status TEXT COLLATE NOCASE DEFAULT 'Active',
  QBLinkID TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  PTLinkID GUID COLLATE JETGUID,
  ClientMemo LONGTEXT COLLATE NOCASE
);

CREATE TABLE ClientContact (
  ContactID GUID COLLATE JETGUID PRIMARY KEY,
  ClientID TEXT COLLATE NOCASE,
  ContactName TEXT COLLATE NOCASE,
  ContactPhone TEXT COLLATE NOCASE,
  ContactEmail TEXT COLLATE NOCASE
);

CREATE TABLE ClientGroupDetail (
  ClientID TEXT COLLATE NOCASE
);

CREATE TABLE Project (
  ProjectID TEXT COLLATE NOCASE PRIMARY KEY,
  ProjectName TEXT COLLATE NOCASE,
  ProjectCode TEXT COLLATE NOCASE,
  ParentProjectID TEXT COLLATE NOCASE,
  ClientID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE,
  ProjectStatus TEXT COLLATE NOCASE DEFAULT 'Active',
  ProjectConType TEXT COLLATE NOCASE,
  ProjectConAmt CURRENCY,
  DueDate DATETIME,
  BudgetID TEXT COLLATE NOCASE,
  EstimateID TEXT COLLATE NOCASE,
  FSID TEXT COLLATE NOCASE,
  FSExpID TEXT COLLATE NOCASE,
  TotalHours DOUBLE,
  TotalAmount CURRENCY,
  ProjectControlOff SHORT DEFAULT 0,
  TEMemoRequired SHORT DEFAULT 0,
  Use_ACfromBudgetOnly SHORT DEFAULT 0,
  Use_EmpfromBudgetOnly SHORT DEFAULT 0,
  IsPeachtreeProject SHORT DEFAULT 0,
  QBLinkID TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  PTLinkID GUID COLLATE JETGUID,
  ProjectMemo LONGTEXT COLLATE NOCASE
);

CREATE TABLE ProjectControl (
  ProjectID TEXT COLLATE NOCASE,
  ControlType LONG,
  ControlID TEXT COLLATE NOCASE,
  Billable SHORT,
  PRIMARY KEY (ProjectID, ControlType, ControlID)
);

CREATE TABLE Activity (
  ActivityID TEXT COLLATE NOCASE PRIMARY KEY,
  ActivityDescription TEXT COLLATE NOCASE,
  ActivityBillable SHORT DEFAULT -1,
  AC_MinHours DOUBLE,
  IncomeAccountID TEXT COLLATE NOCASE,
  ExpenseAccountID TEXT COLLATE NOCASE,
  IsInActive SHORT DEFAULT 0,
  Other1 TEXT COLLATE NOCASE,
  Other2 TEXT COLLATE NOCASE,
  Other3 TEXT COLLATE NOCASE,
  QBLinkID TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  PTLinkID GUID COLLATE JETGUID
);

CREATE TABLE ActivityGroup (
  AGID TEXT COLLATE NOCASE PRIMARY KEY,
  AGDesc TEXT COLLATE NOCASE,
  IsInActive SHORT DEFAULT 0
);

CREATE TABLE ActivityGroupDetail (
  AGID TEXT COLLATE NOCASE,
  ActivityID TEXT COLLATE NOCASE
);

CREATE TABLE Expense (
  ExpID TEXT COLLATE NOCASE PRIMARY KEY,
  ExpDescription TEXT COLLATE NOCASE,
  ExpBillable SHORT DEFAULT -1,
  IsInActive SHORT DEFAULT 0,
  QBLinkID TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  PTLinkID GUID COLLATE JETGUID
);

CREATE TABLE ExpenseGroup (
  XGID TEXT COLLATE NOCASE PRIMARY KEY,
  XGName TEXT COLLATE NOCASE,
  IsInActive SHORT DEFAULT 0
);

CREATE TABLE ExpenseGroupDetail (
  XGID TEXT COLLATE NOCASE,
  ExpID TEXT COLLATE NOCASE
);

CREATE TABLE Budget (
  BudgetID TEXT COLLATE NOCASE PRIMARY KEY
);

CREATE TABLE BudgetActivity (
  LineID GUID COLLATE JETGUID PRIMARY KEY,
  BudgetID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE,
  EGID TEXT COLLATE NOCASE,
  ActivityID TEXT COLLATE NOCASE,
  AGID TEXT COLLATE NOCASE,
  BADescription TEXT COLLATE NOCASE,
  BAHours DOUBLE
);

CREATE TABLE BudgetExpense (
  LineID GUID COLLATE JETGUID PRIMARY KEY,
  BudgetID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE,
  EGID TEXT COLLATE NOCASE,
  ExpID TEXT COLLATE NOCASE,
  XGID TEXT COLLATE NOCASE,
  BEDescription TEXT COLLATE NOCASE,
  BEUnits DOUBLE
);

CREATE TABLE FeeSchedule (
  FSID TEXT COLLATE NOCASE PRIMARY KEY,
  FSName TEXT COLLATE NOCASE,
  Status TEXT COLLATE NOCASE
);

CREATE TABLE FeeScheduleExp (
  FSExpID TEXT COLLATE NOCASE PRIMARY KEY,
  FSName TEXT COLLATE NOCASE,
  Status TEXT COLLATE NOCASE
);

CREATE TABLE EmployeeProjectData (
  LineID GUID COLLATE JETGUID PRIMARY KEY,
  EmployeeID TEXT COLLATE NOCASE,
  ProjectID TEXT COLLATE NOCASE,
  ID TEXT COLLATE NOCASE,
  Units DOUBLE,
  IsExpense SHORT DEFAULT 0,
  LastUpdated DATETIME,
  IsItemGroup SHORT DEFAULT 0,
  IsEmployeeGroup SHORT DEFAULT 0,
  StartDate DATETIME,
  EndDate DATETIME,
  Description TEXT COLLATE NOCASE,
  PercentComplete DOUBLE,
  TextMemo LONGTEXT COLLATE NOCASE,
  Priority SHORT,
  PredecessorTask GUID COLLATE JETGUID,
  Delay DOUBLE,
  CreatedOn DATETIME,
  HasNotification SHORT DEFAULT 0
);

CREATE TABLE TimeEntry (
  TEID GUID COLLATE JETGUID PRIMARY KEY,
  EmployeeID TEXT COLLATE NOCASE,
  ProjectID TEXT COLLATE NOCASE,
  ProjectName TEXT COLLATE NOCASE,
  ActivityID TEXT COLLATE NOCASE,
  TEDate DATETIME,
  TEHours DOUBLE,
  aHours DOUBLE,
  TEBillRate CURRENCY,
  WUD CURRENCY,
  TEDescription LONGTEXT COLLATE NOCASE,
  TEMemo LONGTEXT COLLATE NOCASE,
  QBLinkID TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  TEBill SHORT,
  TEOverTime SHORT DEFAULT 0,
  TETax1 SHORT DEFAULT 0,
  TETax2 SHORT DEFAULT 0,
  TETax3 SHORT DEFAULT 0,
  ApprovalStatus LONG,
  PTLinkID GUID COLLATE JETGUID,
  TransactionID GUID COLLATE JETGUID
);

CREATE TABLE ExpenseLog (
  ELID GUID COLLATE JETGUID PRIMARY KEY,
  EmployeeID TEXT COLLATE NOCASE,
  ProjectID TEXT COLLATE NOCASE,
  ExpID TEXT COLLATE NOCASE,
  ELDate DATETIME,
  ELDescription LONGTEXT COLLATE NOCASE,
  QBLinkID TEXT COLLATE NOCASE,
  ElUnits DOUBLE,
  ELCost CURRENCY,
  ELMarkup CURRENCY,
  ELChgAmt CURRENCY,
  ELBillable SHORT,
  ELTax1 SHORT DEFAULT 0,
  ELTax2 SHORT DEFAULT 0,
  ELTax3 SHORT DEFAULT 0,
  ApprovalStatus LONG,
  PTLinkID GUID COLLATE JETGUID,
  TransactionID GUID COLLATE JETGUID
);

CREATE TABLE WorkFlow (
  LinkedRecordID TEXT COLLATE NOCASE,
  EntryType LONG,
  WorkFlowType TEXT COLLATE NOCASE,
  WorkFlowAction LONG,
  SentTo TEXT COLLATE NOCASE,
  LastUpdated DATETIME
);

CREATE TABLE TransactionTable (
  TransactionID GUID COLLATE JETGUID PRIMARY KEY,
  TransactionInvNum TEXT COLLATE NOCASE,
  ClientID TEXT COLLATE NOCASE,
  ProjectID TEXT COLLATE NOCASE,
  ProjectPO TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  TransactionDate DATETIME,
  InvoiceDate DATETIME,
  PayID TEXT COLLATE NOCASE,
  SubmittedBy TEXT COLLATE NOCASE,
  TransactionInvBillAmt CURRENCY,
  TransactionInvDiscount CURRENCY,
  ServiceAmt CURRENCY,
  ServiceTaxAmt CURRENCY,
  ExpAmt CURRENCY,
  ExpTaxAmt CURRENCY,
  MainServiceTaxAmt CURRENCY,
  MainExpenseTaxAmt CURRENCY,
  InvRetainerAmtApplied CURRENCY,
  TransactionManInv SHORT DEFAULT 0,
  TransactionManInvMiscAmt CURRENCY,
  TransactionManInvPaidToday CURRENCY,
  TransactionJointInv SHORT DEFAULT 0,
  FixedFee SHORT DEFAULT 0,
  IsDraft SHORT DEFAULT 0,
  isLateFeeInvoice SHORT DEFAULT 0,
  PTLinkID GUID COLLATE JETGUID,
  LastUpdated DATETIME
);

CREATE TABLE TransactionArchive (
  ClientID TEXT COLLATE NOCASE
);

CREATE TABLE ManInvDetail (
  TransactionID GUID COLLATE JETGUID,
  ManInvLineNum LONG,
  ManInvItemID TEXT COLLATE NOCASE,
  ManInvDetailDesc LONGTEXT COLLATE NOCASE,
  ManInvDetailAmt CURRENCY,
  ManInvDetailTaxAmt CURRENCY,
  ManInvDetailTot CURRENCY,
  ExpFlag SHORT DEFAULT 0
);

CREATE TABLE RetainerHistory (
  RetainerID GUID COLLATE JETGUID PRIMARY KEY,
  TransactionID GUID COLLATE JETGUID,
  ClientID TEXT COLLATE NOCASE,
  ProjectID TEXT COLLATE NOCASE,
  RetainerDate DATETIME,
  RetainerAmt CURRENCY,
  RetainerMemo LONGTEXT COLLATE NOCASE
);

CREATE TABLE RecurringSchedules (
  TransactionID GUID COLLATE JETGUID PRIMARY KEY,
  EmployeeID TEXT COLLATE NOCASE,
  ProjectID TEXT COLLATE NOCASE,
  StartDate DATETIME,
  ProcessCounter LONG DEFAULT 0,
  RecurOption LONG,
  RecurValue DOUBLE,
  RecurInterval LONG,
  isInActive SHORT DEFAULT 0
);

CREATE TABLE Payment (
  PayID TEXT COLLATE NOCASE PRIMARY KEY,
  ClientID TEXT COLLATE NOCASE,
  PayDate DATETIME,
  PayAmt CURRENCY,
  PayMethod TEXT COLLATE NOCASE,
  PayRef TEXT COLLATE NOCASE,
  MYOBLinkID LONG,
  PayMemo TEXT COLLATE NOCASE,
  PayCliNote TEXT COLLATE NOCASE,
  IsLegacy SHORT DEFAULT 0,
  PTLinkID GUID COLLATE JETGUID,
  APTransactionID GUID COLLATE JETGUID
);

CREATE TABLE PaymentArchive (
  ClientID TEXT COLLATE NOCASE
);

CREATE TABLE PurchaseOrder (
  POID TEXT COLLATE NOCASE PRIMARY KEY,
  MYOBLinkID LONG,
  VendorID TEXT COLLATE NOCASE,
  PODate DATETIME,
  PTLinkID GUID COLLATE JETGUID,
  ClientID TEXT COLLATE NOCASE
);

-- A line of a purchase order: the expense item, what it is, how many at what cost, the
-- amount, for which project and client, and how many were received so far (Receive Items).
CREATE TABLE PurchaseOrderDetail (
  LineID GUID COLLATE JETGUID PRIMARY KEY,
  POID TEXT COLLATE NOCASE,
  ExpID TEXT COLLATE NOCASE,
  PODetailDesc TEXT COLLATE NOCASE,
  PODetailQty DOUBLE,
  PODetailCost CURRENCY,
  PODetailAmt CURRENCY,
  PODetailReceived DOUBLE DEFAULT 0,
  ProjectID TEXT COLLATE NOCASE,
  ClientID TEXT COLLATE NOCASE
);

CREATE TABLE ToDoTable (
  ToDoID GUID COLLATE JETGUID PRIMARY KEY,
  TaskNumber LONG,
  LinkedRecordID TEXT COLLATE NOCASE,
  EntryType LONG,
  Description TEXT COLLATE NOCASE
);

CREATE TABLE LinkedFiles (
  FileID GUID COLLATE JETGUID PRIMARY KEY,
  LinkedRecordID TEXT COLLATE NOCASE,
  EntryType LONG,
  FilePath TEXT COLLATE NOCASE
);

CREATE TABLE NotificationMembers (
  NotificationID GUID COLLATE JETGUID PRIMARY KEY,
  LinkedRecordID TEXT COLLATE NOCASE,
  EntryType LONG,
  EmployeeID TEXT COLLATE NOCASE,
  IsGroup SHORT DEFAULT 0,
  NotifyUpon LONG,
  NotificationMethod LONG,
  LastUpdated DATETIME
);

CREATE TABLE CustomLabel (
  ScreenName TEXT COLLATE NOCASE,
  FieldNo LONG,
  Caption TEXT COLLATE NOCASE,
  ListID GUID COLLATE JETGUID,
  UIType TEXT COLLATE NOCASE,
  cFieldType TEXT COLLATE NOCASE,
  FieldSize LONG,
  PRIMARY KEY (ScreenName, FieldNo)
);

CREATE TABLE CustomddList (
  ListID GUID COLLATE JETGUID PRIMARY KEY,
  ListName TEXT COLLATE NOCASE UNIQUE,
  LastUpdated DATETIME
);

CREATE TABLE CustomddListDetail (
  ListDetailID GUID COLLATE JETGUID PRIMARY KEY,
  ListID GUID COLLATE JETGUID,
  Description TEXT COLLATE NOCASE,
  LastUpdated DATETIME,
  UNIQUE (ListID, Description)
);

CREATE TABLE AccountTypeList (
  AccountTypeID SHORT PRIMARY KEY,
  AccountTypeName TEXT COLLATE NOCASE,
  ExcludeFromBalanceSheet SHORT DEFAULT 0,
  LastUpdated DATETIME
);

CREATE TABLE AccountList (
  AccountID TEXT COLLATE NOCASE PRIMARY KEY,
  AccountTypeID SHORT,
  AccountName TEXT COLLATE NOCASE,
  ParentAccountID TEXT COLLATE NOCASE,
  AccountDesc TEXT COLLATE NOCASE,
  OpenBalance CURRENCY,
  OpenBalanceDate DATETIME,
  IsInActive SHORT DEFAULT 0,
  LastUpdated DATETIME,
  QBLinkID TEXT COLLATE NOCASE,
  SBALinkID GUID COLLATE JETGUID,
  PTLinkID GUID COLLATE JETGUID,
  MYOBLinkID LONG,
  AccountLevel SHORT,
  ExcludeFromBalanceSheet SHORT DEFAULT 0,
  IsSystemType SHORT DEFAULT 0,
  LastJournalEntryNumber LONG
);

CREATE TABLE APTransactionTable (
  APTransactionID GUID COLLATE JETGUID PRIMARY KEY,
  TransactionType LONG,
  TransactionDate DATETIME,
  ParentAccountID TEXT COLLATE NOCASE,
  PayeeType LONG,
  PayeeID TEXT COLLATE NOCASE,
  Ref TEXT COLLATE NOCASE,
  CheckID TEXT COLLATE NOCASE,
  TransactionAmount CURRENCY,
  TransactionMemo TEXT COLLATE NOCASE,
  IsPrinted SHORT DEFAULT 0,
  CreatedOn DATETIME,
  LastUpdated DATETIME,
  LastUpdatedBy TEXT COLLATE NOCASE
);

CREATE TABLE APTransactionDetails (
  APTransDetailID GUID COLLATE JETGUID PRIMARY KEY,
  APTransactionID GUID COLLATE JETGUID,
  TransactionType LONG,
  TransactionDate DATETIME,
  DueDate DATETIME,
  ThisAccountID TEXT COLLATE NOCASE,
  DebitAccountID TEXT COLLATE NOCASE,
  CreditAccountID TEXT COLLATE NOCASE,
  DebitAmount CURRENCY,
  CreditAmount CURRENCY,
  PayeeType LONG,
  PayeeID TEXT COLLATE NOCASE,
  Ref TEXT COLLATE NOCASE,
  TransactionMemo TEXT COLLATE NOCASE,
  IsCleared SHORT DEFAULT 0,
  ReconID GUID COLLATE JETGUID,
  CreatedOn DATETIME,
  LastUpdated DATETIME,
  LastUpdatedBy TEXT COLLATE NOCASE
);

CREATE TABLE Deposit (
  DepositTransactionID GUID COLLATE JETGUID PRIMARY KEY,
  APTransactionID GUID COLLATE JETGUID,
  TransactionDate DATETIME,
  DepositToAccountID TEXT COLLATE NOCASE,
  DepositTotal CURRENCY,
  TransactionMemo TEXT COLLATE NOCASE,
  CreatedOn DATETIME,
  LastUpdated DATETIME,
  LastUpdatedBy TEXT COLLATE NOCASE
);

CREATE TABLE DepositDetails (
  DepositDetailTransactionID GUID COLLATE JETGUID PRIMARY KEY,
  DepositTransactionID GUID COLLATE JETGUID,
  APTransDetailID GUID COLLATE JETGUID,
  TransactionDate DATETIME,
  DepositFromAccountID TEXT COLLATE NOCASE,
  DepositorType LONG,
  DepositorID TEXT COLLATE NOCASE,
  PayID TEXT COLLATE NOCASE,
  PaymentMethod TEXT COLLATE NOCASE,
  PayRef TEXT COLLATE NOCASE,
  Amount CURRENCY,
  TransactionMemo TEXT COLLATE NOCASE,
  CreatedOn DATETIME,
  LastUpdated DATETIME,
  LastUpdatedBy TEXT COLLATE NOCASE
);

CREATE TABLE Reconciliation (
  ReconID GUID COLLATE JETGUID PRIMARY KEY,
  ReconSerial LONG,
  AccountID TEXT COLLATE NOCASE,
  StatementDate DATETIME,
  TransactionDate DATETIME,
  BeginningBalance CURRENCY,
  EndingBalance CURRENCY,
  Debits CURRENCY,
  Credits CURRENCY,
  ServiceAccountID TEXT COLLATE NOCASE,
  ServiceAmount CURRENCY,
  InterestAccountID TEXT COLLATE NOCASE,
  InterestAmount CURRENCY,
  FCAccountID TEXT COLLATE NOCASE,
  FCAmount CURRENCY,
  IsDraftRecon SHORT DEFAULT 0
);

CREATE TABLE TransactionDetail (
  AccountID TEXT COLLATE NOCASE,
  Date DATETIME
);

-- A bill is posted to payables under its BillID (an APTransactionTable entry of type 2); its
-- amount is its expense lines' total, and its payments add up in BillPaidAmount.
CREATE TABLE VendorBill (
  BillID GUID COLLATE JETGUID PRIMARY KEY,
  VendorID TEXT COLLATE NOCASE,
  BillNumber TEXT COLLATE NOCASE,
  BillDueDate DATETIME,
  BillAmount CURRENCY DEFAULT 0,
  BillPaidAmount CURRENCY DEFAULT 0,
  PTLinkID GUID COLLATE JETGUID,
  BillDate DATETIME
);

-- The checks written from the bank accounts: checks (type 1) and bill payments (type 4).
CREATE VIEW CheckDetails AS SELECT CheckID AS CheckNumber, TransactionDate AS CheckDate, APTransactionID
  FROM APTransactionTable WHERE TransactionType IN (1, 4);

CREATE TABLE Messages (
  MessageID GUID COLLATE JETGUID PRIMARY KEY,
  SentTo TEXT COLLATE NOCASE,
  SentFrom TEXT COLLATE NOCASE,
  MessageText LONGTEXT COLLATE NOCASE,
  ActionType LONG,
  SentOn DATETIME,
  IsRead SHORT DEFAULT 0
);

CREATE TABLE Reminders (
  ReminderID GUID COLLATE JETGUID PRIMARY KEY,
  EmployeeID TEXT COLLATE NOCASE,
  ReminderDate DATETIME,
  Subject TEXT COLLATE NOCASE
);

CREATE TABLE Terms (
  TermsID TEXT COLLATE NOCASE PRIMARY KEY
);

-- A rate line's LineID is made by the database when the insert leaves it out (as a fee
-- schedule wizard's inserts do), like Jet's replication-ID AutoNumber.
CREATE TABLE FeeScheduleDetail (
  LineID GUID COLLATE JETGUID PRIMARY KEY DEFAULT (lower(hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)))),
  FSID TEXT COLLATE NOCASE,
  ActivityID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE,
  Rate CURRENCY
);

CREATE TABLE FeeScheduleDetailExp (
  LineID GUID COLLATE JETGUID PRIMARY KEY DEFAULT (lower(hex(randomblob(4)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(2)) || '-' || hex(randomblob(6)))),
  FSExpID TEXT COLLATE NOCASE,
  ExpID TEXT COLLATE NOCASE,
  Rate CURRENCY
);

CREATE TABLE Estimate (
  EstimateID TEXT COLLATE NOCASE PRIMARY KEY
);

CREATE TABLE EstimateActivity (
  LineID GUID COLLATE JETGUID PRIMARY KEY,
  EstimateID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE,
  ActivityID TEXT COLLATE NOCASE,
  EAHours DOUBLE
);

CREATE TABLE EstimateExpense (
  LineID GUID COLLATE JETGUID PRIMARY KEY,
  EstimateID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE,
  ExpID TEXT COLLATE NOCASE,
  EEUnits DOUBLE
);

CREATE TABLE ProjectGroupDetail (
  PGID TEXT COLLATE NOCASE,
  ProjectID TEXT COLLATE NOCASE,
  PRIMARY KEY (PGID, ProjectID)
);

CREATE TABLE ProjectJournalType (
  JournalType LONG PRIMARY KEY,
  JournalTypeName TEXT COLLATE NOCASE
);

CREATE TABLE ProjectJournal (
  JournalID GUID COLLATE JETGUID PRIMARY KEY,
  ProjectID TEXT COLLATE NOCASE,
  EmployeeID TEXT COLLATE NOCASE,
  JournalType LONG,
  LinkID TEXT COLLATE NOCASE,
  JournalDate DATETIME,
  JournalMemo LONGTEXT COLLATE NOCASE
);

CREATE TABLE BillingSchedule (
  BSID GUID COLLATE JETGUID PRIMARY KEY,
  ProjectID TEXT COLLATE NOCASE,
  BSDate DATETIME,
  BSDescription TEXT COLLATE NOCASE,
  BSAmount CURRENCY,
  BSBilled SHORT DEFAULT 0
);

-- The account types (their numbers are the account types of the accounting programs the lists are
-- exchanged with: 2 bank, 5 equity, 12 other current asset ...); income and expense types are left
-- off the balance sheet.
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (0, 'Accounts Payable', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (1, 'Accounts Receivable', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (2, 'Bank', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (3, 'Cost of Goods Sold', -1);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (4, 'Credit Card', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (5, 'Equity', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (6, 'Expense', -1);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (7, 'Fixed Asset', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (8, 'Income', -1);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (9, 'Long Term Liability', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (10, 'Non-Posting', -1);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (11, 'Other Asset', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (12, 'Other Current Asset', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (13, 'Other Current Liability', 0);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (14, 'Other Expense', -1);
INSERT INTO AccountTypeList (AccountTypeID, AccountTypeName, ExcludeFromBalanceSheet) VALUES (15, 'Other Income', -1);

-- The fixed accounts the program books to (mdlGDatabase: cUnDepositedFundAccount, cAccountsPayable,
-- cDefaultRetainerLiabilityAccount, cMainServiceTax, cServiceTax, cMainExpenseTax, cExpenseTax);
-- as system accounts they are not deleted, merged or retyped.
INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, AccountLevel, IsInActive, ExcludeFromBalanceSheet, IsSystemType) VALUES ('12000', 12, 'Undeposited Funds', 0, 0, 0, -1);
INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, AccountLevel, IsInActive, ExcludeFromBalanceSheet, IsSystemType) VALUES ('20000', 0, 'Accounts Payable', 0, 0, 0, -1);
INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, AccountLevel, IsInActive, ExcludeFromBalanceSheet, IsSystemType) VALUES ('24000', 13, 'Retainer Liability', 0, 0, 0, -1);
INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, AccountLevel, IsInActive, ExcludeFromBalanceSheet, IsSystemType) VALUES ('25500', 13, 'Main Service Tax', 0, 0, 0, -1);
INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, AccountLevel, IsInActive, ExcludeFromBalanceSheet, IsSystemType) VALUES ('25510', 13, 'Service Tax', 0, 0, 0, -1);
INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, AccountLevel, IsInActive, ExcludeFromBalanceSheet, IsSystemType) VALUES ('25600', 13, 'Main Expense Tax', 0, 0, 0, -1);
INSERT INTO AccountList (AccountID, AccountTypeID, AccountName, AccountLevel, IsInActive, ExcludeFromBalanceSheet, IsSystemType) VALUES ('25610', 13, 'Expense Tax', 0, 0, 0, -1);
