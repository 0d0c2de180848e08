Imports Infragistics.Win.UltraWinGrid


Partial Public Class frmTimerControl
    Inherits System.Windows.Forms.Form

    Partial Private Class TimeSpent
        Implements ICustomSummaryCalculator

#Region "Variables"
#End Region


        Sub AggregateCustomSummary(ByVal summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow) Implements ICustomSummaryCalculator.AggregateCustomSummary
            On Error GoTo SkipRow


            Dim totalHours As String
            Dim currH(), totH() As String


            ' The TimeSpent column is read whatever the summary's source column is.
            Dim cellValue = row.GetCellValue(summarySettings.SourceColumn.Band.Columns.Item("TimeSpent"))      'get time spent value from cell

            ' Empty cells add nothing and leave the running total as it was.
            If cellValue Is DBNull.Value Then

                Exit Sub
            End If

            Dim current As String = cellValue.ToString     ' get the time string
            Dim totalMinutes, totalSeconds As String

            ' Expects hours, minutes and seconds joined by the first character of ls_TimeSep.
            currH = current.Split(CChar(ls_TimeSep))       ' split time into hours, mins and secs


            totH = totals.Split(CChar(ls_TimeSep))         ' split time into hours, mins and secs

            '   Add h, m, s 
            totalHours = CStr(Int32.Parse(currH(0)) + Int32.Parse(totH(0)))  ' hours
            totalMinutes = CStr(Int32.Parse(currH(1)) + Int32.Parse(totH(1)))  ' minutes
            totalSeconds = CStr(Int32.Parse(currH(2)) + Int32.Parse(totH(2)))  ' seconds
            ' If seconds > 59 then add 1 min and take the seconds modulo 60, and again if min > 59
            ' add hour and take the minutes modulo 60
            If Int32.Parse(totalSeconds) > 59 Then

                ' Seconds sum to at most 118 when each input is 59 or less, so one carry is
                ' enough; 50+20 gives 1 minute 10 seconds.
                totalMinutes = CStr(Int32.Parse(totalMinutes) + 1)
                totalSeconds = CStr(Int32.Parse(totalSeconds) Mod 60)
            End If

            ' After that carry, minutes reach at most 119, so one carry to hours is enough.
            If Int32.Parse(totalMinutes) > 59 Then
                totalHours = CStr(Int32.Parse(totalHours) + 1)
                totalMinutes = CStr(Int32.Parse(totalMinutes) Mod 60)
            End If

            '   Asing to timeSpent total
            If totalHours.Length = 1 Then totalHours = "0" & totalHours
            If totalMinutes.Length = 1 Then totalMinutes = "0" & totalMinutes
            If totalSeconds.Length = 1 Then totalSeconds = "0" & totalSeconds
            ' Kept in the same layout it is split from, because the next row parses it again.
            totals = totalHours & ls_TimeSep & totalMinutes & ls_TimeSep & totalSeconds

            ' A time that can't be read, such as empty text, adds nothing and leaves the total as it was.
SkipRow:
        End Sub

        Function EndCustomSummary(ByVal summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, ByVal rows As Infragistics.Win.UltraWinGrid.RowsCollection) As Object Implements ICustomSummaryCalculator.EndCustomSummary

            Return totals
        End Function


    End Class
End Class
