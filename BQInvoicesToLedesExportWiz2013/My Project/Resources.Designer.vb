Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The wizard's images (My Project/Resources.resx, blank images in Resources/).</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("BQInvoicesToLedesExportWiz2013.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Finish() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Finish"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _Next() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Next"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Previous() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Previous"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
