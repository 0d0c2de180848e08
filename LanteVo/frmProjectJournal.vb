Option Strict Off
Option Explicit On

''' <summary>
''' One project journal entry (ProjectJournal). In insert mode a new entry is started for the
''' project, journal type, employee and linked record the caller sets; otherwise the entry
''' fg_JournalID names is shown.
''' </summary>
Partial Public Class frmProjectJournal
    Inherits System.Windows.Forms.Form

    ''' <summary>True: a new entry is written; its project, type, employee and linked record follow.</summary>
    Public bInsertMode As Boolean
    Public ls_ProjectID As String = ""
    Public ln_JournalType As Integer
    Public ls_EmployeeID As String = ""
    Public ls_LinkID As String = ""
    ''' <summary>The entry shown when not in insert mode.</summary>
    Friend fg_JournalID As Guid = Guid.Empty
    Private fb_ReadOnly As Boolean
    Private fo_Data As clsScreenData

    ''' <summary>pbReadOnly: the entry is only shown.</summary>
    Public Sub New(ByVal pbReadOnly As Boolean)
        MyBase.New()
        InitializeComponent()
        fb_ReadOnly = pbReadOnly
    End Sub

    Private Sub frmProjectJournal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Project_CusLabels(0) & " Journal"
            fo_Data = New clsScreenData("ProjectJournal", "SELECT * FROM ProjectJournal WHERE JournalID=?", fg_JournalID)
            If bInsertMode Then
                Dim lRow As DataRow = fo_Data.Table.NewRow
                For Each lKV As KeyValuePair(Of String, Object) In New Dictionary(Of String, Object) From { _
                        {"ProjectID", ls_ProjectID}, {"JournalType", ln_JournalType}, {"EmployeeID", ls_EmployeeID}, _
                        {"LinkID", ls_LinkID}, {"JournalDate", Now}}
                    If fo_Data.Table.Columns.Contains(lKV.Key) Then lRow(lKV.Key) = lKV.Value
                Next
                fo_Data.Table.Rows.Add(lRow)
            End If
            fo_Data.gp_BuildFields(tblFields, fb_ReadOnly Or Not clsScreenData.gf_Allowed(gi_ProjectJournalSec, 1), "LinkID")
            TB.Tools("kSave").SharedProps.Enabled = Not fb_ReadOnly
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kSave"
                clsScreenData.gp_WriteBoxes(Me)
                Me.BindingContext(fo_Data.Table).EndCurrentEdit()
                If fo_Data.Save(Nothing) Then
                    bInsertMode = False
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmProjectJournal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data Is Nothing OrElse fb_ReadOnly OrElse Me.DialogResult = DialogResult.OK Then Exit Sub
        clsScreenData.gp_WriteBoxes(Me)
        Me.BindingContext(fo_Data.Table).EndCurrentEdit()
        If Not fo_Data.ConfirmClose(Nothing) Then e.Cancel = True
    End Sub

End Class
