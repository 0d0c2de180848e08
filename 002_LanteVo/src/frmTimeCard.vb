Option Strict Off
Option Explicit On

Partial Public Class frmTimeCard
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmTimeCard
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>The open screen, created again once it has been closed.</summary>
    Public Shared Property DefInstance() As frmTimeCard
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmTimeCard()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmTimeCard)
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

    Friend ReadOnly Property tbrTC() As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
        Get
            Return TB
        End Get
    End Property

    Friend Sub fp_RefreshData()
    End Sub

    Friend Sub cmdRefresh_Click()
    End Sub

    Friend Sub cmdSelAll_Click()
    End Sub

    Friend Sub cmdSubmit_Click()
    End Sub

End Class
