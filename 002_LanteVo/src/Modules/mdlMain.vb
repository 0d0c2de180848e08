Option Strict Off
Option Explicit On

''' <summary>How the program shows its windows (start-up: Startup.vb).</summary>
Partial Module mdlMain

    ''' <summary>Child windows are shown as tabs in the main window.</summary>
    Public gb_TabMdi As Boolean = True
    ''' <summary>Screens are separate windows instead of children of the main window.</summary>
    Public gb_NonMdi As Boolean = False

    ''' <summary>The open windows that are not children of the main window.</summary>
    Public ReadOnly Property Forms() As FormsCollection
        Get
            Dim lc As New FormsCollection
            For Each lf As Form In Application.OpenForms
                If lf.MdiParent Is Nothing AndAlso Not lf.IsMdiContainer Then lc.Add(lf)
            Next
            Return lc
        End Get
    End Property

End Module
