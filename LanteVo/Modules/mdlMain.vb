Option Strict Off
Option Explicit On

''' <summary>How the program shows its windows (start-up: Startup.vb).</summary>
Partial Module mdlMain

    ''' <summary>Child windows are shown as tabs in the main window.</summary>
    Public gb_TabMdi As Boolean = True
    ''' <summary>Screens are separate windows instead of children of the main window.</summary>
    Public gb_NonMdi As Boolean = False

    ''' <summary>The open timer windows: each joins it when it loads and leaves it when it closes (frmTimer).</summary>
    Public ReadOnly Forms As New FormsCollection

End Module
