' Opens the timer control panel from the main window's Timer menu, hides it, and checks that using
' the menu again shows the same panel object rather than a new one. It then closes the panel under
' the same Dialogs scope.
Imports LanteVo

''' <summary>The main window's Timer button with the timer control panel already loaded.</summary>
Public Class TimerButtonTests

    <Fact>
    Public Sub TimerButton_ShowsTheLoadedPanelAgain()
        TestCompany.Open()
        Using lDialogs As New Dialogs()
            MainWindow.Menu("mnuViewTimer")
            Dim lPanel As frmTimerControl = gi_TimerControlObject
            Assert.True(lPanel.Visible)
            lPanel.Hide()
            MainWindow.Menu("mnuViewTimer")
            Assert.Same(lPanel, gi_TimerControlObject)
            Assert.True(lPanel.Visible)
            DialogJobsTests.ClosePanel(lPanel, lDialogs)
            Main().Hide()
        End Using
    End Sub

End Class
