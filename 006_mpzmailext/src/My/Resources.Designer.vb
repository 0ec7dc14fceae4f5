Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource module over My\Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("mpzmail_ext.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property pk() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pk"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pl() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pl"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
