Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The search box of a screen's toolbar: as the user types in it, the first row of the grid whose
''' search columns start with (or, when not pbFromStart, contain) the text becomes the active row.
''' The screen's own kGo/kSearch handling still finds the next match.
''' </summary>
Public Class Find

    Private ReadOnly fo_Manager As UltraToolbarsManager
    Private ReadOnly fs_Key As String
    Private ReadOnly fo_Grid As UltraGrid
    Private ReadOnly fa_Columns As New List(Of String)
    Private ReadOnly fb_FromStart As Boolean

    ''' <summary>
    ''' pControls: the screen's controls; pToolbar and pSearch: the toolbar and its search box;
    ''' pTable: the rows searched (its columns named in pa_Columns are searched); pGrid: the grid
    ''' showing them.
    ''' </summary>
    Public Sub New(ByVal pControls As Control.ControlCollection, ByVal pToolbar As UltraToolbar, ByVal pSearch As TextBoxTool, ByVal pTable As DataTable, _
                   ByVal pGrid As UltraGrid, ByVal pbFromStart As Boolean, ByVal pa_Columns() As String)
        fo_Manager = pSearch.ToolbarsManager
        fs_Key = pSearch.Key
        fo_Grid = pGrid
        fb_FromStart = pbFromStart
        For Each ls As String In If(pa_Columns, New String() {})
            If pTable Is Nothing OrElse pTable.Columns.Contains(ls) Then fa_Columns.Add(ls)
        Next
        If fo_Manager IsNot Nothing Then AddHandler fo_Manager.ToolValueChanged, AddressOf lp_ValueChanged
    End Sub

    Private Sub lp_ValueChanged(ByVal sender As Object, ByVal e As ToolEventArgs)
        If Not String.Equals(e.Tool.Key, fs_Key, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        Dim ls_Text As String = CType(fo_Manager.Tools(fs_Key), TextBoxTool).Text.Trim
        If ls_Text = "" OrElse fo_Grid Is Nothing OrElse fo_Grid.IsDisposed Then Exit Sub
        For Each lRow As UltraGridRow In fo_Grid.Rows
            If lRow.Hidden Then Continue For
            For Each ls_Col As String In fa_Columns
                If Not fo_Grid.DisplayLayout.Bands(0).Columns.Exists(ls_Col) Then Continue For
                Dim ls_Cell As String = lRow.Cells(ls_Col).Text
                If (fb_FromStart AndAlso ls_Cell.StartsWith(ls_Text, StringComparison.CurrentCultureIgnoreCase)) OrElse _
                   (Not fb_FromStart AndAlso ls_Cell.IndexOf(ls_Text, StringComparison.CurrentCultureIgnoreCase) >= 0) Then
                    fo_Grid.ActiveRow = lRow
                    Exit Sub
                End If
            Next
        Next
    End Sub

End Class
