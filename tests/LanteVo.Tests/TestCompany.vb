Imports System.IO

' The program keeps its open company and user in module globals, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A new, empty company file made by the program's own start-up code and opened as the program
''' opens it, with the supervisor logged in and security off.
''' </summary>
Friend Module TestCompany

    Friend Function Open() As String
        Dim ls_File As String = Path.Combine(Path.GetTempPath(), "VelroVioTests", Guid.NewGuid().ToString("N") & ".mdb")
        Assert.True(gf_CreateCompanyFile(ls_File))
        Assert.Equal(0, gf_OpenCompanyFile(ls_File))
        gs_UserID = "SUPERVISOR"
        gb_SecurityOn = False
        gp_fillSecurityArrays()
        Return ls_File
    End Function

End Module
