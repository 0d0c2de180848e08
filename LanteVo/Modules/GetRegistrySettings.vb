Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Settings: the per-user ones in the registry (VB's own store, HKCU\Software\VB and VBA
''' Program Settings\app\section, as GetSetting/SaveSetting keep them; a section may be empty
''' or hold sub keys), the company ones in the BQSTABLE table (ParamName = section_key), and
''' the grid layouts kept under the form's section.
''' </summary>
Module GetRegistrySettings

    Private Const cRegRoot As String = "Software\VB and VBA Program Settings\"

    Private Function ff_RegPath(ByVal pApp As String, ByVal pSection As String) As String
        Return cRegRoot & pApp & If(pSection = "", "", "\" & pSection)
    End Function

    Private Function ff_Text(ByVal pValue As Object) As String
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return ""
        Return CStr(pValue)
    End Function

#Region "Registry"
    ''' <summary>A value saved by gf_SaveRegSetting, or the default (as text) when there is none.</summary>
    Public Function gf_GetRegSetting(ByVal pApp As String, ByVal pSection As String, ByVal pKey As String, Optional ByVal pDefault As Object = "") As String
        Try
            Using lKey As RegistryKey = Registry.CurrentUser.OpenSubKey(ff_RegPath(pApp, pSection))
                If lKey IsNot Nothing Then
                    Dim lo As Object = lKey.GetValue(pKey)
                    If lo IsNot Nothing Then Return lo.ToString
                End If
            End Using
        Catch ex As Exception
        End Try
        Return ff_Text(pDefault)
    End Function

    Public Sub gf_SaveRegSetting(ByVal pApp As String, ByVal pSection As String, ByVal pKey As String, ByVal pValue As Object)
        Using lKey As RegistryKey = Registry.CurrentUser.CreateSubKey(ff_RegPath(pApp, pSection))
            lKey.SetValue(pKey, ff_Text(pValue))
        End Using
    End Sub

    ''' <summary>Writes a value under an absolute key path of the current user.</summary>
    Public Sub gp_WritetoReg(ByVal pPath As String, ByVal pName As String, ByVal pValue As String)
        Using lKey As RegistryKey = Registry.CurrentUser.CreateSubKey(pPath.TrimEnd("\"c))
            lKey.SetValue(pName, If(pValue, ""))
        End Using
    End Sub

    ''' <summary>A value under an absolute key path (current user, then machine); "" when there is none.</summary>
    Public Function gf_GetfromReg(ByVal pPath As String, ByVal pName As String) As String
        For Each lRoot As RegistryKey In New RegistryKey() {Registry.CurrentUser, Registry.LocalMachine}
            Try
                Using lKey As RegistryKey = lRoot.OpenSubKey(pPath.TrimEnd("\"c))
                    If lKey IsNot Nothing AndAlso lKey.GetValue(pName) IsNot Nothing Then Return lKey.GetValue(pName).ToString
                End Using
            Catch ex As Exception
            End Try
        Next
        Return ""
    End Function

    ''' <summary>A user-interface preference (section GENERAL, frmTimer …); "" when not set.</summary>
    Public Function gf_GetRegistryPrefs(ByVal pSection As String, ByVal pKey As String) As String
        Return gf_GetRegSetting("BQ2013", pSection, pKey, "")
    End Function

    ''' <summary>A setting of the logged-in user (kept under the user's ID).</summary>
    Public Function gf_GetUserRegistry(ByVal pSection As String, ByVal pKey As String, Optional ByVal pDefault As Object = "") As String
        Return gf_GetRegSetting("BQ2013", gs_UserID & "\" & pSection, pKey, pDefault)
    End Function

    Public Sub gf_SetUserRegistry(ByVal pSection As String, ByVal pKey As String, ByVal pValue As Object)
        gf_SaveRegSetting("BQ2013", gs_UserID & "\" & pSection, pKey, pValue)
    End Sub
#End Region

#Region "Company settings (BQSTABLE)"
    ''' <summary>
    ''' The company setting section_key from BQSTABLE, or the default when it is missing or empty
    ''' (or, for type "Number", not a number).
    ''' </summary>
    Public Function gf_GetSettings(ByVal pSection As String, ByVal pKey As String, Optional ByVal pType As String = "String", Optional ByVal pDefault As String = "") As String
        Dim ls As String = ""
        Try
            Using lcmd As New System.Data.OleDb.OleDbCommand("SELECT ParamValue FROM BQSTABLE WHERE ParamName = ?", gf_Connection(Nothing))
                lcmd.Parameters.AddWithValue("?", pSection & "_" & pKey)
                ls = ff_Text(lcmd.ExecuteScalar())
            End Using
        Catch ex As Exception
            ls = ""
        End Try
        If ls = "" OrElse (String.Equals(pType, "Number", StringComparison.OrdinalIgnoreCase) AndAlso Not IsNumeric(ls)) Then Return If(pDefault, "")
        Return ls
    End Function
#End Region

#Region "Grid layouts"
    Private Function ff_GridSection(ByVal pFormName As String, ByVal pGrid As Control) As String
        Return pFormName & "\" & pGrid.Name
    End Function

    ''' <summary>Restores the column widths, positions and row height saved for the form's grid.</summary>
    Public Sub gp_GetPreferences(ByVal pFormName As String, ByVal pGrid As UltraGrid, ByVal pColumnCount As Integer, Optional ByVal pbSkipPositions As Boolean = False, Optional ByVal pbSkipRowHeight As Boolean = False)
        Try
            Dim ls_Section As String = ff_GridSection(pFormName, pGrid)
            Dim ls As String
            ' Saved positions fit only the same set of columns.
            If gf_GetRegSetting("BQ2013", ls_Section, "ColCount", "") <> CStr(pColumnCount) Then pbSkipPositions = True
            With pGrid.DisplayLayout.Bands(0)
                Dim la_Pos As New SortedList(Of Integer, UltraGridColumn)
                For i As Integer = 0 To .Columns.Count - 1
                    ls = gf_GetRegSetting("BQ2013", ls_Section, "W_" & .Columns(i).Key, "")
                    If IsNumeric(ls) AndAlso CInt(ls) > 0 Then .Columns(i).Width = CInt(ls)
                    ls = gf_GetRegSetting("BQ2013", ls_Section, "P_" & .Columns(i).Key, "")
                    If IsNumeric(ls) AndAlso Not la_Pos.ContainsKey(CInt(ls)) Then la_Pos.Add(CInt(ls), .Columns(i))
                Next
                If Not pbSkipPositions Then
                    For Each lPos As KeyValuePair(Of Integer, UltraGridColumn) In la_Pos
                        lPos.Value.Header.VisiblePosition = lPos.Key
                    Next
                End If
            End With
            ls = gf_GetRegSetting("BQ2013", ls_Section, "RowHeight", "")
            If Not pbSkipRowHeight AndAlso IsNumeric(ls) AndAlso CInt(ls) > 0 Then pGrid.DisplayLayout.Override.DefaultRowHeight = CInt(ls)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub gp_RegistrySetColWidths(ByVal pForm As Form, ByVal pGrid As UltraGrid, ByVal pColumnCount As Integer)
        Dim ls_Section As String = ff_GridSection(pForm.Name, pGrid)
        With pGrid.DisplayLayout.Bands(0)
            For i As Integer = 0 To Math.Min(pColumnCount, .Columns.Count) - 1
                gf_SaveRegSetting("BQ2013", ls_Section, "W_" & .Columns(i).Key, .Columns(i).Width)
            Next
        End With
        gf_SaveRegSetting("BQ2013", ls_Section, "ColCount", pColumnCount)
    End Sub

    Public Sub gp_RegistrySetColPos(ByVal pForm As Form, ByVal pGrid As UltraGrid, ByVal pColumnCount As Integer)
        Dim ls_Section As String = ff_GridSection(pForm.Name, pGrid)
        With pGrid.DisplayLayout.Bands(0)
            For i As Integer = 0 To Math.Min(pColumnCount, .Columns.Count) - 1
                gf_SaveRegSetting("BQ2013", ls_Section, "P_" & .Columns(i).Key, .Columns(i).Header.VisiblePosition)
            Next
        End With
        gf_SaveRegSetting("BQ2013", ls_Section, "ColCount", pColumnCount)
    End Sub

    Public Sub gp_RegistrySetRowHeight(ByVal pForm As Form, ByVal pGrid As UltraGrid)
        gf_SaveRegSetting("BQ2013", ff_GridSection(pForm.Name, pGrid), "RowHeight", pGrid.DisplayLayout.Override.DefaultRowHeight)
    End Sub

    ''' <summary>Saves the column widths of a drop-down combo.</summary>
    Public Sub gp_RegistrySaveCombColWidths(ByVal pFormName As String, ByVal pCombo As UltraDropDownBase)
        Dim ls_Section As String = ff_GridSection(pFormName, pCombo)
        With pCombo.DisplayLayout.Bands(0)
            For i As Integer = 0 To .Columns.Count - 1
                gf_SaveRegSetting("BQ2013", ls_Section, "W_" & .Columns(i).Key, .Columns(i).Width)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Saves the grid's sort as "Column" or "Column DESC" under app\section\key (the default
    ''' column when the grid is not sorted).
    ''' </summary>
    Public Sub SaveGridSort(ByVal pGrid As UltraGrid, ByVal pApp As String, ByVal pKey As String, ByVal pSection As String, ByVal pDefaultColumn As String)
        Dim ls_Sort As String = pDefaultColumn
        With pGrid.DisplayLayout.Bands(0)
            For i As Integer = 0 To .Columns.Count - 1
                If .Columns(i).SortIndicator = SortIndicator.Ascending Then
                    ls_Sort = .Columns(i).Key
                    Exit For
                ElseIf .Columns(i).SortIndicator = SortIndicator.Descending Then
                    ls_Sort = .Columns(i).Key & " DESC"
                    Exit For
                End If
            Next
        End With
        gf_SaveRegSetting(pApp, pSection, pKey, ls_Sort)
    End Sub

    ''' <summary>Sorts the grid as SaveGridSort saved it.</summary>
    Public Sub gp_SortFromRegistry(ByVal pGrid As UltraGrid, ByVal pApp As String, ByVal pSection As String, ByVal pKey As String, ByVal pDefaultColumn As String)
        Dim ls_Sort As String = gf_GetRegSetting(pApp, pSection, pKey, pDefaultColumn).Trim
        Dim lb_Desc As Boolean = ls_Sort.EndsWith(" DESC", StringComparison.OrdinalIgnoreCase)
        If lb_Desc Then ls_Sort = ls_Sort.Substring(0, ls_Sort.Length - 5).Trim
        With pGrid.DisplayLayout.Bands(0)
            If ls_Sort = "" OrElse Not .Columns.Exists(ls_Sort) Then Exit Sub
            .Columns(ls_Sort).SortIndicator = If(lb_Desc, SortIndicator.Descending, SortIndicator.Ascending)
        End With
    End Sub
#End Region

End Module
