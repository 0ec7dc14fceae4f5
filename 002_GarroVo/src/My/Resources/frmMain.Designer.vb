Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class frmImageCrop
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property Manager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GarroVo.frmImageCrop", GetType(frmImageCrop).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
    End Class

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class frmImages
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property Manager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GarroVo.frmImages", GetType(frmImages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property TopLeftPoint() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("TopLeftPoint", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property TopRightPoint() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("TopRightPoint", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property BottomLeftPoint() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("BottomLeftPoint", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property BottomRightPoint() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("BottomRightPoint", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property ImageBitmap() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = Manager.GetObject("ImageBitmap", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property NorthWestHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("NorthWestHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property NorthHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("NorthHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property NorthEastHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("NorthEastHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property EastHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("EastHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property SouthEastHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("SouthEastHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property SouthHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("SouthHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property SouthWestHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("SouthWestHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property WestHandle() As Global.System.Drawing.Point
            Get
                Dim obj As Object = Manager.GetObject("WestHandle", resourceCulture)
                Return CType(obj, Global.System.Drawing.Point)
            End Get
        End Property
    End Class
End Namespace
