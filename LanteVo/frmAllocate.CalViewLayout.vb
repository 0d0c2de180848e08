' Sets up the calendar-view grid each time its layout is initialized: grid behaviour, fixed
' columns, captions, widths, alignment, number formats and summaries for the parent band and the
' child band. The chosen view in cmbViewByCal decides the layout. Its prefix picks employee or
' project columns, and an "Amounts" suffix switches hours to currency. Interval column headers
' come from date-range arrays filled after fp_GetDefaults and fp_GetDateFilter run, and
' fi_NumberofIntervals sets how many COL columns are configured. Errors are suppressed, so any
' statement that fails, such as a reference to an absent column, is skipped and the rest still
' applies.
#Region "Imports"

Imports System
Imports System.Linq
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports System.Globalization
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Shared

#End Region

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region " Private Variables "

#End Region

#Region " Initialize Layout and Assign Groups "
    
    ''' <summary>
    ''' Handler for the grid's InitializeLayout event. It expects band 0 and band 1 to exist, along
    ''' with the named columns for the current view.
    ''' </summary>
    Private Sub gridCalView_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gridCalView.InitializeLayout

        ' With Resume Next, a failed column lookup, a missing band or a bad date conversion does
        ' not stop the handler. The layout may then be only partly applied, and no error is shown.
        On Error Resume Next
        gp_SetColorScheme(sender, False, False, False, False, 10, 0)
        e.Layout.Override.AllowGroupMoving = AllowGroupMoving.NotAllowed
        e.Layout.Override.AllowColMoving = AllowColMoving.NotAllowed
        e.Layout.Override.AllowDelete = DefaultableBoolean.False
        e.Layout.ViewStyle = ViewStyle.MultiBand
        e.Layout.ScrollStyle = ScrollStyle.Immediate
        e.Layout.UseFixedHeaders = True
        e.Layout.Bands(0).Override.FilterUIType = FilterUIType.FilterRow
        ' Both gradient colours are set to the same value, so fixed cells in band 0 show one flat
        ' tint and fixed cells in band 1 show plain white.
        e.Layout.Bands(0).Override.FixedCellAppearance.BackColor = System.Drawing.Color.FromArgb(255, 244, 211)
        e.Layout.Bands(0).Override.FixedCellAppearance.BackColor2 = System.Drawing.Color.FromArgb(255, 244, 211)
        e.Layout.Bands(1).Override.FixedCellAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Bands(1).Override.FixedCellAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Bands(0).Override.HeaderClickAction = HeaderClickAction.SortMulti
        e.Layout.Override.CellClickAction = CellClickAction.EditAndSelectText
        e.Layout.Override.FixedHeaderIndicator = FixedHeaderIndicator.Button
        gridCalView.DisplayLayout.Override.HeaderPlacement = HeaderPlacement.FixedOnTop
        e.Layout.Override.RowAppearance.BorderAlpha = Alpha.Transparent

        Dim ls_Interval As String
        Dim ld_SetupDate As DateTime
        Dim ld_ToDate As DateTime

        Dim li_Cnt As Integer
        Dim ls_ColString As String
        Dim li_page As Integer

        ' Only band 1's ID columns are hidden here, depending on whether the view text starts with
        ' the first employee or project label. If neither prefix matches, nothing is hidden at
        ' this step.
        Dim lo_band As UltraWinGrid.UltraGridBand = gridCalView.DisplayLayout.Bands(1)
        If cmbViewByCal.Text.StartsWith(gs_Employee_CusLabels(0)) Then
            lo_band.Columns("EmployeeID").Hidden = True
            lo_band.Columns("ID").Hidden = True
        ElseIf cmbViewByCal.Text.StartsWith(gs_Project_CusLabels(0)) Then
            lo_band.Columns("ProjectID").Hidden = True
            lo_band.Columns("ID").Hidden = True
        End If
        lo_band = Nothing
        gridCalView.DisplayLayout.Bands(1).ColHeadersVisible = False
        gridCalView.DisplayLayout.Bands(1).Expandable = False
        gridCalView.DisplayLayout.Bands(1).Indentation = 15

        gridCalView.DisplayLayout.Bands(1).Override.CellAppearance.ForeColor = System.Drawing.Color.FromArgb(65, 65, 65)
        gridCalView.DisplayLayout.Bands(0).ColHeaderLines = 2

        ' Holds one header caption per interval, at indices 1 upward. Index 0 is never filled, and
        ' the array allows indices up to 10.
        Dim la_StringArray(10) As String

        ' fs_FromDateString first takes the raw combo value. After the defaults and date filter
        ' run, it is replaced by ld_SetupDate, which later code reads.
        fs_FromDateString = cmbDate.Value
        fp_GetDefaults()
        fp_GetDateFilter(cmbDate.Value, ld_SetupDate, ld_ToDate, False)
        fs_FromDateString = ld_SetupDate
        ls_Interval = cmbInterval.Text
        Dim la_FromDates(fi_NumberofIntervals) As String
        Dim la_ToDates(fi_NumberofIntervals) As String

        ' Fills la_FromDates and la_ToDates from ld_SetupDate and the interval text. The caption
        ' loop below reads only indices 1 through fi_NumberofIntervals.
        fp_FillDateRangeArrays(la_FromDates, la_ToDates, ld_SetupDate, ls_Interval, False)

        ' Each caption is the start year, a line break, then start and end as day/month when the
        ' short date pattern begins with D, otherwise as month/day. For example, a range from day
        ' 4 to day 10 of month 3 gives "4/3 - 10/3" or "3/4 - 3/10", without leading zeros.
        For li_Cnt = 1 To fi_NumberofIntervals
            If DateTimeFormatInfo.CurrentInfo.ShortDatePattern.ToUpper().StartsWith("D") Then
                la_StringArray(li_Cnt) = CStr(Year(CDate(la_FromDates(li_Cnt)))) & ControlChars.NewLine & DateAndTime.Day(CDate(la_FromDates(li_Cnt))) & "/" & Month(CDate(la_FromDates(li_Cnt))) & " - "
                la_StringArray(li_Cnt) = la_StringArray(li_Cnt) & DateAndTime.Day(CDate(la_ToDates(li_Cnt))) & "/" & Month(CDate(la_ToDates(li_Cnt)))
            Else
                la_StringArray(li_Cnt) = CStr(Year(CDate(la_FromDates(li_Cnt)))) & ControlChars.NewLine & Month(CDate(la_FromDates(li_Cnt))) & "/" & DateAndTime.Day(CDate(la_FromDates(li_Cnt))) & " - "
                la_StringArray(li_Cnt) = la_StringArray(li_Cnt) & Month(CDate(la_ToDates(li_Cnt))) & "/" & DateAndTime.Day(CDate(la_ToDates(li_Cnt)))
            End If

        Next

        ' The same settings are applied to band 0 (parent rows) and band 1 (child rows). li_page
        ' only chooses the band-specific parts.
        For li_page = 0 To 1
            Dim lo_Group As UltraWinGrid.UltraGridBand

            lo_Group = gridCalView.DisplayLayout.Bands(li_page)

            ' In the employee view, band 0 fixes EmpName at position 0 and band 1 fixes ProjectID
            ' there. Any other view, including the project view, uses ProjectID in band 0 and Name
            ' in band 1. Both views put a title or project-name column at position 1.
            If cmbViewByCal.Text.StartsWith(gs_Employee_CusLabels(0)) Then
                If li_page = 0 Then
                    lo_Group.Columns("EmployeeID").Hidden = True
                    lo_Group.Columns("StandardHours").Hidden = True
                    lo_Group.Columns("EmpName").Header.Caption = "Name"
                    lo_Group.Columns("EmpName").Width = 150
                    lo_Group.Columns("EmpName").Header.Fixed = True
                    lo_Group.Columns("EmpName").Header.VisiblePosition = 0
                End If

                If li_page = 1 Then
                    lo_Group.Columns("ProjectID").Width = 150
                    lo_Group.Columns("ProjectID").Header.VisiblePosition = 0
                    lo_Group.Columns("ProjectID").Header.Fixed = True
                End If

                lo_Group.Columns("EmployeeTitle").Header.Caption = "Title"
                lo_Group.Columns("EmployeeTitle").Width = 200
                lo_Group.Columns("EmployeeTitle").Header.Fixed = True
                lo_Group.Columns("EmployeeTitle").Header.VisiblePosition = 1
            Else
                If li_page = 0 Then
                    lo_Group.Columns("ProjectID").Width = 150
                    lo_Group.Columns("ProjectID").Header.Caption = gs_Project_CusLabels(0) & " ID"
                    lo_Group.Columns("ProjectID").Header.Fixed = True
                    lo_Group.Columns("ProjectID").Header.VisiblePosition = 0
                End If

                If li_page = 1 Then
                    lo_Group.Columns("Name").Width = 150
                    lo_Group.Columns("Name").Header.VisiblePosition = 0
                    lo_Group.Columns("Name").Header.Fixed = True
                End If

                lo_Group.Columns("ProjectName").Width = 200
                lo_Group.Columns("ProjectName").Header.VisiblePosition = 1
                lo_Group.Columns("ProjectName").Header.Fixed = True
                lo_Group.Columns("ProjectName").Header.Caption = "Name"
            End If

            If lo_Group.Columns.Exists("IsItemGroup") Then
                lo_Group.Columns("IsItemGroup").Hidden = True
            End If

            If lo_Group.Columns.Exists("IsEmployeeGroup") Then
                lo_Group.Columns("IsEmployeeGroup").Hidden = True
            End If


            ' Positions 0 to 3 hold the fixed columns: name, title, actual and scheduled. Interval
            ' columns start at position 4.
            lo_Group.Columns("Actual Hours").Width = 75
            lo_Group.Columns("Actual Hours").Header.Appearance.TextHAlign = HAlign.Right
            lo_Group.Columns("Actual Hours").CellAppearance.TextHAlign = HAlign.Right
            lo_Group.Columns("Actual Hours").Header.Fixed = True
            lo_Group.Columns("Actual Hours").Header.VisiblePosition = 2

            ' Amounts views show whole currency values with thousands separators. Hours views use
            ' the "n" format. SchHours gets an explicit format only in the Amounts branch.
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                lo_Group.Columns("Actual Hours").Format = BQGlobal.CurrencySymbol & "###,##0"
                lo_Group.Columns("Actual Hours").Header.Caption = "Actual" & ControlChars.NewLine & "Amount"
                lo_Group.Columns("SchHours").Format = BQGlobal.CurrencySymbol & "###,##0"
            Else
                lo_Group.Columns("Actual Hours").Format = "n"
                lo_Group.Columns("Actual Hours").Header.Caption = "Actual" & ControlChars.NewLine & "Hours"
            End If
            lo_Group.Columns("Actual Hours").AllowRowFiltering = DefaultableBoolean.False

            lo_Group.Columns("SchHours").Width = 75
            If cmbViewByCal.Text.EndsWith("Amounts") Then
                lo_Group.Columns("SchHours").Header.Caption = "Scheduled" & ControlChars.NewLine & "Amount"
            Else
                lo_Group.Columns("SchHours").Header.Caption = "Scheduled" & ControlChars.NewLine & "Hours"
            End If
            ' The header is set to Center and then to Right, so its header text ends up
            ' right-aligned.
            lo_Group.Columns("SchHours").Header.Appearance.TextHAlign = HAlign.Center
            lo_Group.Columns("SchHours").Header.Appearance.TextHAlign = HAlign.Right

            lo_Group.Columns("SchHours").CellAppearance.TextHAlign = HAlign.Right
            lo_Group.Columns("SchHours").Header.Fixed = True
            lo_Group.Columns("SchHours").Header.VisiblePosition = 3
            lo_Group.Columns("SchHours").AllowRowFiltering = DefaultableBoolean.False

            ' Interval columns must be named COL1 through COLn to match fi_NumberofIntervals. Each
            ' one gets the caption built earlier for the same index.
            For li_Cnt = 1 To fi_NumberofIntervals
                lo_Group.Columns("COL" & CStr(li_Cnt)).Width = 75

                lo_Group.Columns("COL" & CStr(li_Cnt)).Header.VisiblePosition = li_Cnt + 3
                lo_Group.Columns("COL" & CStr(li_Cnt)).Header.Caption = la_StringArray(li_Cnt)
                If cmbViewByCal.Text.EndsWith("Amounts") Then
                    lo_Group.Columns("COL" & CStr(li_Cnt)).Format = BQGlobal.CurrencySymbol & "###,##0"
                End If
            Next

            ' Band 0 interval cells are black, with solid row borders and a minimum height of 25.
            ' Band 1 interval cells use the same gray as band 1's general cell fore colour.
            If li_page = 0 Then
                For li_Cnt = 1 To fi_NumberofIntervals
                    lo_Group.Columns("COL" & CStr(li_Cnt)).CellAppearance.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
                Next

                lo_Group.Override.BorderStyleRow = UIElementBorderStyle.Solid
                lo_Group.Override.RowAlternateAppearance.BorderColor = gridCalView.DisplayLayout.Bands(0).Override.RowAppearance.BorderColor
                lo_Group.Override.MinRowHeight = 25
            Else
                For li_Cnt = 1 To fi_NumberofIntervals
                    lo_Group.Columns("COL" & CStr(li_Cnt)).CellAppearance.ForeColor = System.Drawing.Color.FromArgb(65, 65, 65)
                Next
            End If

            For li_Cnt = 1 To fi_NumberofIntervals
                lo_Group.Columns("COL" & CStr(li_Cnt)).Header.Appearance.TextHAlign = HAlign.Center

                ' Currency amounts are right-aligned, while hour values are centred under their
                ' centred headers.
                If cmbViewByCal.Text.EndsWith("Amounts") Then
                    lo_Group.Columns("COL" & CStr(li_Cnt)).CellAppearance.TextHAlign = HAlign.Right
                Else
                    lo_Group.Columns("COL" & CStr(li_Cnt)).CellAppearance.TextHAlign = HAlign.Center
                End If

                lo_Group.Columns("COL" & CStr(li_Cnt)).AllowRowFiltering = DefaultableBoolean.False
            Next

            lo_Group.Override.CellAppearance.TextVAlign = VAlign.Middle
            lo_Group = Nothing

        Next

        gridCalView.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        ' Builds a comma-terminated list of interval column names. With 3 intervals, the summary
        ' list becomes "COL1,COL2,COL3,Actual Hours,SchHours".
        For li_Cnt = 1 To fi_NumberofIntervals
            ls_ColString = ls_ColString & "COL" & CStr(li_Cnt) & ","
        Next

        ' The same column list is passed in both cases. The fourth argument repeats the list only
        ' for Amounts views and is empty otherwise.
        If cmbViewByCal.Text.EndsWith("Amounts") Then
            gp_SetGridSummary(ls_ColString & "Actual Hours,SchHours", gridCalView, True, ls_ColString & "Actual Hours,SchHours")
        Else
            gp_SetGridSummary(ls_ColString & "Actual Hours,SchHours", gridCalView, True, "")
        End If

        ' This runs after gp_SetGridSummary, so it acts on the summaries that call created. In
        ' Amounts views, every band 0 summary is shown as currency with no decimals.
        Dim li_Col As Int16
        If cmbViewByCal.Text.EndsWith("Amounts") Then
            For li_Col = 0 To e.Layout.Bands(0).Summaries.Count - 1
                e.Layout.Bands(0).Summaries(li_Col).DisplayFormat = "{0:c0}"
            Next
        End If
    End Sub
#End Region

End Class
