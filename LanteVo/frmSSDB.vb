Option Strict Off
Option Explicit On

''' <summary>
''' The SQL Server company database: its server, login and database name, kept in the registry
''' (DataSource, UserID, Password, InitialCatalog under BQ2013) where GetDBConnectString reads
''' them. OK keeps them only when the database can be opened: a new one (NewDatabase) or one
''' being upsized is first made on the server from the company schema, and the upsize copies the
''' open company file's records into it.
''' </summary>
Partial Public Class frmSSDB
    Inherits System.Windows.Forms.Form

    ''' <summary>True when the company file is being upsized into the database.</summary>
    Public upsize As Boolean
    ''' <summary>The kind of database ("SQL").</summary>
    Public [Type] As String = "SQL"
    ''' <summary>True when OK makes a new database rather than opening one.</summary>
    Public NewDatabase As Boolean
    Private fb_Success As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>True once OK opened the database and its settings were kept.</summary>
    Public ReadOnly Property success() As Boolean
        Get
            Return fb_Success
        End Get
    End Property

    Private Sub frmSSDB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = gc_FormColor
        Me.Text = If(upsize, "Upsize to SQL Server", "SQL Server Database")
        txtServer.Text = gf_GetRegSetting("BQ2013", "", "DataSource", "")
        txtDatabase.Text = gf_GetRegSetting("BQ2013", "", "InitialCatalog", "")
        txtLogin.Text = gf_GetRegSetting("BQ2013", "", "UserID", "")
    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick
        Select Case e.Tool.Key
            Case "kOK"
                If txtServer.Text.Trim = "" OrElse txtDatabase.Text.Trim = "" Then
                    MessageBox.Show("Enter the server and the database.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Dim ls_Server As String = "Provider=SQLOLEDB;Data Source=" & txtServer.Text.Trim
                Dim ls_Login As String = If(txtLogin.Text.Trim = "", ";Integrated Security=SSPI", ";User ID=" & txtLogin.Text.Trim & ";Password=" & txtPassword.Text)
                Dim lb_Make As Boolean = upsize OrElse NewDatabase
                Try
                    If lb_Make Then
                        Using lcn As New System.Data.OleDb.OleDbConnection(ls_Server & ";Initial Catalog=master" & ls_Login)
                            gf_ExecuteQuery("CREATE DATABASE [" & txtDatabase.Text.Trim.Replace("]", "]]") & "]", lcn)
                        End Using
                    End If
                    Using lcn As New System.Data.OleDb.OleDbConnection(ls_Server & ";Initial Catalog=" & txtDatabase.Text.Trim & ls_Login)
                        lcn.Open()
                        If lb_Make Then gp_RunCompanySchema(lcn)
                        If upsize Then lp_CopyCompany(lcn)
                    End Using
                Catch ex As Exception
                    MessageBox.Show("The SQL Server database could not be " & If(lb_Make, "made", "opened") & "." & vbCrLf & ex.Message, _
                                    My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try
                gf_SaveRegSetting("BQ2013", "", "DataSource", txtServer.Text.Trim)
                gf_SaveRegSetting("BQ2013", "", "InitialCatalog", txtDatabase.Text.Trim)
                gf_SaveRegSetting("BQ2013", "", "UserID", txtLogin.Text.Trim)
                gf_SaveRegSetting("BQ2013", "", "Password", DoEncrypt(txtPassword.Text))
                fb_Success = True
                Me.Close()
            Case "kClose"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Copies every table of the open company file into the new database: its records replace the
    ''' starting rows the schema gave, column by column where both have the column.
    ''' </summary>
    Private Sub lp_CopyCompany(ByVal pcn As System.Data.OleDb.OleDbConnection)
        Dim ldt_Tables As DataTable = gf_GetDataTable("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE'", pcn)
        Using ltr As System.Data.OleDb.OleDbTransaction = pcn.BeginTransaction()
            Dim lf_Command As Func(Of String, System.Data.OleDb.OleDbCommand) = Function(s) New System.Data.OleDb.OleDbCommand(s, pcn) With {.Transaction = ltr}
            For Each lRow As DataRow In ldt_Tables.Rows
                Dim ls_Table As String = "[" & CStr(lRow("TABLE_NAME")) & "]"
                Dim ldt_From As DataTable
                Try
                    ldt_From = gf_GetDataTable("SELECT * FROM " & ls_Table, cnGlobal)
                Catch ex As Exception
                    Continue For ' a table the company file doesn't have
                End Try
                Dim la_Columns As New List(Of String)
                Using lr As System.Data.OleDb.OleDbDataReader = lf_Command("SELECT * FROM " & ls_Table & " WHERE 1=2").ExecuteReader()
                    For li As Integer = 0 To lr.FieldCount - 1
                        If ldt_From.Columns.Contains(lr.GetName(li)) Then la_Columns.Add(lr.GetName(li))
                    Next
                End Using
                lf_Command("DELETE FROM " & ls_Table).ExecuteNonQuery()
                If la_Columns.Count = 0 Then Continue For
                Dim lcmd As System.Data.OleDb.OleDbCommand = lf_Command("INSERT INTO " & ls_Table & " ([" & String.Join("], [", la_Columns) & "]) VALUES (" & String.Join(", ", la_Columns.Select(Function(c) "?")) & ")")
                For Each lFrom As DataRow In ldt_From.Rows
                    lcmd.Parameters.Clear()
                    For Each ls_Column As String In la_Columns
                        lcmd.Parameters.AddWithValue("?", lFrom(ls_Column))
                    Next
                    lcmd.ExecuteNonQuery()
                Next
            Next
            ltr.Commit()
        End Using
    End Sub

End Class
