Option Strict Off
Option Explicit On

''' <summary>
''' The licence state. With no licence key that can be verified the program runs as an
''' evaluation copy (gf_LicKeyCheck60 = 999). No key is made or accepted here: registration
''' (gf_ValidateAndSaveRegKey) has no licence server to ask and always refuses.
''' </summary>
Module TimeLockRegLic

    ''' <summary>"LITE", "BAS", "PRO" or "ENT".</summary>
    Public gs_ProdFlavor As String = "ENT"
    ''' <summary>Product code (its last letter is the flavour: L, B, P, E).</summary>
    Public gs_ProdCode As String = "BQ13AE"
    Public gs_ProdName As String = "VelroVio"
    Public gs_LicKey As String = ""
    Public gb_InEvalMode As Boolean = True
    Public gb_HasAPLicense As Boolean = False


    ''' <summary>0 licensed, 999 evaluation, else an error number.</summary>
    Public Function gf_LicKeyCheck60() As Integer
        ' The licence table row is read only to show the key; a key cannot be verified here.
        Try
            Dim ls_Code As String = gs_ProdCode
            If ls_Code.Length > 2 AndAlso ls_Code.Substring(ls_Code.Length - 2, 1) = "A" Then ls_Code = ls_Code.Remove(ls_Code.Length - 2, 1)
            Using lcmd As New System.Data.OleDb.OleDbCommand("SELECT LicKey FROM BQLicense WHERE ProductCode = ?", gf_Connection(Nothing))
                lcmd.Parameters.AddWithValue("?", ls_Code)
                gs_LicKey = lcmd.ExecuteScalar() & ""
            End Using
        Catch ex As Exception
            gs_LicKey = ""
        End Try

        gb_InEvalMode = True
        gs_ProdFlavor = "ENT"
        gvi_NumOfPaidUsers = 5
        gb_HasAPLicense = False
        Return 999
    End Function

    ''' <summary>Registering a key needs the licence server, which this installation does not have: always refused (1).</summary>
    Public Function gf_ValidateAndSaveRegKey(ByVal psKey As String, ByVal psCompanyName As String, ByVal psProdCode As String, ByVal psAppendCode As String) As Integer
        Return 1
    End Function

End Module
