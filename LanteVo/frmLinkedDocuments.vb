' Edits the LinkedFiles table in a grid through one clsScreenData object, created on load, that
' fills the table, tracks it and saves it. The toolbar adds a row for a file picked from disk,
' opens the active row's file (a double-click does the same), saves, deletes the selected rows and
' refills. Refill and closing first go through ConfirmClose, which can keep the user on the
' screen. gp_ApplyRights sets what the toolbar and grid allow, from gi_FileLinking.
Option Strict Off
Option Explicit On

''' <summary>
''' The files attached to records (LinkedFiles: the record's kind in EntryType, its ID in
''' LinkedRecordID, the file's path): attach a file, open one, remove an attachment.
''' </summary>
Partial Public Class frmLinkedDocuments
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing until Load has created it. FormClosing checks for that before using it.
    ''' </summary>
    Private fo_Data As clsScreenData

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmLinkedDocuments_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            ' Ordering by LinkedRecordID keeps a record's attachments next to each other.
            fo_Data = New clsScreenData("LinkedFiles", "SELECT * FROM LinkedFiles ORDER BY LinkedRecordID")
            fo_Data.gp_PrepareGrid(gridDocuments)
            clsScreenData.gp_ApplyRights(TB, gridDocuments, gi_FileLinking)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
    End Sub

    Private Sub gridDocuments_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridDocuments.DoubleClickRow
        lp_Open()
    End Sub

    Private Sub lp_Open()
        ' A Nothing row means nothing opens. Appending "" turns a DBNull path into empty text.
        Dim lRow As DataRow = fo_Data.ff_DataRow(gridDocuments.ActiveRow)
        If lRow IsNot Nothing Then gp_Navigate(Me, lRow("FilePath") & "")
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kNew"
                ' A file attached here belongs to no record until its kind and ID are filled in.
                Using ldlg As New OpenFileDialog
                    If ldlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    Dim lRow As DataRow = fo_Data.Table.NewRow
                    lRow("FilePath") = ldlg.FileName
                    ' SELECT * brings whatever columns LinkedFiles has, so each column is set only
                    ' if the table contains it.
                    If fo_Data.Table.Columns.Contains("EntryType") Then lRow("EntryType") = 0
                    If fo_Data.Table.Columns.Contains("LinkedRecordID") Then lRow("LinkedRecordID") = ""
                    If fo_Data.Table.Columns.Contains("LastUpdated") Then lRow("LastUpdated") = Now
                    fo_Data.Table.Rows.Add(lRow)
                    ' The new row is saved straight away rather than waiting for kSave.
                    fo_Data.Save(gridDocuments)
                End Using
            Case "kOpen"
                lp_Open()
            Case "kSave"
                fo_Data.Save(gridDocuments)
            Case "kDelete"
                fo_Data.DeleteSelected(gridDocuments, "attachments (the files stay where they are)")
            Case "kRefresh"
                ' The refill runs only if ConfirmClose agrees, so unsaved edits are not replaced
                ' without the user's say.
                If fo_Data.ConfirmClose(gridDocuments) Then fo_Data.Fill()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmLinkedDocuments_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling keeps the form open when ConfirmClose returns False.
        If fo_Data IsNot Nothing AndAlso Not fo_Data.ConfirmClose(gridDocuments) Then e.Cancel = True
    End Sub

End Class
