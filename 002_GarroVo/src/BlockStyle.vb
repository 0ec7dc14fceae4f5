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

#Region " Copy and text form "

    ''' <summary>
    ''' Takes every setting of oSource (AssignFrom does the same); the border and the two fonts are
    ''' copied, not shared.
    ''' </summary>
    Public Sub CopyFrom(ByVal oSource As BlockStyle)
        If oSource Is Nothing Then Return
        ButtonStyle = oSource.ButtonMode
    End Sub

    Public Sub AssignFrom(ByVal oSource As BlockStyle)
        CopyFrom(oSource)
    End Sub

    ''' <summary>
    ''' The style as one line of text, which ButtonStyle reads back: the plain settings separated
    ''' by ";", then "|" and the border, the title font (FontText), the subtitle font and the fixed
    ''' styles. A border or font that is not set stands as an empty part.
    ''' </summary>
    Public ReadOnly Property ButtonMode() As String
        Get
            Dim oInv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Dim sPlain As String = String.Join(";", New String() {CStr(CInt(IconPosition)), CStr(IconColor.ToArgb), CStr(IconMargin), CStr(CInt(TextAlign)), CStr(CInt(Effect)),
                CStr(CInt(AntiAliasTitle)), CStr(CInt(AntiAliasSubtitle)), CStr(ShadowColor.ToArgb), ShadowBlur.ToString(oInv), CStr(ShadowDistance), CStr(ShadowAlpha),
                CStr(IconSize), CStr(TextSpacing), CStr(OuterMargins.Left), CStr(OuterMargins.Top), CStr(OuterMargins.Right), CStr(OuterMargins.Bottom)})
            Dim sBorder As String = String.Empty
            If BorderStyle IsNot Nothing Then
                With BorderStyle
                    sBorder = String.Join(";", New String() {CStr(.BorderColor.ToArgb), CStr(CInt(.BorderStyle)), CStr(.BorderSize), CStr(.Margin), CStr(.MarginHorizontal), CStr(.MarginVertical), CStr(.Roundness)})
                End With
            End If
            Return String.Join("|", New String() {sPlain, sBorder, If(TitleStyle Is Nothing, String.Empty, TitleStyle.FontText), If(SubtitleStyle Is Nothing, String.Empty, SubtitleStyle.FontText), FixedStyles})
        End Get
    End Property

    ''' <summary>Takes the settings from text that ButtonMode gave; text of another form leaves them as they are.</summary>
    Public WriteOnly Property ButtonStyle() As String
        Set(ByVal value As String)
            Dim asPart As String() = If(value, String.Empty).Split(New Char() {"|"c}, 5)
            If asPart.Length <> 5 Then Return
            Dim asPlain As String() = asPart(0).Split(";"c)
            Dim asBorder As String() = asPart(1).Split(";"c)
            Dim aiPlain(16) As Integer, aiBorder(6) As Integer
            Dim snBlur As Single
            If asPlain.Length <> 17 OrElse Not Single.TryParse(asPlain(8), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, snBlur) Then Return
            For i As Integer = 0 To 16
                If i <> 8 AndAlso Not Integer.TryParse(asPlain(i), aiPlain(i)) Then Return
            Next
            If asPart(1) <> String.Empty Then
                If asBorder.Length <> 7 Then Return
                For i As Integer = 0 To 6
                    If Not Integer.TryParse(asBorder(i), aiBorder(i)) Then Return
                Next
            End If
            IconPosition = CType(aiPlain(0), IconSide)
            IconColor = Color.FromArgb(aiPlain(1))
            IconMargin = aiPlain(2)
            TextAlign = CType(aiPlain(3), TextAlignment)
            Effect = CType(aiPlain(4), TitleEffect)
            AntiAliasTitle = CType(aiPlain(5), AntialiasMode)
            AntiAliasSubtitle = CType(aiPlain(6), AntialiasMode)
            ShadowColor = Color.FromArgb(aiPlain(7))
            ShadowBlur = snBlur
            ShadowDistance = aiPlain(9)
            ShadowAlpha = CByte(aiPlain(10) And 255)
            IconSize = aiPlain(11)
            TextSpacing = aiPlain(12)
            OuterMargins = New System.Windows.Forms.Padding(aiPlain(13), aiPlain(14), aiPlain(15), aiPlain(16))
            BorderStyle = Nothing
            If asPart(1) <> String.Empty Then
                BorderStyle = New BorderSettings With {.BorderColor = Color.FromArgb(aiBorder(0)), .BorderStyle = CType(aiBorder(1), BorderSettings.BorderLineStyle), .BorderSize = aiBorder(2),
                    .Margin = aiBorder(3), .MarginHorizontal = aiBorder(4), .MarginVertical = aiBorder(5), .Roundness = aiBorder(6)}
            End If
            TitleStyle = FontFromText(asPart(2))
            SubtitleStyle = FontFromText(asPart(3))
            FixedStyles = asPart(4)
        End Set
    End Property

    ''' <summary>A style list names a style by its text (ButtonMode): takes the settings from it, as ButtonStyle.</summary>
    Public WriteOnly Property StyleName() As String
        Set(ByVal value As String)
            ButtonStyle = value
        End Set
    End Property

    ''' <summary>The font that text from FontText gives; Nothing for empty text, a new font for text of another form.</summary>
    Private Shared Function FontFromText(ByVal sText As String) As FontSettings
        If String.IsNullOrEmpty(sText) Then Return Nothing
        Dim oFont As New FontSettings
        oFont.FontStyle = sText
        Return oFont
    End Function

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
