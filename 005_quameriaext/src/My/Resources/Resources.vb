' Serves the program's embedded images, byte blobs and one string through read-only properties
' that all share one lazily created ResourceManager. Each property turns a numeric key into a
' resource name with ResourceStrings.GetString2, asks the manager for that name under the culture
' held in resourceCulture, and casts the result to its declared type. Culture is the only writable
' member, and setting it changes which localized variant every later property read resolves.
' Nothing is cached per property, so each read performs a fresh lookup through the manager.
Imports System
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Namespace My.Resources
<Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
Partial Friend Module Resources
    ''' <summary>
    ''' Holds the manager built on the first read of ResourceManagerInstance; it stays Nothing until
    ''' then and is reused by every later read.
    ''' </summary>
    Private resourceMan As Global.System.Resources.ResourceManager
    ''' <summary>
    ''' Culture passed to every lookup; while it is Nothing, the ResourceManager falls back to the
    ''' current thread's UI culture.
    ''' </summary>
    Private resourceCulture As Global.System.Globalization.CultureInfo
    '''     <summary>
    '''       Returns the cached ResourceManager instance used by this class.
    '''     </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Friend ReadOnly Property ResourceManagerInstance() As Global.System.Resources.ResourceManager
        Get
            ' Lazy creation means no manager is built until the first resource is actually read.
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                ' The base name comes from ResourceStrings.GetString2, and resources are searched
                ' in the assembly that contains this module, so moving the module to another
                ' assembly changes where every lookup goes.
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(ResourceStrings.GetString2(20191), GetType([Resources]).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''     <summary>
    '''       Overrides the current thread's CurrentUICulture property for all
    '''       resource lookups using this strongly typed resource class.
    '''     </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            ' Takes effect on the next property read, since every getter passes resourceCulture;
            ' the cached manager is not rebuilt.
            resourceCulture = value
        End Set
    End Property

    ''' <summary>
    ''' Used by ToolTipRenderer.DrawBalloonTip for ToolTipIcon.Warning. GetObject returns Nothing
    ''' when no resource has that name, and CType then yields Nothing; a stored resource of another
    ''' type makes the cast throw InvalidCastException.
    ''' </summary>
    Friend ReadOnly Property WarningIcon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20212), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Byte-array resources follow the same pattern as the bitmaps: a missing name gives Nothing,
    ''' and a stored value that is not a Byte() makes the CType throw.
    ''' </summary>
    Friend ReadOnly Property BinaryAsset01() As Byte()
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20197), resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property BinaryAsset02() As Byte()
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20205), resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The image properties differ only in the numeric key passed to GetString2; a new one copies
    ''' this shape with its own key, since two properties sharing a key would return the same
    ''' resource.
    ''' </summary>
    Friend ReadOnly Property ImageAsset01() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20117), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property BinaryAsset03() As Byte()
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20121), resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property BinaryAsset04() As Byte()
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20096), resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ImageAsset02() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20107), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset03() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20157), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset04() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20143), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset05() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20057), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset06() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20043), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset07() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20068), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset08() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(19996), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' The one string resource uses GetString instead of GetObject, so no cast is needed; it
    ''' returns Nothing when the name is not found and throws InvalidOperationException if the
    ''' stored value is not a string.
    ''' </summary>
    Friend ReadOnly Property TextAsset() As String
        Get
            Return ResourceManagerInstance.GetString(ResourceStrings.GetString2(19971), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset09() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(19982), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset10() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20031), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset11() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20436), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset12() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20423), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset13() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20468), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset14() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20455), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Used by DrawBalloonTip for ToolTipIcon.Error; the tooltip scales the whole bitmap into a
    ''' 16-by-16 DPI-scaled box, whatever its own size.
    ''' </summary>
    Friend ReadOnly Property ErrorIcon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20368), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset15() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20378), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Used by DrawBalloonTip for ToolTipIcon.Info, drawn the same way as ErrorIcon and
    ''' WarningIcon.
    ''' </summary>
    Friend ReadOnly Property InfoIcon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20365), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20404), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ImageAsset17() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20408), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Like every getter here, each read goes back to the ResourceManager with the current
    ''' resourceCulture, so a culture change between two reads can return different variants.
    ''' </summary>
    Friend ReadOnly Property ImageAsset18() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManagerInstance.GetObject(ResourceStrings.GetString2(20396), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
End Module
End Namespace
