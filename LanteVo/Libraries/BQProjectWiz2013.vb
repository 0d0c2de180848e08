Option Strict Off
Option Explicit On

Imports LanteVo

Namespace Global.BQProjectWiz2013

    ''' <summary>
    ''' The project set-up wizard: asks the new project's ID, name, client, parent project, manager,
    ''' status and due date, and adds the project.
    ''' </summary>
    Public Class ProjectWiz

        Public Property ConnectString As String = ""
        ''' <summary>The window the wizard is shown over.</summary>
        Public Property ParentMDIForm As Object
        Public Property ShowAsModal As Boolean = True
        Public Property FormBackColor As Color = Color.Empty

        ''' <summary>Runs the wizard. psAppName/psRegKey name the program's settings; pHelpFile is opened by F1.</summary>
        Public Sub LaunchMe(ByVal psAppName As String, ByVal psRegKey As String, ByVal pHelpFile As Object)
            Dim lo As New frmSetupWizard("Project Wizard", "Project", ConnectString, "Project", "ProjectID", FormBackColor)
            lo.HelpFile = pHelpFile & ""
            lo.StampKey = "G_DTPROJECT"
            lo.AddPage("New project", "Enter an ID that no other project has, the project's name and the client it is for.")
            lo.AddText("ProjectID", "Project ID", True)
            lo.AddText("ProjectName", "Project name")
            lo.AddList("ClientID", "Client", "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client WHERE Status = 'Active' OR Status IS NULL ORDER BY ClientID", True)
            lo.AddList("ParentProjectID", "Main project", "SELECT ProjectID, ProjectName FROM Project ORDER BY ProjectID")
            lo.AddPage("Management", "Who manages the project, its status and when it is due.")
            lo.AddList("EmployeeID", "Project manager", "SELECT EmployeeID, EmpFName, EmpLname FROM Employee WHERE isSub = 0 AND (Status = 'Active' OR Status IS NULL) ORDER BY EmployeeID")
            lo.AddChoice("ProjectStatus", "Status", "Active", "Hold", "Completed", "Canceled", "Inactive")
            lo.AddDate("DueDate", "Due date")
            lo.AddPage("Notes", "Anything to keep with the project (optional).")
            lo.AddMemo("ProjectMemo", "Memo")
            lo.ShowWizard(ShowAsModal, ParentMDIForm)
        End Sub

    End Class

End Namespace
