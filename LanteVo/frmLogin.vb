Option Strict Off
Option Explicit On

''' <summary>
''' Asks for a user ID and password and logs the user in to the open company. LoginSuccess
''' tells the caller whether it worked; on success gs_UserID and gs_LoginID name the user.
''' </summary>
Partial Public Class frmLogin
    Inherits System.Windows.Forms.Form

    Public LoginSuccess As Boolean = False
    ' Wrong entries allowed before the dialog gives up.
    Private Const fi_MaxTries As Integer = 3
    Private fi_Tries As Integer = 0

    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.ApplicationName & " Login"
        lblCompany.Text = Trim(gs_CoName)
        If gs_LoginID <> "" Then txtUserID.Text = gs_LoginID
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim ls_UserID As String

        If txtUserID.Text.Trim = "" Then
            MessageBox.Show("Please enter your user ID.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtUserID.Focus()
            Exit Sub
        End If

        ls_UserID = gf_CheckLogin(txtUserID.Text, txtPassword.Text)
        If ls_UserID <> "" Then
            gs_UserID = ls_UserID
            gs_LoginID = ls_UserID
            LoginSuccess = True
            Me.Close()
            Exit Sub
        End If

        fi_Tries += 1
        If fi_Tries >= fi_MaxTries Then
            MessageBox.Show("Login failed.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        Else
            MessageBox.Show("The user ID or password is not correct.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPassword.Text = ""
            txtPassword.Focus()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        LoginSuccess = False
        Me.Close()
    End Sub

End Class
