Option Strict Off
Option Explicit On

''' <summary>
''' The filter screen the main window's refresh names. Nothing in the program opens it, so it
''' holds only what the refresh calls.
''' </summary>
Partial Public Class frmFilter
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>The refresh the main window's timer calls while this screen is active: it has no records to read again.</summary>
    Public Sub frmFilter_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub

End Class
