Option Strict Off
Option Explicit On

Partial Public Class frmManInv
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmManInv
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmManInv
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmManInv()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmManInv)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend fs_Pay_Memo As String = ""

    Friend fs_PayCliNote As String = ""

    Friend fs_payethod As String = ""

    Friend fs_PayRef As String = ""

    Friend fd_paydate As Date

    Public Sub frmManInv_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    End Sub

End Class
