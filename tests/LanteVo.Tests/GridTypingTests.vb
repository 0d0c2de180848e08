' Creates a custom list through the dialog's toolbar. It then types an item into the list's detail
' grid the way a user would, going through the cell editor and committing the row. Finally it
' checks that the item reached the database.
Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports LanteVo

''' <summary>Typing into a screen's grid as the user does: F2 (or a key) opens the cell's editor, the text goes in it.</summary>
Public Class GridTypingTests

    <Fact>
    Public Sub CustomList_ItemTypedIntoTheListItemsGridIsSaved()
        TestCompany.Open()
        Using lDialogs As New Dialogs(), lf As New frmGenDialog(frmGenDialog.DlgType.CustomList)
            lf.Show()
            For Each ls_Key As String In {"kNew", "kSave"}
                If ls_Key = "kSave" Then lf.utxtListName.Text = "Colors"
                ' OnToolClick is non-public on the toolbar manager, so reflection raises the same
                ' event a click would; kNew runs first, and the list name is filled in just before
                ' kSave.
                GetType(UltraToolbarsManager).GetMethod("OnToolClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lf.TB, New Object() {lf.TB.Tools(ls_Key)})
            Next
            Dim lGrid As UltraGrid = lf.gridCustomListDetail
            ' AddNew gives the grid a fresh row, so EnterEditMode has a cell to open.
            lGrid.DisplayLayout.Bands(0).AddNew()
            Assert.True(lGrid.PerformAction(UltraGridAction.EnterEditMode))
            lGrid.Controls.OfType(Of DataGridView)().Single().EditingControl.Text = "Red"
            ' Leaving edit mode writes the editor's text into the cell, and committing the row
            ' then stores it; the count query checks the result of both steps.
            lGrid.PerformAction(UltraGridAction.ExitEditMode)
            lGrid.PerformAction(UltraGridAction.CommitRowIfChanged)
            Assert.Equal("1", gf_ExecuteQueryScalar("SELECT COUNT(*) FROM CustomddListDetail WHERE Description = 'Red'", cnGlobal, False))
        End Using
    End Sub

End Class
