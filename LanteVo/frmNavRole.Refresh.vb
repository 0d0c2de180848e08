' Swaps the form's background and main panel images to match the current theme, building each
' image file name from the theme name under the load path.
Option Strict Off

Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports BQExpenseWiz2013
Imports BQEFSWiz2013
Imports BQSFSWiz2013
Imports BQUserManagment2013

Partial Public Class frmNavRole
    Inherits System.Windows.Forms.Form


    '/////////////////////////
    '// Method: BQRefresh
    '// Purpose: To refresh the background of the screen when the theme changes in setting.
    '/////////////////////////

    Friend Sub BQRefresh()


        ' Theme suffix for file names: empty for "Blue", otherwise an underscore plus the theme,
        ' so "Ocean" gives "_Ocean".
        Dim ls_theme_color As String

        If gs_CurrentTheme = "Blue" Then
            ls_theme_color = ""

        Else
            ls_theme_color = "_" & gs_CurrentTheme

        End If

        ' The old image is held and disposed only after the form points at its replacement, so the
        ' form never holds a disposed image.
        Dim lo_old_form_image As Image = Me.BackgroundImage
        ' Only these three themes get a form background image; every other theme clears it.
        If gs_CurrentTheme = "Ocean" Or gs_CurrentTheme = "ClearSky" Or gs_CurrentTheme = "Venice" Then
            Me.BackgroundImage = Image.FromFile(fs_LoadPath & "\NavRole_background" & ls_theme_color & ".jpg")
        Else
            Me.BackgroundImage = Nothing
        End If
        If lo_old_form_image IsNot Nothing Then lo_old_form_image.Dispose()
        ' The panel image uses the same suffix, e.g. "NavRole.jpg" for Blue or
        ' "NavRole_Venice.jpg" for Venice.
        gp_SetBackImage(Me.PnlMain1, fs_LoadPath & "\NavRole" & ls_theme_color & ".jpg")
        Me.Refresh()

    End Sub

End Class
