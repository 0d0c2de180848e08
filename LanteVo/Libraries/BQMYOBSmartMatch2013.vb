' Shows a matching window for one list at a time: the company's keys and link values on the left,
' MYOB's records on the right. start opens the MYOB company file once, keeps it in fo_File for the
' life of the window and disposes it when the window closes. Choosing a list sets fo_List and
' calls lp_Fill, which reads both sides into the two grids. The Link and Undo Link buttons call
' lp_SetLink, which writes the link column through OleDb using ConnectionString and then refills.
' lp_Fill and lp_SetLink rely on fo_List and fo_File, so they are only reached once start has
' opened the file and a list is selected.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports LanteVo
Imports MYOB

Namespace Global.BQMYOBSmartMatch2013

    ''' <summary>
    ''' Matching records with MYOB: for one list at a time, the company's records beside MYOB's; the
    ''' user links a record to MYOB's record of the same thing (kept in its MYOBLinkID), or undoes a
    ''' link, so that sending and fetching treat the two as one.
    ''' </summary>
    Public Class clsLink

        Public Shared Property Provider As String = "JET"
        ''' <summary>The company database (file).</summary>
        Public Shared Property Database As String = ""
        ''' <summary>
        ''' OleDb connection string used for every read and write of the company database here.
        ''' </summary>
        Public Shared Property ConnectionString As String = ""
        ''' <summary>
        ''' Treated as text through HelpFile &amp; "", so Nothing gives "" and help is skipped.
        ''' </summary>
        Public Shared Property HelpFile As Object
        ''' <summary>
        ''' Passed as the help topic ID when F1 is pressed.
        ''' </summary>
        Public Shared Property HelpIndex As Integer
        ''' <summary>The window's title.</summary>
        Public Shared Property ApplicationName As String = ""

        ''' <summary>
        ''' Set by start and used by lp_Fill to list MYOB's records; disposed at the end of start.
        ''' </summary>
        Private fo_File As MYOBCompanyFile
        ''' <summary>
        ''' The list currently shown, replaced whenever the list combo changes.
        ''' </summary>
        Private fo_List As clsListSync
        Private ReadOnly fo_Ours As New DataGridView
        Private ReadOnly fo_Theirs As New DataGridView

        ''' <summary>Opens the matching window (modal) on the MYOB company file of the sync settings.</summary>
        Public Sub start()
            Try
                ' If the file cannot be opened the window is never shown.
                fo_File = MYOBCompanyFile.Open(gf_MYOBFilePath())
            Catch ex As Exception
                MessageBox.Show("MYOB could not be reached." & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Choose the MYOB company file under MYOB > Sync Settings.", ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Using lo_Form As New Form, lo_Lists As New ComboBox
                lo_Form.Text = ApplicationName
                lo_Form.StartPosition = FormStartPosition.CenterScreen
                lo_Form.ClientSize = New Size(760, 460)
                lo_Form.BackColor = gc_FormColor
                lo_Lists.DropDownStyle = ComboBoxStyle.DropDownList
                lo_Lists.SetBounds(12, 12, 220, 21)
                ' As in the settings window, la_Types stays index-aligned with the combo items so
                ' SelectedIndex maps back to a type name.
                Dim la_Types As New List(Of String)
                For Each ls As String In ga_MYOBTypes
                    If gf_MYOBList(ls) Is Nothing Then Continue For
                    la_Types.Add(ls)
                    lo_Lists.Items.Add(gf_MYOBList(ls).Caption)
                Next
                For Each lo As DataGridView In {fo_Ours, fo_Theirs}
                    lo.ReadOnly = True
                    lo.AllowUserToAddRows = False
                    lo.RowHeadersVisible = False
                    lo.MultiSelect = False
                    lo.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    lo.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                    lo.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                Next
                fo_Ours.SetBounds(12, 64, 360, 344)
                fo_Theirs.SetBounds(388, 64, 360, 344)
                ' Only the MYOB grid is also anchored right, so widening the window widens that
                ' side while ours keeps its width.
                fo_Theirs.Anchor = fo_Theirs.Anchor Or AnchorStyles.Right
                Dim lo_Link As New Button With {.Text = "Link", .Bounds = New Rectangle(12, 420, 90, 26), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
                Dim lo_Unlink As New Button With {.Text = "Undo Link", .Bounds = New Rectangle(108, 420, 90, 26), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
                Dim lo_Close As New Button With {.Text = "Close", .Bounds = New Rectangle(658, 420, 90, 26), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}
                lo_Form.CancelButton = lo_Close
                lo_Form.Controls.AddRange(New Control() {lo_Lists, New Label With {.Text = My.Resources.ApplicationName, .Location = New Point(12, 44), .AutoSize = True}, _
                    New Label With {.Text = "MYOB", .Location = New Point(388, 44), .AutoSize = True}, fo_Ours, fo_Theirs, lo_Link, lo_Unlink, lo_Close})

                AddHandler lo_Lists.SelectedIndexChanged, Sub()
                                                              fo_List = gf_MYOBList(la_Types(lo_Lists.SelectedIndex))
                                                              lp_Fill()
                                                          End Sub
                AddHandler lo_Link.Click, Sub()
                                              ' Both sides need a selected row; Cells(0) is our ID
                                              ' on the left and the MYOB record ID on the right.
                                              If fo_Ours.CurrentRow Is Nothing OrElse fo_Theirs.CurrentRow Is Nothing Then Exit Sub
                                              lp_SetLink(fo_Ours.CurrentRow.Cells(0).Value, fo_Theirs.CurrentRow.Cells(0).Value)
                                          End Sub
                AddHandler lo_Unlink.Click, Sub()
                                                ' DBNull as the record ID skips the clearing step in
                                                ' lp_SetLink and stores NULL in our row's link
                                                ' column.
                                                If fo_Ours.CurrentRow IsNot Nothing Then lp_SetLink(fo_Ours.CurrentRow.Cells(0).Value, DBNull.Value)
                                            End Sub
                AddHandler lo_Form.HelpRequested, Sub(sender As Object, e As HelpEventArgs)
                                                      ' F1 opens the topic only when the help file exists;
                                                      ' e.Handled stops the request from going further
                                                      ' either way.
                                                      If (HelpFile & "") <> "" AndAlso IO.File.Exists(HelpFile & "") Then Help.ShowHelp(lo_Form, HelpFile & "", HelpNavigator.TopicId, CStr(HelpIndex))
                                                      e.Handled = True
                                                  End Sub
                ' Setting SelectedIndex raises SelectedIndexChanged, so the first list is filled
                ' before the window shows; with no lists both grids stay empty.
                If lo_Lists.Items.Count > 0 Then lo_Lists.SelectedIndex = 0
                lo_Form.ShowDialog()
            End Using
            ' Reached after the dialog closes; the Using block has already disposed the window.
            fo_File.Dispose()
        End Sub

        ''' <summary>Shows the list's records on both sides, with what each is linked to.</summary>
        Private Sub lp_Fill()
            Dim ldt As New DataTable
            ' Reads just the key and link columns, sorted by key, with the list's own filter, so
            ' employees and vendors each show only their own rows.
            Using lCN As New OleDbConnection(ConnectionString), lDA As New OleDbDataAdapter("SELECT " & fo_List.KeyColumn & ", " & fo_List.LinkColumn & " FROM " & fo_List.Table & _
                    If(fo_List.Where = "", "", " WHERE " & fo_List.Where) & " ORDER BY " & fo_List.KeyColumn, lCN)
                lDA.Fill(ldt)
            End Using
            ' Renamed so the grid shows plain headers; column 0 is what Link and Undo Link read.
            ldt.Columns(0).ColumnName = "ID"
            ldt.Columns(1).ColumnName = "MYOB record"
            Dim lo_LinkedTo As New Dictionary(Of String, String)
            For Each lRow As DataRow In ldt.Rows
                ' Maps MYOB record ID to our key, skipping NULL (DBNull & "" is ""), empty and
                ' "0". Row ("C01", 17) gives "17" → "C01"; if two rows hold the same ID, the later
                ' row in key order wins.
                If CStr(lRow(1) & "") <> "" AndAlso CStr(lRow(1) & "") <> "0" Then lo_LinkedTo(CStr(lRow(1))) = CStr(lRow(0))
            Next
            Dim ldtTheirs As New DataTable
            ' Typed as Integer so the record column sorts numerically rather than as text.
            ldtTheirs.Columns.Add("MYOB record", GetType(Integer))
            ldtTheirs.Columns.Add("ID")
            ldtTheirs.Columns.Add("Linked to")
            For Each lRec As MYOBRecord In fo_File.List(fo_List.ListName)
                Dim ls_ID As String = ""
                Dim ls_Ours As String = ""
                ' A record lacking the key field shows an empty ID, and an unlinked one an empty
                ' Linked to, since both variables start as "".
                lRec.Fields.TryGetValue(fo_List.KeyField, ls_ID)
                lo_LinkedTo.TryGetValue(CStr(lRec.RecordID), ls_Ours)
                ldtTheirs.Rows.Add(lRec.RecordID, ls_ID, ls_Ours)
            Next
            fo_Ours.DataSource = ldt
            fo_Theirs.DataSource = ldtTheirs
        End Sub

        ''' <summary>
        ''' Stores pRecordID in the link column of the row whose key is pID, then redraws both
        ''' grids. OleDb parameters are positional, so the value must be added before the key to
        ''' match the two question marks.
        ''' </summary>
        Private Sub lp_SetLink(ByVal pID As Object, ByVal pRecordID As Object)
            Try
                Using lCN As New OleDbConnection(ConnectionString), lCmd As New OleDbCommand("UPDATE " & fo_List.Table & " SET " & fo_List.LinkColumn & " = ? WHERE " & fo_List.KeyColumn & " = ?", lCN)
                    lCN.Open()
                    ' A MYOB record stands for one record only: a link made here replaces any other to it.
                    If Not IsDBNull(pRecordID) Then
                        Using lClear As New OleDbCommand("UPDATE " & fo_List.Table & " SET " & fo_List.LinkColumn & " = NULL WHERE " & fo_List.LinkColumn & " = ?", lCN)
                            lClear.Parameters.AddWithValue("?", pRecordID)
                            ' Runs on the same open connection before the update below, so
                            ' afterwards only pID's row holds this record ID.
                            lClear.ExecuteNonQuery()
                        End Using
                    End If
                    lCmd.Parameters.AddWithValue("?", pRecordID)
                    lCmd.Parameters.AddWithValue("?", pID)
                    lCmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            ' Runs whether the update succeeded or failed, so the grids always show what the
            ' database holds.
            lp_Fill()
        End Sub

    End Class

End Namespace
