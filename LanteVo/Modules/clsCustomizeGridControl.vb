Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>Grid conveniences: column widths fitted to their contents, and finding a row by text.</summary>
Public Class clsCustomizeGridControl

    ''' <summary>Fits every visible column of band 0 to its header and cell texts.</summary>
    Public Sub PerformBestFit(ByVal pGrid As UltraGrid, ByVal pbVisibleRowsOnly As Boolean)
        PerformBestFit(pGrid, 0, pbVisibleRowsOnly)
    End Sub

    ''' <summary>Fits every visible column of the band to its header and cell texts (of the shown rows when pbVisibleRowsOnly).</summary>
    Public Sub PerformBestFit(ByVal pGrid As UltraGrid, ByVal piBand As Integer, ByVal pbVisibleRowsOnly As Boolean)
        pGrid.DisplayLayout.AutoFitStyle = AutoFitStyle.None
        Dim lFont As Font = pGrid.Font
        Dim la_Rows As New List(Of UltraGridRow)
        If pbVisibleRowsOnly Then
            Dim li As Integer = 0
            Do
                Dim lRow As UltraGridRow = pGrid.Rows.GetRowAtVisibleIndex(li)
                If lRow Is Nothing Then Exit Do
                la_Rows.Add(lRow)
                li += 1
            Loop
        Else
            For i As Integer = 0 To pGrid.Rows.Count - 1
                la_Rows.Add(pGrid.Rows(i))
            Next
        End If
        With pGrid.DisplayLayout.Bands(Math.Max(0, piBand))
            For i As Integer = 0 To .Columns.Count - 1
                Dim lCol As UltraGridColumn = .Columns(i)
                If lCol.Hidden Then Continue For
                Dim li_Width As Integer = TextRenderer.MeasureText(If(lCol.Header.Caption, lCol.Key), lFont).Width
                For Each lRow As UltraGridRow In la_Rows
                    li_Width = Math.Max(li_Width, TextRenderer.MeasureText(lRow.Cells(lCol.Key).Text, lFont).Width)
                Next
                lCol.Width = li_Width + 16
            Next
        End With
    End Sub

    ''' <summary>
    ''' Activates and selects the next row (after the active one, wrapping round) whose listed
    ''' columns contain the text (or equal it when pbMatchExact); True when one is found.
    ''' </summary>
    Public Function SearchInGrid(ByVal pGrid As UltraGrid, ByVal psText As String, ByVal pbMatchExact As Boolean, ByVal paColumns As String()) As Boolean
        If psText = "" OrElse pGrid.Rows.Count = 0 Then Return False
        Dim li_Start As Integer = If(pGrid.ActiveRow Is Nothing, -1, pGrid.ActiveRow.Index)
        For li_Step As Integer = 1 To pGrid.Rows.Count
            Dim lRow As UltraGridRow = pGrid.Rows((li_Start + li_Step) Mod pGrid.Rows.Count)
            For Each ls_Col As String In paColumns
                Dim ls As String = lRow.Cells(ls_Col).Text
                If (pbMatchExact AndAlso String.Equals(ls, psText, StringComparison.CurrentCultureIgnoreCase)) OrElse
                   (Not pbMatchExact AndAlso ls.IndexOf(psText, StringComparison.CurrentCultureIgnoreCase) >= 0) Then
                    pGrid.Selected.Rows.Clear()
                    pGrid.ActiveRow = lRow
                    lRow.Selected = True
                    Return True
                End If
            Next
        Next
        Return False
    End Function

End Class
