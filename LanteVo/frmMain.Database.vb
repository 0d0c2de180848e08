' Opens an existing database or creates a new one for the main form, then rebuilds the user's
' session around it. Both paths first clear the status bar and close open child forms. They then
' call the shared file routine with the caller's sender, and finish by flooding custom labels and
' showing the navigator when it is not loaded. Opening runs a license check and a security login,
' while creating signs in as SUPERVISOR with security off. Errors go to the shared exception
' handler, and Finally resets the wait cursor, including on early exits.
Imports System.Data.SqlClient
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports BQClientWiz2013

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub openDatabase(ByVal sender As String)

        Cursor.Current = Cursors.WaitCursor

        Try

            With Me
                .sbFrmMain.Items(0).Text = ""
                .fp_CloseOpenForms()
            End With

            fp_openDB(sender)

            Dim iBadData As Integer = 1
            iBadData = gf_LicKeyCheck60()
            ' Results 0 and 999 both pass. Any other value, such as 5, is shown, and the whole
            ' open sequence restarts with the same sender. After that, this call only makes sure
            ' the navigator is shown and returns.
            If iBadData <> 0 And iBadData <> 999 Then
                MsgBox(My.Resources.ApplicationName & " CheckTimeLock returned the error number " & iBadData, MsgBoxStyle.Critical, "TimeLock Error")

                openDatabase(sender)

                If IsLoaded("frmNavCompany", False) = False Then
                    mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(MainMenu.Tools("mnuViewNavigator"), Nothing))
                End If

                Exit Sub
            End If
            Call gp_SecurityCheck()

            ' A failed login gets one retry by reopening the database and checking again. A second
            ' failure ends the application with End.
            If gb_LoginFailed = True Then
                DefInstance.sbFrmMain.Items(0).Text = " Login failed ..."
                fp_openDB(sender)
                Call gp_SecurityCheck()
                If gb_LoginFailed = True Then
                    End
                End If
            End If

            ' The toolbar is loaded unless features without access are hidden and the user is not
            ' SUPERVISOR.
            If gb_HideFeaturesThatIDontHaveAccess And gs_UserID <> "SUPERVISOR" Then
            Else
                Call gp_LoadSaveToolbar(Me, True)
            End If

            Call gp_FloodCustomLabels("ALL")

            If IsLoaded("frmNavRole", False) = False Then
                mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(MainMenu.Tools("mnuViewNavigator"), Nothing))
            End If

        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    Private Sub NewDatabase(ByVal sender As String)

        Cursor.Current = Cursors.WaitCursor

        Try

            Dim status As Integer

            With Me
                .sbFrmMain.Items(0).Text = ""
                .fp_CloseOpenForms()
            End With

            status = fp_createNewFile(sender)
            ' A status of 2 from the create routine stops here, before any user or security state
            ' is set. Finally still restores the cursor.
            If status = 2 Then
                Exit Sub
            End If

            ' The new database starts under SUPERVISOR with security off, before the security
            ' arrays are filled and the main menu is adjusted.
            gs_UserID = "SUPERVISOR"
            gs_LoginID = "SUPERVISOR"

            gb_SecurityOn = False
            Call gp_fillSecurityArrays()

            sbFrmMain.Items(0).Text = "Loading security, please wait..."

            Call gp_ModifyMainMenu("")

            sbFrmMain.Items(0).Text = ""

            If IsLoaded("frmNavCompany", False) = False Then
                mnuView(MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(MainMenu.Tools("mnuViewNavigator"), Nothing))
                If IsLoaded("frmCompany", False) = True Then
                    If System.Windows.Forms.Application.OpenForms("frmCompany") Is Nothing = False Then
                        System.Windows.Forms.Application.OpenForms("frmCompany").BringToFront()
                    End If
                End If
            End If

            Call gp_FloodCustomLabels("ALL")

        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub

End Class
