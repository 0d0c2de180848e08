Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' Reports: the report folder, printing or previewing a report through the report engine, the
''' recent-reports list of the company navigator (kept in the registry), and CreateObject for the
''' stand-ins of outside programs (there is no COM here).
''' </summary>
Module mdlReports

    ''' <summary>Registry section of the recent-reports list: the navigator's name, as frmNavCompany reads it.</summary>
    Private Const cRecentSection As String = "frmNavCompany"
    Private Const cRecentCount As Integer = 5

    ''' <summary>Sets gs_ReportDir, the folder of the report files; it ends in "\".</summary>
    Public Sub gp_GetReportDir()
        gs_ReportDir = AppPath.TrimEnd("\"c, "/"c) & "\Reports\"
    End Sub

    ''' <summary>
    ''' Previews ("PV") or prints (any other mode) a report: its file (a path under gs_ReportDir, or
    ''' one relative to it), its record selection formula, and pi_ParamCount parameters named in
    ''' pa_ParamNames with their formula texts in pa_ParamValues. pb_AddToRecent puts the report at
    ''' the top of the recent-reports list. The callers pass the remaining arguments blank; this
    ''' engine has no use for them.
    ''' </summary>
    Public Sub gp_PrintReport(ByVal ps_Mode As String, ByVal ps_ReportName As String, ByVal ps_Selection As String, _
            ByVal pi_ParamCount As Integer, ByVal pa_ParamNames() As String, ByVal pa_ParamValues() As String, _
            ByVal ps_Option1 As String, ByVal pb_AddToRecent As Boolean, ByVal ps_Option2 As String, _
            ByVal pb_Option1 As Boolean, ByVal po_Option1 As Object, ByVal pb_Option2 As Boolean, _
            ByVal pb_Option3 As Boolean, ByVal ps_Option3 As String, ByVal po_Option2 As Object, ByVal ps_Option4 As String)
        lp_RunReport(ps_Mode, ps_ReportName, ps_Selection, pi_ParamCount, pa_ParamNames, pa_ParamValues, pb_AddToRecent)
    End Sub

    ''' <summary>As gp_PrintReport, for the .rpl reports; the callers pass the remaining arguments blank.</summary>
    Public Sub gp_PrintReportNET(ByVal ps_Mode As String, ByVal ps_ReportName As String, ByVal ps_Selection As String, _
            ByVal pi_ParamCount As Integer, ByVal pa_ParamNames() As String, ByVal pa_ParamValues() As String, _
            ByVal ps_Option1 As String, ByVal pb_AddToRecent As Boolean, ByVal ps_Option2 As String, _
            ByVal pb_Option1 As Boolean, ByVal po_Option1 As Object, ByVal ps_Option3 As String, _
            ByVal pb_Option2 As Boolean, ByVal pb_Option3 As Boolean, ByVal ps_Option4 As String, _
            ByVal po_Option2 As Object, ByVal ps_Option5 As String)
        lp_RunReport(ps_Mode, ps_ReportName, ps_Selection, pi_ParamCount, pa_ParamNames, pa_ParamValues, pb_AddToRecent)
    End Sub

    Private Sub lp_RunReport(ByVal ps_Mode As String, ByVal ps_ReportName As String, ByVal ps_Selection As String, _
            ByVal pi_ParamCount As Integer, ByVal pa_ParamNames() As String, ByVal pa_ParamValues() As String, ByVal pb_AddToRecent As Boolean)
        Try
            Dim lo_Report As New ReportEngine.ReportDocument
            lo_Report.FileName = gf_ReportPath(ps_ReportName)
            lo_Report.SelectionFormula = ps_Selection & ""
            For li As Integer = 0 To pi_ParamCount - 1
                If pa_ParamNames Is Nothing OrElse pa_ParamValues Is Nothing Then Exit For
                If li > UBound(pa_ParamNames) OrElse li > UBound(pa_ParamValues) Then Exit For
                If pa_ParamNames(li) & "" <> "" Then lo_Report.SetParameter(pa_ParamNames(li), pa_ParamValues(li) & "")
            Next

            If pb_AddToRecent Then lp_AddRecentReport(lo_Report.Title, lo_Report.FileName, lo_Report.SelectionFormula)

            If UCase(ps_Mode & "") = "PV" Then
                Dim lf_Viewer As Form = lo_Report.CreateViewer()
                For Each lf As Form In Application.OpenForms
                    If TypeOf lf Is frmMain Then
                        CType(lf, frmMain).fp_AssignParent(lf_Viewer)
                        Exit For
                    End If
                Next
                lf_Viewer.Show()
                lf_Viewer.BringToFront()
            Else
                lo_Report.Print("")
            End If
        Catch ex As Exception
            gp_ExceptionHandler(ex)
        End Try
    End Sub

    ''' <summary>The full path of a report given as a full path, or relative to gs_ReportDir (with or without a leading "\").</summary>
    Public Function gf_ReportPath(ByVal ps_ReportName As String) As String
        Dim ls As String = Trim(ps_ReportName & "")
        If ls = "" Then Return ""
        If gs_ReportDir = "" Then gp_GetReportDir()
        Dim ls_App As String = AppPath.TrimEnd("\"c, "/"c)
        If ls.StartsWith(gs_ReportDir.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) _
                OrElse (ls_App <> "" AndAlso ls.StartsWith(ls_App, StringComparison.OrdinalIgnoreCase)) _
                OrElse ls.StartsWith("/") OrElse ls Like "[A-Za-z]:*" OrElse ls.StartsWith("\\") Then
            Return ls
        End If
        Return gs_ReportDir & ls.TrimStart("\"c, "/"c)
    End Function

#Region "Recent reports"
    ''' <summary>
    ''' Puts a report at the top of the recent-reports list: registry values RPTLIST1..5 of the
    ''' navigator, each "title|path|selection|" as the navigator's links read them.
    ''' </summary>
    Private Sub lp_AddRecentReport(ByVal ps_Title As String, ByVal ps_Path As String, ByVal ps_Selection As String)
        Dim ls_New As String = ps_Title.Replace("|", " ") & "|" & ps_Path & "|" & ps_Selection.Replace("|", " ") & "|"
        Dim lo_List As New List(Of String)
        lo_List.Add(ls_New)
        For li As Integer = 1 To cRecentCount
            Dim ls As String = GetRegistrySettings.gf_GetRegSetting("BQ2013", cRecentSection, "RPTLIST" & li, "")
            If ls <> "" AndAlso Not String.Equals(ls, ls_New, StringComparison.OrdinalIgnoreCase) Then lo_List.Add(ls)
        Next
        For li As Integer = 1 To Math.Min(cRecentCount, lo_List.Count)
            GetRegistrySettings.gf_SaveRegSetting("BQ2013", cRecentSection, "RPTLIST" & li, lo_List(li - 1))
        Next
        For Each lf As Form In Application.OpenForms
            If TypeOf lf Is frmNavCompany Then
                gp_ShowRptList()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the recent reports on the company navigator's five report links. A link's Tag is
    ''' "registry name|title|path|"; a link with no recent report stored keeps the title of its Tag.
    ''' </summary>
    Public Sub gp_ShowRptList()
        Try
            Dim lf_Nav As frmNavCompany = frmNavCompany.DefInstance
            For Each lo_Link As LinkLabel In New LinkLabel() {lf_Nav.lnklblRpt1, lf_Nav.lnklblRpt2, lf_Nav.lnklblRpt3, lf_Nav.lnklblRpt4, lf_Nav.lnklblRpt5}
                Dim la_Tag() As String = CStr(lo_Link.Tag & "").Split("|"c)
                If la_Tag.Length < 2 Then Continue For
                Dim ls As String = GetRegistrySettings.gf_GetRegSetting("BQ2013", lf_Nav.Name, la_Tag(0), "")
                lo_Link.Text = If(ls <> "", ls.Split("|"c)(0), la_Tag(1))
            Next
        Catch ex As Exception
            gp_ExceptionHandler(ex, True, True)
        End Try
    End Sub
#End Region

#Region "CreateObject"
    Private fo_ProgIDs As Dictionary(Of String, Type)

    ''' <summary>
    ''' Makes the object of a ProgID. There is no COM here: the object is a class of the program or
    ''' of an assembly beside it whose ProgId attribute, or full name, is the ProgID.
    ''' </summary>
    Public Function CreateObject(ByVal ps_ProgID As String, Optional ByVal ps_ServerName As String = "") As Object
        If fo_ProgIDs Is Nothing Then fo_ProgIDs = ff_FindProgIDs()
        Dim lo_Type As Type = Nothing
        If Not fo_ProgIDs.TryGetValue(ps_ProgID, lo_Type) Then
            Throw New Exception("Cannot create ActiveX component '" & ps_ProgID & "'.")
        End If
        Return Activator.CreateInstance(lo_Type)
    End Function

    Private Function ff_FindProgIDs() As Dictionary(Of String, Type)
        Dim lo_Map As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
        Dim lo_Assemblies As New List(Of Assembly)(AppDomain.CurrentDomain.GetAssemblies())
        For Each ls_File As String In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
            Try
                Dim lo_Name As AssemblyName = AssemblyName.GetAssemblyName(ls_File)
                If Not lo_Assemblies.Exists(Function(a) a.GetName().Name = lo_Name.Name) Then lo_Assemblies.Add(Assembly.LoadFrom(ls_File))
            Catch ex As Exception
            End Try
        Next
        For Each lo_Assembly As Assembly In lo_Assemblies
            Dim la_Types() As Type
            Try
                la_Types = lo_Assembly.GetTypes()
            Catch ex As ReflectionTypeLoadException
                la_Types = ex.Types
            Catch ex As Exception
                Continue For
            End Try
            For Each lo_Type As Type In la_Types
                If lo_Type Is Nothing OrElse Not lo_Type.IsClass OrElse lo_Type.IsAbstract Then Continue For
                Dim lo_ProgID As ProgIdAttribute = CType(Attribute.GetCustomAttribute(lo_Type, GetType(ProgIdAttribute)), ProgIdAttribute)
                If lo_ProgID IsNot Nothing AndAlso Not lo_Map.ContainsKey(lo_ProgID.Value) Then lo_Map(lo_ProgID.Value) = lo_Type
                If lo_Type.FullName IsNot Nothing AndAlso Not lo_Map.ContainsKey(lo_Type.FullName) Then lo_Map(lo_Type.FullName) = lo_Type
            Next
        Next
        Return lo_Map
    End Function
#End Region

End Module
