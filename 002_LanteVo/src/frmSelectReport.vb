Option Strict Off
Option Explicit On

''' <summary>
''' The report picker: lists the reports of the screen that opens it (fs_CallingForm) and leaves
''' the one chosen in gs_SelectedRptPath ("" when none is chosen). From the main window it lists
''' every report file under gs_ReportDir; from the allocation screen the units summary (its path in
''' fs_Flag) and the two allocation calendars; from the deposits screen the deposit reports.
''' </summary>
Partial Public Class frmSelectReport
    Inherits System.Windows.Forms.Form

    ''' <summary>The screen that opens the picker: FRMMAIN, FRMALLOCATE or FRMAPDEPOSITS.</summary>
    Public fs_CallingForm As String = ""
    ''' <summary>FRMALLOCATE: the path of the units summary report offered first.</summary>
    Public fs_Flag As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
