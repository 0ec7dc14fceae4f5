#Region " Style package, to pass style properties from a tool to another without passing a lot of values each time "

Friend Class BlockStyle

#Region " Style properties "

    ''' <summary>
    ''' BorderSettings is a class, so assigning the same instance to two styles makes them share
    ''' border edits.
    ''' </summary>
    Public BorderStyle As BorderSettings

    Public TitleStyle As FontSettings
    Public SubtitleStyle As FontSettings

    ''' <summary>
    ''' A field rather than a property, so members such as OuterMargins.Left can be assigned in
    ''' place; because Padding is a structure, that assignment would not compile through a property.
    ''' </summary>
    Public OuterMargins As System.Windows.Forms.Padding

    'If text should be displayed next to the icon or underneath it
    Public IconPosition As IconSide
    Public IconColor As Color
    Public IconMargin As Integer

    Public TextAlign As TextAlignment

    'How we should dispose the effects we apply
    Public Effect As TitleEffect

    'Antialiasing settings
    Public AntiAliasTitle As AntialiasMode
    Public AntiAliasSubtitle As AntialiasMode

#End Region

#Region "Shadows"

    Private m_tShadowColor As Color
    Private m_snShadowBlur As Single
    Public ShadowDistance As Integer
    ''' <summary>
    ''' A Byte, so the alpha range is 0 to 255.
    ''' </summary>
    Public ShadowAlpha As Byte

    Public Property ShadowColor() As Color
        Get
            Return m_tShadowColor
        End Get
        Set(ByVal value As Color)
            m_tShadowColor = value
        End Set
    End Property

    Public Property ShadowBlur() As Single
        Get
            Return m_snShadowBlur
        End Get
        Set(ByVal value As Single)
            m_snShadowBlur = value
        End Set
    End Property

#End Region

#Region " Internal calculated values "

    'Calculation reference
    Private m_iIconSize As Integer
    Private m_iTextSpacing As Integer
    Private m_sFixedStyles As String  'If we end-up using fixed styles

    Public Property IconSize() As Integer
        Get
            Return m_iIconSize
        End Get
        Set(ByVal value As Integer)
            m_iIconSize = value
        End Set
    End Property

    Public Property TextSpacing() As Integer
        Get
            Return m_iTextSpacing
        End Get
        Set(ByVal value As Integer)
            m_iTextSpacing = value
        End Set
    End Property

    Public Property FixedStyles() As String
        Get
            Return m_sFixedStyles
        End Get
        Set(ByVal value As String)
            m_sFixedStyles = value
        End Set
    End Property

#End Region

#Region " Enumerations "

    Public Enum IconSide
        ''' <summary>
        ''' Left is the zero value, so a new BlockStyle places the icon on the left.
        ''' </summary>
        Left = 0
        Top = 1
        Right = 2
        Bottom = 3
    End Enum

    Public Enum TextAlignment
        Left = 0
        Center = 1
        Right = 2
    End Enum

    Public Enum TitleEffect
        ''' <summary>
        ''' None is the zero value, so a new BlockStyle applies no title effect.
        ''' </summary>
        None = 0
        dark_top = 1
        dark_right = 2
        dark_bottom = 3
        dark_left = 4
        dark_corners = 5
        light_top = 6
        light_right = 7
        light_bottom = 8
        light_left = 9
        light_corners = 10
        inner_shadow = 11
        light_gloss = 12
        dark_gloss = 13
    End Enum

    Public Enum AntialiasMode
        ''' <summary>
        ''' Soft is the zero value and is the antialiasing a new BlockStyle starts with.
        ''' </summary>
        Soft = 0
        Hard = 1
    End Enum

#End Region

End Class

#End Region
