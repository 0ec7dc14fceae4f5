#Region "Border settings"

''' <summary>
''' Represents border and margin settings
''' </summary>
Friend Class BorderSettings

    ''' <summary>
    ''' Border styles
    ''' </summary>
    Public Enum BorderLineStyle

        ''' <summary>
        ''' The lowest value BorderStyle accepts. Its setter ignores anything below -1.
        ''' </summary>
        Undefined = -1

        ''' <summary>
        ''' Hidden is the zero value, so a new BorderSettings starts with a Hidden style.
        ''' </summary>
        Hidden = 0
        Solid = 1
        Dotted = 2
        ''' <summary>
        ''' The highest value the BorderStyle setter accepts. A new style added above it is rejected
        ''' until that range check is widened.
        ''' </summary>
        Dashed = 3
    End Enum

    Private _Color As Color
    Private _Style As BorderLineStyle
    Private _Size As Integer

    ''' <summary>
    ''' The margins and roundness are stored as given, with no range check, so negative values are
    ''' kept.
    ''' </summary>
    Private _Margin As Integer
    Private _MarginH As Integer
    Private _MarginV As Integer
    Private _Roundness As Integer

    Public Property BorderColor() As Color
        Get
            Return _Color
        End Get
        Set(ByVal Value As Color)

            _Color = Value

        End Set
    End Property

    Public Property BorderStyle() As BorderLineStyle
        Get
            Return _Style
        End Get
        Set(ByVal Value As BorderLineStyle)

            ' Out-of-range values are dropped silently and the previous style stays. For example,
            ' CType(5, BorderLineStyle) leaves it as it was. When BlockStyle.ButtonStyle builds a
            ' new BorderSettings from text with such a value, the style stays Hidden.
            If CInt(Value) < BorderLineStyle.Undefined OrElse CInt(Value) > BorderLineStyle.Dashed Then
                Return
            Else : _Style = Value
            End If

        End Set
    End Property

    Public Property BorderSize() As Integer
        Get
            Return _Size
        End Get
        Set(ByVal Value As Integer)

            _Size = Value

        End Set
    End Property

    Public Property Margin() As Integer
        Get
            Return _Margin
        End Get
        Set(ByVal Value As Integer)

            _Margin = Value

        End Set
    End Property

    Public Property MarginHorizontal() As Integer
        Get
            Return _MarginH
        End Get
        Set(ByVal Value As Integer)

            _MarginH = Value

        End Set
    End Property

    Public Property MarginVertical() As Integer
        Get
            Return _MarginV
        End Get
        Set(ByVal Value As Integer)

            _MarginV = Value

        End Set
    End Property

    Public Property Roundness() As Integer
        Get
            Return _Roundness
        End Get
        Set(ByVal Value As Integer)

            _Roundness = Value

        End Set
    End Property

End Class

#End Region
