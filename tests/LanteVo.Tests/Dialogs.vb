Imports System.Reflection

''' <summary>
''' While it watches, closes each modal window that opens (message boxes, input boxes, dialogs)
''' except those of the types it is told to leave, and keeps "caption: text" of each, so a test can
''' read what the program said without a box left waiting for a click.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable

    Friend ReadOnly Seen As New List(Of String)
    Private ReadOnly fo_Timer As New Timer With {.Interval = 50}
    Private ReadOnly fa_Leave As Type()

    ''' <summary>What to do with a window before it is closed (e.g. fill an input box); may be Nothing.</summary>
    Friend Answer As Action(Of Form)

    Friend Sub New(ByVal ParamArray pa_Leave As Type())
        fa_Leave = pa_Leave
        AddHandler fo_Timer.Tick, AddressOf lp_Tick
        fo_Timer.Start()
    End Sub

    Private Sub lp_Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each lf As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not fa_Leave.Contains(f.GetType())).ToList()
            Dim lo_Text As Object = lf.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(lf)
            Seen.Add(lf.Text & ": " & CStr(lo_Text))
            If Answer IsNot Nothing Then Answer(lf)
            lf.Close()
        Next
    End Sub

    ''' <summary>True when a window whose text contains <paramref name="ps_Text"/> was seen.</summary>
    Friend Function Saw(ByVal ps_Text As String) As Boolean
        Return Seen.Any(Function(s) s.Contains(ps_Text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        fo_Timer.Dispose()
    End Sub

End Class
