Option Strict Off
Option Explicit On

Imports LanteVo

Namespace Global.BQEmployeeWiz2013

    ''' <summary>
    ''' The employee set-up wizard: asks the new employee's ID, name, title, department, e-mail,
    ''' bill rate and standard hours, and adds the employee.
    ''' </summary>
    Public Class EmployeeWiz

        Public Property ConnectString As String = ""
        ''' <summary>The window the wizard is shown over.</summary>
        Public Property ParentMDIForm As Object
        Public Property ShowAsModal As Boolean = True
        Public Property FormBackColor As Color = Color.Empty

        ''' <summary>Runs the wizard. psAppName/psRegKey name the program's settings; pHelpFile is opened by F1.</summary>
        Public Sub LaunchMe(ByVal psAppName As String, ByVal psRegKey As String, ByVal pHelpFile As Object)
            Dim lo As New frmSetupWizard("Employee Wizard", "Employee", ConnectString, "Employee", "EmployeeID", FormBackColor)
            lo.HelpFile = pHelpFile & ""
            lo.StampKey = "G_DTEMPLOYEE"
            lo.SetFixed("isSub", 0)
            lo.SetFixed("BQUser", 0)
            lo.AddPage("New employee", "Enter an ID that no other employee or vendor has, and the employee's name.")
            lo.AddText("EmployeeID", "Employee ID", True)
            lo.AddText("EmpFName", "First name")
            lo.AddText("EmpMI", "Middle initial")
            lo.AddText("EmpLname", "Last name")
            lo.AddPage("Work", "The employee's title, department and e-mail address.")
            lo.AddText("EmpTitle", "Title")
            lo.AddText("EmpDepartment", "Department")
            lo.AddText("EmpEmail", "E-mail")
            lo.AddChoice("Status", "Status", "Active", "Inactive")
            lo.AddPage("Rates and hours", "The rate the employee's time is billed at and the hours of a standard week.")
            lo.AddNumber("EmpBillRate", "Bill rate")
            lo.AddNumber("StandardHours", "Standard hours", "40")
            lo.ShowWizard(ShowAsModal, ParentMDIForm)
        End Sub

    End Class

End Namespace
