Option Strict Off
Option Explicit On

Imports LanteVo

Namespace Global.BQClientWiz2013

    ''' <summary>The client set-up wizard: asks the new client's ID, name and notes and adds the client.</summary>
    Public Class ClientWiz

        Public Property ConnectString As String = ""
        ''' <summary>The window the wizard is shown over.</summary>
        Public Property ParentMDIForm As Object
        Public Property ShowAsModal As Boolean = True
        Public Property FormBackColor As Color = Color.Empty

        ''' <summary>Runs the wizard. psAppName/psRegKey name the program's settings; pHelpFile is opened by F1.</summary>
        Public Sub LaunchMe(ByVal psAppName As String, ByVal psRegKey As String, ByVal pHelpFile As Object)
            Dim lo As New frmSetupWizard("Client Wizard", "Client", ConnectString, "Client", "ClientID", FormBackColor)
            lo.HelpFile = pHelpFile & ""
            lo.StampKey = "G_DTCLIENT"
            lo.SetFixed("Status", "Active")
            lo.AddPage("New client", "Enter an ID that no other client has, and the client's name.")
            lo.AddText("ClientID", "Client ID", True)
            lo.AddText("ClientCompany", "Company")
            lo.AddText("ClientFName", "First name")
            lo.AddText("ClientLName", "Last name")
            lo.AddPage("Notes", "Anything to keep with the client (optional).")
            lo.AddMemo("ClientMemo", "Memo")
            lo.ShowWizard(ShowAsModal, ParentMDIForm)
        End Sub

    End Class

End Namespace
