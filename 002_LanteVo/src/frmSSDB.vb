Option Strict Off
Option Explicit On

''' <summary>
''' The SQL Server company database: its server, login and database name, kept in the registry
''' (DataSource, UserID, Password, InitialCatalog under BQ2013) where GetDBConnectString reads
''' them. OK keeps them only when the database can be opened; SQL Server is not available on
''' this computer, so it says so and success stays False.
''' </summary>
Partial Public Class frmSSDB
    Inherits System.Windows.Forms.Form

    ''' <summary>True when the company file is being upsized into the database.</summary>
    Public upsize As Boolean
    ''' <summary>The kind of database ("SQL").</summary>
    Public [Type] As String = "SQL"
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
                Dim ls_Connect As String = "Provider=SQLOLEDB;Data Source=" & txtServer.Text.Trim & ";Initial Catalog=" & txtDatabase.Text.Trim & _
                    If(txtLogin.Text.Trim = "", ";Integrated Security=SSPI", ";User ID=" & txtLogin.Text.Trim & ";Password=" & txtPassword.Text)
                Try
                    Using lcn As New System.Data.OleDb.OleDbConnection(ls_Connect)
                        lcn.Open()
                    End Using
                Catch ex As Exception
                    MessageBox.Show("The SQL Server database could not be opened: SQL Server is not available on this computer." & vbCrLf & ex.Message, _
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

End Class
