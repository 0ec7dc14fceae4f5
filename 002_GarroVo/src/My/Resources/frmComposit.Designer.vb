Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class frmComposit

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GarroVo.frmComposit", GetType(frmComposit).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Comma_Window() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("Comma_Window", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property CommmaSearch_Window() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("CommmaSearch_Window", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property CommmaVariable_Window() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("CommmaVariable_Window", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property IsGmailMode() As Boolean
            Get
                Dim obj As Object = ResourceManager.GetObject("IsGmailMode", resourceCulture)
                Return CType(obj, Boolean)
            End Get
        End Property

        Friend Shared ReadOnly Property IsOutlookMode() As Boolean
            Get
                Dim obj As Object = ResourceManager.GetObject("IsOutlookMode", resourceCulture)
                Return CType(obj, Boolean)
            End Get
        End Property

        Friend Shared ReadOnly Property IsYahooMode() As Boolean
            Get
                Dim obj As Object = ResourceManager.GetObject("IsYahooMode", resourceCulture)
                Return CType(obj, Boolean)
            End Get
        End Property

        Friend Shared ReadOnly Property Reference() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Reference", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Reload() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Reload", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Reload_disable() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Reload_disable", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property reload1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reload1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Reload11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Reload11", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property reload12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reload12", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Search_Window() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search_Window", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Test() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("Test", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property Variable_Window() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("Variable_Window", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Friend Shared ReadOnly Property WebTab_Is_Visble() As Boolean
            Get
                Dim obj As Object = ResourceManager.GetObject("WebTab_Is_Visble", resourceCulture)
                Return CType(obj, Boolean)
            End Get
        End Property

    End Class
End Namespace
