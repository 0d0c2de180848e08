Option Strict Off
Option Explicit On

Imports LanteVo
Imports QuickBooks

Namespace Global.BQQBClient2013

    ''' <summary>
    ''' The QuickBooks bridge: connects to the QuickBooks company file, brings QuickBooks' lists, time
    ''' and job expenses into the company database and sends the company's lists and time entries to
    ''' QuickBooks, keeping each record's QuickBooks ID in its QBLinkID column so that nothing is added
    ''' twice. The company file is the one the bridge's settings name (QB_COMPANYFILE in BQSTABLE when
    ''' UseBQSTable, else COMPANYFILE= in the settings file BQSettingsPath), else
    ''' "company.QuickBooks.xml" beside the company database.
    ''' </summary>
    Public Class CBQQBBridge

        Public Property UseBQSTable As Boolean
        Public Property ConnectString As String = ""
        Public Property BQSettingsPath As String = ""
        ''' <summary>Open QuickBooks' file for this program alone while connected.</summary>
        Public Property IsQBSingleMode As Boolean
        ''' <summary>Show nothing; only the results tell how it went.</summary>
        Public Property IsSilentMode As Boolean
        Public Property UsePreferencesBQ As Boolean
        Public Property HelpFilePath As Object
        Public Property HelpID As Integer

        Private fo_File As QBCompanyFile

        ''' <summary>QuickBooks' lists as the list keeper sees them: records by ListID, with the Name among the fields.</summary>
        Private Class clsQBLists
            Implements IAccountingLists
            Private ReadOnly fo_File As QBCompanyFile
            Public Sub New(ByVal pFile As QBCompanyFile)
                fo_File = pFile
            End Sub
            Public Function Records(ByVal psList As String) As IList(Of KeyValuePair(Of String, IDictionary(Of String, String))) Implements IAccountingLists.Records
                Dim la As New List(Of KeyValuePair(Of String, IDictionary(Of String, String)))
                For Each lRec As QBRecord In fo_File.List(psList)
                    lRec.Fields("Name") = lRec.Name
                    la.Add(New KeyValuePair(Of String, IDictionary(Of String, String))(lRec.ListID, lRec.Fields))
                Next
                Return la
            End Function
            Public Function Add(ByVal psList As String, ByVal pFields As IDictionary(Of String, String)) As String Implements IAccountingLists.Add
                If Not pFields.ContainsKey("Name") Then Return fo_File.AddTxn(psList, pFields).ListID ' a transaction or a line of one
                Dim ls_Name As String = If(pFields.ContainsKey("Name"), pFields("Name"), "")
                pFields.Remove("Name")
                Return fo_File.Add(psList, ls_Name, pFields).ListID
            End Function
        End Class

        ''' <summary>The company's lists that QuickBooks keeps, for one table of the menu (GetAllList: all of them).</summary>
        Private Shared Function ff_Lists(ByVal pTable As enTables) As List(Of clsListSync)
            Dim la As New List(Of clsListSync)
            If pTable = enTables.Employee OrElse pTable = enTables.GetAllList Then
                la.Add(New clsListSync("Employees", "Employee", "EmployeeID", "QBLinkID", "isSub = 0", "Employee", "EmployeeID=Name", "EmpFName=FirstName", "EmpMI=MiddleName", "EmpLname=LastName", "EmpEmail=Email", "EmpTitle=JobTitle").Stamp("G_DTEMPLOYEE") _
                    .Fix("isSub", 0).Fix("BQUser", 0).Fix("Status", "Active").Fix("EmpBillRate", 1).Fix("EmpCostRate", 1))
            End If
            If pTable = enTables.Vendor OrElse pTable = enTables.GetAllList Then
                la.Add(New clsListSync("Vendors", "Employee", "EmployeeID", "QBLinkID", "isSub = -1", "Vendor", "EmployeeID=Name", "EmpCompany=CompanyName", "EmpFName=FirstName", "EmpLname=LastName", "EmpEmail=Email").Stamp("G_DTEMPLOYEE") _
                    .Fix("isSub", -1).Fix("BQUser", 0).Fix("Status", "Active"))
            End If
            If pTable = enTables.CustomerSold OrElse pTable = enTables.GetAllList Then
                la.Add(New clsListSync("Clients", "Client", "ClientID", "QBLinkID", "", "Customer", "ClientID=Name", "ClientCompany=CompanyName", "ClientFName=FirstName", "ClientLName=LastName").Stamp("G_DTCLIENT") _
                    .Fix("Status", "Active"))
            End If
            If pTable = enTables.Job OrElse pTable = enTables.GetAllList Then
                la.Add(New clsListSync("Projects", "Project", "ProjectID", "QBLinkID", "", "Job", "ProjectID=Name", "ProjectName=JobDesc", "ClientID=Customer").Stamp("G_DTPROJECT") _
                    .Fix("ProjectStatus", "Active"))
            End If
            If pTable = enTables.Activity OrElse pTable = enTables.GetAllList Then
                la.Add(New clsListSync("Activity codes", "Activity", "ActivityID", "QBLinkID", "", "ItemService", "ActivityID=Name", "ActivityDescription=Desc").Stamp("G_DTACTIVITY") _
                    .Fix("IsInActive", 0).Fix("ActivityBillable", -1))
            End If
            If pTable = enTables.Expense OrElse pTable = enTables.GetAllList Then
                la.Add(New clsListSync("Expense codes", "Expense", "ExpID", "QBLinkID", "", "ItemOtherCharge", "ExpID=Name", "ExpDescription=Desc").Stamp("G_DTEXPENSE") _
                    .Fix("IsInActive", 0))
            End If
            If pTable = enTables.Chart_Of_Accounts OrElse pTable = enTables.GetAllList Then
                la.Add(New clsListSync("Accounts", "AccountList", "AccountID", "QBLinkID", "", "Account", "AccountID=AccountNumber", "AccountName=Name", "AccountTypeID=AccountType", "AccountDesc=Desc").Fix("IsInActive", 0))
            End If
            Return la
        End Function

        ''' <summary>The company's records of one table of the menu that QuickBooks keeps as transactions; Nothing for the lists.</summary>
        Private Shared Function ff_Records(ByVal pTable As enTables) As clsTxnSync
            If pTable = enTables.TimeTracking Then Return New clsQBTimeTracking(AddressOf ff_List)
            If pTable = enTables.JobExpenses Then Return New clsQBJobExpenses(AddressOf ff_List)
            Return Nothing
        End Function

        ''' <summary>The list of a kind the transactions name (EMPLOYEE, VENDOR, CLIENT, PROJECT, ACTIVITY, EXPENSE).</summary>
        Private Shared Function ff_List(ByVal psKind As String) As clsListSync
            Select Case psKind
                Case "EMPLOYEE" : Return ff_Lists(enTables.Employee)(0)
                Case "VENDOR" : Return ff_Lists(enTables.Vendor)(0)
                Case "CLIENT" : Return ff_Lists(enTables.CustomerSold)(0)
                Case "PROJECT" : Return ff_Lists(enTables.Job)(0)
                Case "ACTIVITY" : Return ff_Lists(enTables.Activity)(0)
            End Select
            Return ff_Lists(enTables.Expense)(0)
        End Function

        ''' <summary>The QuickBooks company file the bridge talks to.</summary>
        Private Function ff_CompanyFilePath() As String
            Dim ls As String = ""
            If UseBQSTable Then
                ls = gf_GetSettings("QB", "COMPANYFILE", "String", "")
            ElseIf (BQSettingsPath & "") <> "" AndAlso IO.File.Exists(BQSettingsPath) Then
                For Each ls_Line As String In IO.File.ReadAllLines(BQSettingsPath)
                    If ls_Line.StartsWith("COMPANYFILE=", StringComparison.OrdinalIgnoreCase) Then ls = ls_Line.Substring(12).Trim
                Next
            End If
            If ls <> "" Then Return ls
            Dim lo As New System.Data.Common.DbConnectionStringBuilder
            lo.ConnectionString = ConnectString
            Dim ls_DB As String = If(lo.ContainsKey("Data Source"), CStr(lo("Data Source")), "")
            If ls_DB = "" Then Return ""
            Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(ls_DB)), IO.Path.GetFileNameWithoutExtension(ls_DB) & ".QuickBooks.xml")
        End Function

        Private Sub lp_Message(ByVal psText As String, ByVal pIcon As MessageBoxIcon)
            If IsSilentMode Then Exit Sub
            Dim ls_Help As String = HelpFilePath & ""
            If ls_Help <> "" AndAlso IO.File.Exists(ls_Help) Then
                MessageBox.Show(psText, "QuickBooks", MessageBoxButtons.OK, pIcon, MessageBoxDefaultButton.Button1, 0, ls_Help, HelpNavigator.TopicId, CStr(HelpID))
            Else
                MessageBox.Show(psText, "QuickBooks", MessageBoxButtons.OK, pIcon)
            End If
        End Sub

        ''' <summary>Connects (pbConnect) to QuickBooks' company file or lets it go; False when it can't be reached.</summary>
        Public Function ConnectToQB(ByVal pbConnect As Boolean) As Boolean
            If Not pbConnect Then
                If fo_File IsNot Nothing Then fo_File.Dispose()
                fo_File = Nothing
                Return True
            End If
            If fo_File IsNot Nothing Then Return True
            Try
                fo_File = QBCompanyFile.Open(ff_CompanyFilePath(), IsQBSingleMode)
                Return True
            Catch ex As Exception
                lp_Message("QuickBooks could not be reached." & vbCrLf & ex.Message & vbCrLf & vbCrLf & _
                    "Open the company file in QuickBooks and try again.", MessageBoxIcon.Exclamation)
                Return False
            End Try
        End Function

        ''' <summary>Brings one of QuickBooks' lists (an enTables value; GetAllList: all) into the company database; False when it failed.</summary>
        Public Function GetDataFromQB(ByVal pTable As Integer) As Boolean
            Return ff_Transfer(CType(pTable, enTables), False)
        End Function

        ''' <summary>Sends the company's records of one list (an enTables value; GetAllList: all) to QuickBooks; False when it failed.</summary>
        Public Function SendDataToQB(ByVal pTable As Integer) As Boolean
            Return ff_Transfer(CType(pTable, enTables), True)
        End Function

        Private Function ff_Transfer(ByVal pTable As enTables, ByVal pbSend As Boolean) As Boolean
            Dim la_Lists As List(Of clsListSync) = ff_Lists(pTable)
            Dim lo_Records As clsTxnSync = ff_Records(pTable)
            If la_Lists.Count = 0 AndAlso lo_Records Is Nothing Then
                lp_Message(My.Resources.ApplicationName & " keeps no " & pTable.ToString & " list to exchange with QuickBooks.", MessageBoxIcon.Information)
                Return False
            End If
            If fo_File Is Nothing AndAlso Not ConnectToQB(True) Then Return False
            Dim ls_Done As String = ""
            Try
                If lo_Records IsNot Nothing Then
                    ls_Done = If(pbSend, lo_Records.Send(New clsQBLists(fo_File), ConnectString), lo_Records.Receive(New clsQBLists(fo_File), ConnectString)) & vbCrLf
                End If
                For Each lo As clsListSync In la_Lists
                    If pbSend Then
                        Dim la() As Integer = lo.Send(New clsQBLists(fo_File), ConnectString)
                        ls_Done &= lo.Caption & ": " & la(0) & " sent to QuickBooks, " & la(1) & " linked to QuickBooks' own." & vbCrLf
                    Else
                        Dim la() As Integer = lo.Receive(New clsQBLists(fo_File), ConnectString)
                        ls_Done &= lo.Caption & ": " & la(0) & " added, " & la(1) & " linked to " & My.Resources.ApplicationName & "'s own" & _
                            If(la(2) > 0, ", " & la(2) & " left out (ID missing or used by another kind of record)", "") & "." & vbCrLf
                    End If
                Next
            Catch ex As Exception
                lp_Message(ls_Done & ex.Message, MessageBoxIcon.Exclamation)
                Return False
            End Try
            lp_Message(ls_Done, MessageBoxIcon.Information)
            Return True
        End Function

    End Class

End Namespace
