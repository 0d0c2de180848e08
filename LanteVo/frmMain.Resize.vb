Option Strict Off
Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Events and Methods"

    ''' <summary>The timer windows hidden with this window when it was minimized.</summary>
    Private ReadOnly fo_HiddenTimers As New List(Of Form)

    ''' <summary>
    ''' SizeChanged also fires on plain resizes and on maximize, so every non-minimized change runs
    ''' the reattach branch, not only a restore.
    ''' It works on this form: DefInstance, once the form is disposed on exit, would build a new one.
    ''' Mono hides the windows a form owns when it is minimized and shows again only those it still
    ''' owns when it is restored: the timers whose owner is taken away are shown again then.
    ''' </summary>
    Private Sub frmMain_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' Every exception is swallowed, so a failed cast or a missing tool silently skips the
        ' remaining owner changes.
        Try
            'added for timer fix
            If WindowState = FormWindowState.Minimized Then
                'disconnect the owner of the timer to prevent the taskbar button from staying
                'active when the frmMain taskbar button minimized
                If gi_TimerControlObject Is Nothing = False Then
                    If gi_TimerControlObject.Owner IsNot Nothing AndAlso gi_TimerControlObject.Visible Then fo_HiddenTimers.Add(gi_TimerControlObject)
                    gi_TimerControlObject.Owner = Nothing
                End If
                ' With neither flag set, timers are searched among the MDI children. Otherwise
                ' they are searched in mdlMain.Forms.
                If gb_NonMdi = False And gb_TabMdi = False Then
                    For Each child As Form In Me.MdiChildren
                        If child.Name.ToUpper = "FRMTIMER" Then
                            child.Owner = Nothing
                        End If
                    Next
                Else
                    For Each child As Form In mdlMain.Forms
                        If child.Name.ToUpper = "FRMTIMER" Then
                            If child.Owner IsNot Nothing AndAlso child.Visible Then fo_HiddenTimers.Add(child)
                            child.Owner = Nothing
                        End If
                    Next
                End If
            Else
                For Each lf_Timer As Form In fo_HiddenTimers
                    lf_Timer.Hide()
                    lf_Timer.Show()
                Next
                fo_HiddenTimers.Clear()
                'reconnect only if always on top
                If gi_TimerControlObject Is Nothing = False Then
                    ' The cast requires a frmTimerControl whose toolbar holds a "kAlwaysOnTop"
                    ' state button.
                    If CType(CType(gi_TimerControlObject, frmTimerControl).TB.Tools("kAlwaysOnTop"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True Then
                        gi_TimerControlObject.Owner = Me
                    End If
                End If
                If gb_NonMdi = False And gb_TabMdi = False Then
                    For Each child As Form In Me.MdiChildren
                        If child.Name.ToUpper = "FRMTIMER" Then
                            frmTimerControl.Owner = Me
                            If (CType(child, frmTimer)).chkTopmost.Checked = True Then child.Owner = Me
                        End If
                    Next
                Else
                    For Each child As Form In mdlMain.Forms
                        If child.Name.ToUpper = "FRMTIMER" Then
                            frmTimerControl.Owner = Me
                            If (CType(child, frmTimer)).chkTopmost.Checked = True Then child.Owner = Me
                        End If
                    Next

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub sbFrmMain_MouseHover(sender As Object, e As System.EventArgs) Handles sbFrmMain.MouseHover
        ' Needs at least one status item. The text is copied on each hover, so the tooltip follows
        ' later text changes.
        DefInstance.sbFrmMain.Items.Item(0).ToolTipText = DefInstance.sbFrmMain.Items.Item(0).Text
    End Sub

#End Region
End Class
