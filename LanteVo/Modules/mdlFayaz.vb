Option Strict Off
Option Explicit On

''' <summary>Help.</summary>
Module mdlFayaz

    ''' <summary>
    ''' Opens the help topic in the help file (gsHelpFilePath); this installation has no help
    ''' file, and then a message says so.
    ''' </summary>
    Public Sub gp_ShowHelp(ByVal piTopicID As Integer, ByVal pForm As Form)
        If gsHelpFilePath <> "" AndAlso IO.File.Exists(gsHelpFilePath) Then
            Help.ShowHelp(pForm, gsHelpFilePath, HelpNavigator.TopicId, CStr(piTopicID))
        Else
            MessageBox.Show("The help file is not installed, so help topic " & piTopicID & " cannot be shown.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Module
