Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' The records behind a list or record screen: one table read through cnGlobal by an
''' OleDbDataAdapter and written back through an OleDbCommandBuilder, and the few steps the
''' record screens share (add a record, delete, save, read again, export, rights, toolbar).
''' </summary>
Friend Class clsScreenData

    Private ReadOnly fo_Adapter As OleDbDataAdapter
    Private ReadOnly fo_Builder As OleDbCommandBuilder
    ''' <summary>The records; grids and boxes bind to it, and it stays the same table when read again.</summary>
    Friend ReadOnly Table As DataTable
    ''' <summary>Values a record added to the table starts with (e.g. the parent's key).</summary>
    Friend ReadOnly Defaults As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>True when the last ConfirmClose saved the record (the answer was Yes).</summary>
    Friend ConfirmSaved As Boolean

    ''' <summary>psSQL selects from one table; its ? placeholders take pa_Values in order.</summary>
    Friend Sub New(ByVal psTableName As String, ByVal psSQL As String, ByVal ParamArray pa_Values() As Object)
        gp_cnGlobal(True)
        fo_Adapter = New OleDbDataAdapter(psSQL, cnGlobal)
        For Each lo As Object In pa_Values
            fo_Adapter.SelectCommand.Parameters.AddWithValue("?", lo)
        Next
        fo_Adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        fo_Builder = New OleDbCommandBuilder(fo_Adapter)
        Table = New DataTable(psTableName)
        AddHandler Table.TableNewRow, AddressOf lp_NewRow
        Fill()
        lp_SchemaDefaults()
    End Sub

    ''' <summary>
    ''' A record added here starts with the schema's default of each column, as the lists that select
    ''' on a status or flag expect (the saved record names every column, so the database's own default
    ''' would not apply). A default that is an expression rather than a value is left out.
    ''' </summary>
    Private Sub lp_SchemaDefaults()
        For Each lRow As DataRow In cnGlobal.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, fo_TableOf(), Nothing}).Rows
            If Not CBool(lRow("COLUMN_HASDEFAULT")) OrElse Not Table.Columns.Contains(CStr(lRow("COLUMN_NAME"))) Then Continue For
            Dim lCol As DataColumn = Table.Columns(CStr(lRow("COLUMN_NAME")))
            Dim ls As String = CStr(lRow("COLUMN_DEFAULT")).Trim
            Dim ls_Quote As String = If(ls.Length > 1, ls.Substring(0, 1), "")
            Dim ld As Double
            If (ls_Quote = "'" OrElse ls_Quote = """") AndAlso ls.EndsWith(ls_Quote) Then
                If lCol.DataType Is GetType(String) Then lCol.DefaultValue = ls.Substring(1, ls.Length - 2).Replace(ls_Quote & ls_Quote, ls_Quote)
            ElseIf Double.TryParse(ls, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ld) AndAlso Not lCol.AutoIncrement Then
                lCol.DefaultValue = Convert.ChangeType(ld, lCol.DataType, Globalization.CultureInfo.InvariantCulture)
            End If
        Next
    End Sub

    ''' <summary>Reads the records again, with new values for the ? placeholders when given.</summary>
    Friend Sub Fill(ByVal ParamArray pa_Values() As Object)
        For i As Integer = 0 To pa_Values.Length - 1
            fo_Adapter.SelectCommand.Parameters(i).Value = pa_Values(i)
        Next
        gp_cnGlobal(True)
        Table.Clear()
        Table.AcceptChanges()
        fo_Adapter.Fill(Table)
    End Sub

    ''' <summary>True when a record was added or deleted, or a value changed (a value written back unchanged does not count).</summary>
    Friend ReadOnly Property HasChanges() As Boolean
        Get
            For Each lRow As DataRow In Table.Rows
                Select Case lRow.RowState
                    Case DataRowState.Added, DataRowState.Deleted
                        Return True
                    Case DataRowState.Modified
                        For Each lCol As DataColumn In Table.Columns
                            ' Compared as text: a bound box writes an empty field back as "" and a number as its own type.
                            If Convert.ToString(lRow(lCol, DataRowVersion.Original)) <> Convert.ToString(lRow(lCol, DataRowVersion.Current)) Then Return True
                        Next
                End Select
            Next
            Return False
        End Get
    End Property

    Private Sub lp_NewRow(ByVal sender As Object, ByVal e As DataTableNewRowEventArgs)
        For Each lCol As DataColumn In Table.PrimaryKey
            If lCol.DataType Is GetType(Guid) Then e.Row(lCol) = Guid.NewGuid
        Next
        For Each lKV As KeyValuePair(Of String, Object) In Defaults
            If Table.Columns.Contains(lKV.Key) Then e.Row(lKV.Key) = lKV.Value
        Next
    End Sub

    ''' <summary>
    ''' Adds a record. A text key is asked for (psKeyCaption names it) and must be new; a GUID key
    ''' is made. Returns the row, or Nothing when the user gave no ID.
    ''' </summary>
    Friend Function AddRecord(ByVal pGrid As UltraGrid, ByVal psKeyCaption As String) As DataRow
        Dim lRow As DataRow = Table.NewRow
        Dim la_Key() As DataColumn = Table.PrimaryKey
        If la_Key.Length = 1 AndAlso la_Key(0).DataType Is GetType(String) Then
            Dim ls_ID As String = InputBox("New " & psKeyCaption & ":", My.Resources.ApplicationName).Trim
            If ls_ID = "" Then Return Nothing
            If Table.Rows.Find(ls_ID) IsNot Nothing OrElse _
               gf_Query("SELECT COUNT(*) FROM " & fo_TableOf() & " WHERE " & la_Key(0).ColumnName & "=?", ls_ID).Rows(0)(0) > 0 Then
                MessageBox.Show(psKeyCaption & " '" & ls_ID & "' already exists.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return Nothing
            End If
            lRow(la_Key(0)) = ls_ID
        ElseIf la_Key.Length = 1 AndAlso Not la_Key(0).AutoIncrement AndAlso Not la_Key(0).DataType Is GetType(Guid) Then
            ' A number key takes the next number.
            lRow(la_Key(0)) = CInt(Val(gf_ExecuteQueryScalar("SELECT MAX(" & la_Key(0).ColumnName & ") FROM " & fo_TableOf(), cnGlobal, True))) + 1
            For Each lOther As DataRow In Table.Rows
                If lOther.RowState <> DataRowState.Deleted AndAlso Not IsDBNull(lOther(la_Key(0))) AndAlso CInt(lOther(la_Key(0))) >= CInt(lRow(la_Key(0))) Then lRow(la_Key(0)) = CInt(lOther(la_Key(0))) + 1
            Next
        End If
        Try
            Table.Rows.Add(lRow)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return Nothing
        End Try
        If pGrid IsNot Nothing Then gp_ActivateRow(pGrid, lRow)
        Return lRow
    End Function

    ''' <summary>
    ''' Adds a line the user fills in the grid (its defaults set, a GUID key made); key parts left
    ''' empty start as "" or 0 so the line can be added. Returns Nothing when it can't be.
    ''' </summary>
    Friend Function AddLine(ByVal pGrid As UltraGrid) As DataRow
        ' What is still in the grid's editor (the key part just typed in the last line) goes in first.
        If pGrid IsNot Nothing Then pGrid.UpdateData()
        Dim lRow As DataRow = Table.NewRow
        Dim ls_Fill As String = ""
        For Each lCol As DataColumn In Table.PrimaryKey
            If IsDBNull(lRow(lCol)) Then
                lRow(lCol) = If(lCol.DataType Is GetType(String), CObj(""), CObj(0))
                If ls_Fill = "" Then ls_Fill = lCol.ColumnName
            End If
        Next
        Try
            Table.Rows.Add(lRow)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
            Return Nothing
        End Try
        If pGrid IsNot Nothing Then
            gp_ActivateRow(pGrid, lRow)
            ' The user goes on typing in the new line, in the first key part left to fill (a link's
            ' ID, not the type it starts with).
            If ls_Fill <> "" AndAlso pGrid.ActiveRow IsNot Nothing AndAlso pGrid.DisplayLayout.Bands(0).Columns.Exists(ls_Fill) _
               AndAlso Not pGrid.DisplayLayout.Bands(0).Columns(ls_Fill).Hidden Then pGrid.ActiveCell = pGrid.ActiveRow.Cells(ls_Fill)
            pGrid.Focus()
        End If
        Return lRow
    End Function

    ''' <summary>The table the SELECT reads (the word after FROM).</summary>
    Private Function fo_TableOf() As String
        Dim la() As String = fo_Adapter.SelectCommand.CommandText.Split(New Char() {" "c, ";"c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 0 To la.Length - 2
            If la(i).ToUpper = "FROM" Then Return la(i + 1)
        Next
        Return Table.TableName
    End Function

    ''' <summary>Writes the changes; a duplicate key or other failure is shown and gives False.</summary>
    Friend Function Save(ByVal pGrid As UltraGrid) As Boolean
        Try
            If pGrid IsNot Nothing Then
                gp_WriteBoxes(pGrid.FindForm)
                pGrid.UpdateData()
            End If
            gp_cnGlobal(True)
            ' A row still in an edit that a bound control began (a memo written in while it was open) is ended, so it is written too.
            For Each lRow As DataRow In Table.Rows
                If lRow.HasVersion(DataRowVersion.Proposed) Then lRow.EndEdit()
            Next
            ' A line whose key the grid refused still holds AddLine's "" there: it is not written until the user corrects it.
            fo_Adapter.Update(Table.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Added OrElse
                Not Table.PrimaryKey.Any(Function(c) c.DataType Is GetType(String) AndAlso (r(c) & "") = "")).ToArray())
            Return True
        Catch ex As OleDbException When ex.ErrorCode = -2147467259
            MessageBox.Show("The record could not be saved: its ID is already used." & vbCrLf & ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try
        Return False
    End Function

    ''' <summary>Deletes the selected rows (or the active one) after asking, and writes it.</summary>
    Friend Function DeleteSelected(ByVal pGrid As UltraGrid, ByVal psWhat As String) As Boolean
        Dim la As New List(Of DataRow)
        For Each lGridRow As UltraGridRow In pGrid.Selected.Rows
            Dim lRow As DataRow = ff_DataRow(lGridRow)
            If lRow IsNot Nothing Then la.Add(lRow)
        Next
        If la.Count = 0 AndAlso pGrid.ActiveRow IsNot Nothing AndAlso ff_DataRow(pGrid.ActiveRow) IsNot Nothing Then la.Add(ff_DataRow(pGrid.ActiveRow))
        If la.Count = 0 Then
            MessageBox.Show("Nothing Selected.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        If MessageBox.Show("Delete the selected " & psWhat & "?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return False
        For Each lRow As DataRow In la
            lRow.Delete()
        Next
        Return Save(Nothing)
    End Function

    ''' <summary>The data row behind a grid row of a grid bound to this table (found by its key).</summary>
    Friend Function ff_DataRow(ByVal pGridRow As UltraGridRow) As DataRow
        If pGridRow Is Nothing OrElse Table.PrimaryKey.Length = 0 Then Return Nothing
        Dim la(Table.PrimaryKey.Length - 1) As Object
        For i As Integer = 0 To la.Length - 1
            la(i) = pGridRow.Cells(Table.PrimaryKey(i).ColumnName).Value
        Next
        Return Table.Rows.Find(la)
    End Function

    ''' <summary>Makes the grid row that shows the data row the active one.</summary>
    Friend Sub gp_ActivateRow(ByVal pGrid As UltraGrid, ByVal pRow As DataRow)
        For Each lGridRow As UltraGridRow In pGrid.Rows
            If ff_DataRow(lGridRow) Is pRow Then
                pGrid.ActiveRow = lGridRow
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>Shows the table in the grid: the key can't be edited there (frmChange renames IDs) and the named columns are hidden.</summary>
    Friend Sub gp_PrepareGrid(ByVal pGrid As UltraGrid, ByVal ParamArray pa_Hidden() As String)
        pGrid.DataSource = Table
        If pGrid.DisplayLayout.Bands.Count = 0 Then Exit Sub
        With pGrid.DisplayLayout.Bands(0)
            For Each lCol As DataColumn In Table.PrimaryKey
                If Not .Columns.Exists(lCol.ColumnName) Then Continue For
                ' A key of several columns is a link (e.g. a project's employee): its parts stay editable.
                If Table.PrimaryKey.Length = 1 Then .Columns(lCol.ColumnName).CellActivation = Activation.NoEdit
                If lCol.DataType Is GetType(Guid) Then .Columns(lCol.ColumnName).Hidden = True
            Next
            For Each ls As String In pa_Hidden
                If .Columns.Exists(ls) Then .Columns(ls).Hidden = True
            Next
        End With
    End Sub

    ''' <summary>
    ''' Shows the first record of the table as one caption and one box per field in the panel (two
    ''' columns); GUID fields and the named ones are left out.
    ''' </summary>
    Friend Sub gp_BuildFields(ByVal pPanel As TableLayoutPanel, ByVal pbReadOnly As Boolean, ByVal ParamArray pa_Hidden() As String)
        pPanel.Controls.Clear()
        For Each lCol As DataColumn In Table.Columns
            If lCol.DataType Is GetType(Guid) OrElse Array.IndexOf(pa_Hidden, lCol.ColumnName) >= 0 Then Continue For
            Dim lBox As New TextBox With {.Name = "txt" & lCol.ColumnName, .Width = 320, .ReadOnly = pbReadOnly}
            If lCol.ColumnName.EndsWith("Memo", StringComparison.OrdinalIgnoreCase) Then
                lBox.Multiline = True
                lBox.Height = 80
            End If
            Dim lBinding As Binding = lBox.DataBindings.Add("Text", Table, lCol.ColumnName, True, DataSourceUpdateMode.OnValidation, "")
            AddHandler lBinding.Parse, AddressOf lp_ParseEmpty
            pPanel.Controls.Add(New Label With {.Text = lCol.ColumnName & ":", .AutoSize = True, .Anchor = AnchorStyles.Left})
            pPanel.Controls.Add(lBox)
        Next
        ' Each field takes the height of its box; an empty last row takes the rest of the panel.
        pPanel.RowStyles.Clear()
        pPanel.RowCount = pPanel.Controls.Count \ 2 + 1
        For i As Integer = 1 To pPanel.RowCount - 1
            pPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next
        pPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
    End Sub

    ''' <summary>An emptied box leaves its field empty (not, for a date, the first day of year 1).</summary>
    Private Shared Sub lp_ParseEmpty(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If TypeOf e.Value Is String AndAlso CStr(e.Value).Trim = "" Then e.Value = DBNull.Value
    End Sub

    ''' <summary>On closing: asks whether to save pending changes; False keeps the screen open.</summary>
    Friend Function ConfirmClose(ByVal pGrid As UltraGrid) As Boolean
        If pGrid IsNot Nothing Then
            Try
                gp_WriteBoxes(pGrid.FindForm)
                pGrid.UpdateData()
            Catch ex As Exception
            End Try
        End If
        ConfirmSaved = False
        If Not HasChanges Then Return True
        Select Case MessageBox.Show("Save the changes?", My.Resources.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                ConfirmSaved = Save(Nothing)
                Return ConfirmSaved
            Case DialogResult.No
                Table.RejectChanges()
                Return True
        End Select
        Return False
    End Function

#Region "Shared by the screens"
    ''' <summary>The rows of a query whose ? placeholders take the values in order.</summary>
    Friend Shared Function gf_Query(ByVal psSQL As String, ByVal ParamArray pa_Values() As Object) As DataTable
        Dim ldt As New DataTable
        gp_cnGlobal(True)
        Using lda As New OleDbDataAdapter(psSQL, cnGlobal)
            For Each lo As Object In pa_Values
                lda.SelectCommand.Parameters.AddWithValue("?", lo)
            Next
            lda.Fill(ldt)
        End Using
        Return ldt
    End Function

    ''' <summary>Runs a statement whose ? placeholders take the values in order; returns the rows it changed.</summary>
    Friend Shared Function gf_Execute(ByVal psSQL As String, ByVal ParamArray pa_Values() As Object) As Integer
        gp_cnGlobal(True)
        Using lcmd As New OleDbCommand(psSQL, cnGlobal)
            For Each lo As Object In pa_Values
                lcmd.Parameters.AddWithValue("?", lo)
            Next
            Return lcmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Writes what the user typed in the form's bound boxes into their rows (the boxes write on
    ''' validation, which a toolbar click does not cause). A box filled by code, like the memo the
    ''' floating memo writes back, is not modified and keeps the row's value.
    ''' </summary>
    Friend Shared Sub gp_WriteBoxes(ByVal pControl As Control)
        If pControl Is Nothing Then Exit Sub
        For Each lChild As Control In pControl.Controls
            If TypeOf lChild Is TextBoxBase AndAlso CType(lChild, TextBoxBase).Modified Then
                For Each lBinding As Binding In lChild.DataBindings
                    lBinding.WriteValue()
                    If lBinding.BindingManagerBase IsNot Nothing Then lBinding.BindingManagerBase.EndCurrentEdit()
                Next
                CType(lChild, TextBoxBase).Modified = False
            End If
            gp_WriteBoxes(lChild)
        Next
    End Sub

    ''' <summary>Makes the row whose column holds the value the active one; False when none does.</summary>
    Friend Shared Function gf_FindRow(ByVal pGrid As UltraGrid, ByVal psColumn As String, ByVal pValue As Object) As Boolean
        For Each lRow As UltraGridRow In pGrid.Rows
            If String.Equals(CStr(lRow.Cells(psColumn).Value & ""), CStr(pValue & ""), StringComparison.OrdinalIgnoreCase) Then
                pGrid.ActiveRow = lRow
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shows a grid column of IDs as a drop-down of the records psSQL reads (ID, then a name);
    ''' a column the grid lacks is left alone.
    ''' </summary>
    Friend Shared Sub gp_SetLookup(ByVal pGrid As UltraGrid, ByVal psColumn As String, ByVal psSQL As String)
        Try
            If pGrid.DisplayLayout.Bands.Count = 0 OrElse Not pGrid.DisplayLayout.Bands(0).Columns.Exists(psColumn) Then Exit Sub
            Dim lVL As New Infragistics.Win.ValueList()
            For Each lRow As DataRow In gf_GetDataTable(psSQL, cnGlobal).Rows
                lVL.ValueListItems.Add(lRow(0), CStr(lRow(0) & "") & If(lRow.Table.Columns.Count > 1, " - " & CStr(lRow(1) & ""), ""))
            Next
            pGrid.DisplayLayout.Bands(0).Columns(psColumn).ValueList = lVL
        Catch ex As Exception
            gp_ExceptionHandler(ex, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the rows as a list the user ticks: a column SEL (a check box, each row ticked or not to
    ''' start with) that alone may be changed, and the listed columns ("Key|Caption", SEL's among them).
    ''' </summary>
    Friend Shared Sub gp_ShowTickList(ByVal pGrid As UltraGrid, ByVal pdt As DataTable, ByVal pbTicked As Boolean, ByVal ParamArray pa_Columns() As String)
        pdt.Columns.Add("SEL", GetType(Boolean))
        For Each lRow As DataRow In pdt.Rows
            lRow("SEL") = pbTicked
        Next
        pdt.AcceptChanges()
        pGrid.DataSource = pdt
        With pGrid.DisplayLayout
            LanteVo.BQTimeEntry.TEData.ShowColumns(.Bands(0), pa_Columns)
            For Each lCol As UltraGridColumn In .Bands(0).Columns
                If lCol.Key <> "SEL" Then lCol.CellActivation = Activation.NoEdit
            Next
            .Bands(0).Columns("SEL").Style = ColumnStyle.CheckBox
            .AutoFitStyle = AutoFitStyle.ResizeAllColumns
        End With
    End Sub

    ''' <summary>Writes the grid's rows to a spreadsheet file and opens it, as the main menu's export does.</summary>
    Friend Shared Sub gp_Export(ByVal pForm As Form, ByVal pGrid As UltraGrid)
        Dim ls_Sheet As String = gp_SendToExcel(pGrid)
        If ls_Sheet <> "" Then gp_Navigate(pForm, ls_Sheet)
    End Sub

    ''' <summary>
    ''' Whether the user has right piFlag of a rights array (0 view, 1 edit, 2 delete, 3 add); always
    ''' with security off or for SUPERVISOR.
    ''' </summary>
    Friend Shared Function gf_Allowed(ByVal pa_Sec() As Integer, ByVal piFlag As Integer) As Boolean
        If Not gb_SecurityOn OrElse gs_UserID.Trim.ToUpper = "SUPERVISOR" Then Return True
        Return pa_Sec(piFlag) <> 0
    End Function

    ''' <summary>Turns the toolbar's kNew, kSave and kDelete and the grid's editing off where the rights deny them.</summary>
    Friend Shared Sub gp_ApplyRights(ByVal pTB As UltraToolbarsManager, ByVal pGrid As UltraGrid, ByVal pa_Sec() As Integer)
        Dim lb_Edit As Boolean = gf_Allowed(pa_Sec, 1)
        If pTB.Tools.Exists("kNew") Then pTB.Tools("kNew").SharedProps.Enabled = gf_Allowed(pa_Sec, 3)
        If pTB.Tools.Exists("kSave") Then pTB.Tools("kSave").SharedProps.Enabled = lb_Edit OrElse gf_Allowed(pa_Sec, 3)
        If pTB.Tools.Exists("kDelete") Then pTB.Tools("kDelete").SharedProps.Enabled = gf_Allowed(pa_Sec, 2)
        If pGrid IsNot Nothing AndAlso Not lb_Edit Then pGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        If pGrid IsNot Nothing AndAlso Not gf_Allowed(pa_Sec, 2) Then pGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
    End Sub

    ''' <summary>
    ''' Designer help: gives the manager one docked toolbar holding buttons with these keys and
    ''' captions (key, caption, key, caption, ...).
    ''' </summary>
    Friend Shared Sub gp_AddToolbar(ByVal pTB As UltraToolbarsManager, ByVal ParamArray pa_KeysCaptions() As String)
        Dim lToolbar As New UltraToolbar("TB")
        Dim la As New List(Of ToolBase)
        For i As Integer = 0 To pa_KeysCaptions.Length - 2 Step 2
            Dim lTool As New ButtonTool(pa_KeysCaptions(i))
            lTool.SharedPropsInternal.Caption = pa_KeysCaptions(i + 1)
            la.Add(lTool)
        Next
        pTB.Style = ToolbarStyle.Office2007
        pTB.Tools.AddRange(la.ToArray)
        lToolbar.DockedColumn = 0
        lToolbar.DockedRow = 0
        lToolbar.Text = "TB"
        lToolbar.NonInheritedTools.AddRange(la.ToArray)
        pTB.Toolbars.AddRange(New UltraToolbar() {lToolbar})
    End Sub
#End Region

End Class
