''' <summary>Letters typed in the main window fire no tool of an open screen's toolbar (only Alt and the letter would).</summary>
Public Class ToolbarTypingTests

    <Fact>
    Public Sub LetterTypedAfterNewLabel_LeavesCustomLabelsOpen()
        TestCompany.Open()
        Using ld As New Dialogs()
            Menu("mnuCustomLabel")
            Dim lf As frmSettings = frmSettings.DefInstance
            Try
                Assert.True(ClickTool(lf, "kNewLabel"))
                ' A key that reaches the main window (here its tabs of open screens).
                Dim lo_Tabs As TabControl = Controls(Main()).OfType(Of TabControl)().First()
                Dim lm As Message = Message.Create(lo_Tabs.Handle, &H102, New IntPtr(AscW("C"c)), IntPtr.Zero)
                lo_Tabs.PreProcessMessage(lm)
                Application.DoEvents()
                Assert.False(lf.IsDisposed)
                Assert.Empty(ld.Seen)
            Finally
                CloseWindows()
            End Try
        End Using
        cnGlobal.Close()
    End Sub

End Class
