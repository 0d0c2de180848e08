Option Strict Off
Option Explicit On

''' <summary>
''' The splash shown while the program starts (progress in lblProgress and pbLoad) and the
''' About box of Help > About (isCalledFromMenu, progress hidden; a click or a key closes it).
''' </summary>
Partial Public Class frmSplash
    Inherits System.Windows.Forms.Form

    Public isCalledFromMenu As Boolean = False

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim ls_Version As String = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion

        lblTitle.Text = My.Resources.ApplicationName & " 2013"
        lblVersion.Text = "Version: " & ls_Version
        If isCalledFromMenu Then
            ' The About box tells who the copy is for and whether it is licensed.
            If gb_InEvalMode Then
                lblLicence.Text = "Evaluation copy"
            Else
                lblLicence.Text = "Licensed to " & Trim(gs_CoName)
            End If
            lblLicence.Text &= vbCrLf & "Company file: " & gs_DBDir.Trim & vbCrLf & vbCrLf & "Click to close."
        Else
            lblLicence.Text = ""
        End If
    End Sub

    Private Sub frmSplash_Close(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click, lblTitle.Click, lblVersion.Click, lblLicence.Click
        If isCalledFromMenu Then Me.Close()
    End Sub

    Private Sub frmSplash_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If isCalledFromMenu Then Me.Close()
    End Sub

End Class
