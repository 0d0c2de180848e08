' Shows and edits the Company table's single record in fields built at run time, and saves it. On
' load an empty table gets one record added and saved at once, so the screen always edits an
' existing row. Without edit rights (gf_Allowed level 1) the fields are built read-only and Save
' is disabled. Save and close both write the boxes into the table and end the current binding edit
' before saving or asking, so the row holds what is on screen. After a save, gp_GetCompanyInfo
' reads the details again for the rest of the program.
Option Strict Off
Option Explicit On

''' <summary>The company's own details (the Company table's one record): name, address, phone, closing date.</summary>
Partial Public Class frmCompany
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmCompany
    Private Shared m_InitializingDefInstance As Boolean
    Private fo_Data As clsScreenData

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmCompany
        Get
            ' A closed (disposed) screen cannot be shown again, so the next use of DefInstance
            ' makes a new one.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmCompany()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmCompany)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmCompany_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = gc_FormColor
            Me.Text = gs_Company_CusLabels(0) & " Information"
            fo_Data = New clsScreenData("Company", "SELECT * FROM Company")
            ' The company has its one record from the start, so closing the screen unchanged asks nothing.
            If fo_Data.Table.Rows.Count = 0 AndAlso fo_Data.AddRecord(Nothing, gs_Company_CusLabels(0) & " ID") IsNot Nothing Then fo_Data.Save(Nothing)
            ' The second argument makes the built fields read-only when the user lacks edit
            ' rights.
            fo_Data.gp_BuildFields(tblFields, Not clsScreenData.gf_Allowed(gi_CompanySec, 1))
            TB.Tools("kSave").SharedProps.Enabled = clsScreenData.gf_Allowed(gi_CompanySec, 1)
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
                    ' The name, address and closing date the program shows come from here.
                    gp_GetCompanyInfo(False)
                    gp_ShowConfirmMessage(gs_Company_CusLabels(0) & " information saved.", False, True)
                End If
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    Private Sub frmCompany_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If fo_Data Is Nothing Then Exit Sub
        ' The same order as in Save: boxes into the row, then end the edit, or ConfirmClose would
        ' see no pending change.
        clsScreenData.gp_WriteBoxes(Me)
        Me.BindingContext(fo_Data.Table).EndCurrentEdit()
        If Not fo_Data.ConfirmClose(Nothing) Then e.Cancel = True
        ' This runs even when closing was cancelled, so a save made while answering the question
        ' still refreshes the company details.
        If fo_Data.ConfirmSaved Then gp_GetCompanyInfo(False)
    End Sub

End Class
