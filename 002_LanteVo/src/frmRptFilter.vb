Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The one report filter dialog every report menu fills: the menu saves the choices made for the
''' previous report (fp_SaveFilters), names the report file, shows the date slots, look-ups and
''' option pairs the report needs, and shows the dialog; fp_formActivate then lays it out and fills
''' the look-ups. Preview and Print build the report's selection formula from the choices and hand
''' report file, selection and parameters to gp_PrintReport.
''' </summary>
Partial Public Class frmRptFilter
    Inherits System.Windows.Forms.Form

    ''' <summary>The dialog's one instance: the same object as My.Forms.frmRptFilter.</summary>
    Public Shared ReadOnly Property DefInstance() As frmRptFilter
        Get
            Return My.Forms.frmRptFilter
        End Get
    End Property

#Region "What the report menus set"
    ''' <summary>Full path of the report (.rpt/.rpl), or of a Word template (.doc) for a letter.</summary>
    Public fs_ReportName As String = ""

    Public blnClientsVisible As Boolean
    Public blnProjectsVisible As Boolean
    Public blnBillableVisible As Boolean
    Public blnBilledVisible As Boolean
    Public blnApprovedVisible As Boolean
    Public blnOTVisible As Boolean
    ''' <summary>Source of each option: TE TimeEntry, EL ExpenseLog, TX TimeExpense, EX Expense, ACT Activity.</summary>
    Public strBillable As String = ""
    Public strBilled As String = ""
    Public strApproved As String = ""
    Public strOT As String = ""

    Public dateVisible1 As Boolean
    Public dateVisible2 As Boolean
    Public dateCaption1 As String = ""
    Public dateCaption2 As String = ""
    ''' <summary>"Table.Column" the date range applies to; "APASOF" makes slot 1 a single as-of date.</summary>
    Public dateField1 As String = ""
    Public dateField2 As String = ""

    Public filterVisible1 As Boolean
    Public filterVisible2 As Boolean
    Public filterVisible3 As Boolean
    Public filterCaption1 As String = ""
    Public filterCaption2 As String = ""
    Public filterCaption3 As String = ""
    ''' <summary>"Table.Column" of the report that the picked look-up value restricts.</summary>
    Public filterField1 As String = ""
    Public filterField2 As String = ""
    Public filterField3 As String = ""
    ''' <summary>Column of the look-up's result that holds the value (an alias may hold spaces).</summary>
    Public comboField1 As String = ""
    Public comboField2 As String = ""
    Public comboField3 As String = ""
    ''' <summary>The look-up SQL of each filter.</summary>
    Public rsSQL1 As String = ""
    Public rsSQL2 As String = ""
    Public rsSQL3 As String = ""
    ''' <summary>A look-up shows computed text (its first column) for the codes in its comboField.</summary>
    Public bCustomValues As Boolean
#End Region

    ''' <summary>Saves the choices made for the report the dialog last showed, and clears the settings for the next one.</summary>
    Public Sub fp_SaveFilters()
    End Sub

    ''' <summary>Clears every option check box (none ticked keeps all records).</summary>
    Public Sub fp_ResetCheckBoxes()
    End Sub

    ''' <summary>Lays the dialog out for the settings the menu made and fills the look-ups.</summary>
    Public Sub fp_formActivate()
    End Sub

End Class
