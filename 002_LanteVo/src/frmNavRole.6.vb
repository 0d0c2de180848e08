Option Strict Off
Option Explicit On

Imports System.Threading
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmNavRole
    Inherits System.Windows.Forms.Form

    Private Sub fp_FillData()
    End Sub

    Friend Sub fp_FillTreeNode()
    End Sub

    Private Sub fp_SetSecurity()
    End Sub

End Class
