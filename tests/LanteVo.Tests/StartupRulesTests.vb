Imports System.Data.OleDb
Imports System.Globalization
Imports System.IO

''' <summary>
''' The rules the program's jobs rest on, on a company file made by its start-up code: dates as
''' the code splices them into Jet SQL, company settings, a restricted user's rights, passwords as
''' login checks them, opening a company file and the licence check.
''' </summary>
Public Class StartupRulesTests
    Implements IDisposable

    Private ReadOnly fs_File As String = TestCompany.Open()

    Private Shared Function Scalar(ByVal ps_Sql As String) As String
        Return gf_ExecuteQueryScalar(ps_Sql, cnGlobal, False)
    End Function

    ''' <summary>A date written as Jet's day number is found again by a #US date# literal, whatever the culture's order.</summary>
    <Fact>
    Public Sub DatesSplicedIntoSql_FindTheRowWhateverTheCultureWritesFirst()
        Dim lo_Culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Try
            Dim ld As New Date(2025, 2, 3, 18, 0, 0)
            gf_ExecuteQuery("INSERT INTO BQUsers (EmployeeID, LoginTime) VALUES ('E1', " & gf_GetDecimalDate(ld) & ")", cnGlobal)
            Assert.Equal("02/03/2025", MakeUSDATE(ld.ToString))
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM BQUsers WHERE LoginTime = #" & MakeUSDATE(ld, True) & "#"))
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM BQUsers WHERE LoginTime >= #" & MakeUSDATE(ld) & "# AND LoginTime < #" & MakeUSDATE(ld.AddDays(1)) & "#"))
            Assert.Equal("0", Scalar("SELECT COUNT(*) FROM BQUsers WHERE LoginTime < #" & MakeUSDATE(ld) & "#"))
            Assert.Equal("2025-02-03 18:00:00", gf_ConvertDateToISOFormat(ld))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = lo_Culture
        End Try
    End Sub

    <Fact>
    Public Sub Settings_ASecondWriteReplacesTheFirst_MissingOrNotANumberGivesTheDefault()
        Assert.Equal(1, ff_WriteSettings("REMINDER", "WEEKLYON", "FRIDAY"))
        Assert.Equal(1, ff_WriteSettings("REMINDER", "WEEKLYON", "monday"))
        Assert.Equal("monday", gf_GetSettings("REMINDER", "WEEKLYON", "String", "x"))
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM BQSTABLE WHERE ParamName = 'REMINDER_WEEKLYON'"))
        Assert.Equal("MONDAY", gf_GetSettings("REMINDER", "DAYON", "String", "MONDAY"))
        ff_WriteSettings("CURRENCY", "DECIMALPLACES", "two")
        Assert.Equal("2", gf_GetSettings("CURRENCY", "DECIMALPLACES", "Number", "2"))
    End Sub

    ''' <summary>A user's rows give his flags (module 0 starts with the password); a module without a row is allowed; SUPERVISOR may do everything.</summary>
    <Fact>
    Public Sub RestrictedUser_GetsTheFlagsOfHisRows_Supervisor_Everything()
        gf_ExecuteQuery("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES ('E1', 0, '" & DoEncrypt("pw") & "|0|1|False')", cnGlobal)
        gf_ExecuteQuery("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES ('E1', 35, '0')", cnGlobal)
        gs_UserID = "E1"
        gb_SecurityOn = True
        gp_fillSecurityArrays()
        Assert.Equal({1, 0, 1, 0, 1}, {gi_MainSec(0), gi_MainSec(1), gi_MainSec(2), gi_MainSec(3), gi_MainSec(4)})
        Assert.Equal(0, gi_LogViewerSec(0))
        Assert.Equal(1, gi_ClientSec(1))

        gs_UserID = "SUPERVISOR"
        gp_fillSecurityArrays()
        Assert.Equal({1, 1, 1}, {gi_MainSec(1), gi_MainSec(3), gi_LogViewerSec(0)})
    End Sub

    ''' <summary>The password stored encoded is accepted in any case unless GENERAL/MPCS makes case matter; others are refused.</summary>
    <Fact>
    Public Sub Login_TakesTheStoredPassword_RefusesAWrongOneAndAUserWithoutASeat()
        gf_ExecuteQuery("INSERT INTO Employee (EmployeeID, BQUser) VALUES ('E1', -1)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO Employee (EmployeeID, BQUser) VALUES ('E2', 0)", cnGlobal)
        gf_ExecuteQuery("INSERT INTO SecurityTable (EmployeeID, ModuleID, Settings) VALUES ('E1', 0, '" & DoEncrypt("Secret9") & "|1')", cnGlobal)
        Assert.Equal("Secret9", DoDecrypt(Scalar("SELECT Settings FROM SecurityTable WHERE EmployeeID = 'E1'").Split("|"c)(0)))

        Assert.Equal("E1", gf_CheckLogin("e1", "SECRET9"))
        Assert.Equal("", gf_CheckLogin("E1", "Secret"))
        Assert.Equal("", gf_CheckLogin("E2", ""))
        Assert.Equal("SUPERVISOR", gf_CheckLogin("supervisor", ""))
        ff_WriteSettings("GENERAL", "MPCS", "-1")
        Assert.Equal("", gf_CheckLogin("E1", "SECRET9"))
        Assert.Equal("E1", gf_CheckLogin("E1", "Secret9"))
    End Sub

    ''' <summary>The new company file holds the schema's tables and is the open company; a file that is no company file is refused and the open one stays.</summary>
    <Fact>
    Public Sub NewCompanyFile_IsOpen_AnotherKindOfFileIsRefused()
        Assert.Equal(ConnectionState.Open, cnGlobal.State)
        Assert.Equal("JET", gs_DataProvider)
        Assert.Equal(fs_File.Replace("/", "\"), gs_DBDir)
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM Client"))

        Dim ls_Other As String = Path.Combine(Path.GetDirectoryName(fs_File), Guid.NewGuid().ToString("N") & ".mdb")
        File.WriteAllText(ls_Other, "not a company")
        Assert.Equal(-1, gf_OpenCompanyFile(ls_Other))
        Assert.Equal(fs_File.Replace("/", "\"), gs_DBDir)
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM Client"))
    End Sub

    ''' <summary>With no key the program runs as an evaluation copy; registering always fails here.</summary>
    <Fact>
    Public Sub Licence_EvaluationWithNoKey_RegistrationRefused()
        Assert.Equal(999, gf_LicKeyCheck60())
        Assert.True(gb_InEvalMode)
        Assert.NotEqual(0, gf_ValidateAndSaveRegKey("ABCD-EFGH-IJKL-MNOP", "Acme", gs_ProdCode, ""))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gs_UserID = "SUPERVISOR"
        gb_SecurityOn = False
        gp_fillSecurityArrays()
        If cnGlobal IsNot Nothing Then cnGlobal.Close()
    End Sub

End Class
