Friend Class IconSettings

#Region "Members"

    ''' <summary>
    ''' Accepts any Integer without checking, including negative values.
    ''' </summary>
    Private _IconRoundness As Integer

    Private _IconSize As IconSizeOption
    Private _IconColorScheme As IconColorScheme
    Private _IconColorOverlay As Color
    Private _IconSpacing As Integer

#End Region 'Members

#Region "Properties"

    ''' <summary>
    ''' A field rather than a property, so members of this Padding structure can be assigned in
    ''' place. A property would return a copy.
    ''' </summary>
    Public OuterMargins As Padding

    Public Property Roundness() As Integer
        Get
            Return _IconRoundness
        End Get
        Set(value As Integer)
            _IconRoundness = value
        End Set
    End Property

    Public Property Size As IconSizeOption
        Get
            Return _IconSize
        End Get
        Set
            _IconSize = Value
        End Set
    End Property

    Public Property ColorScheme As IconColorScheme
        Get
            Return _IconColorScheme
        End Get
        Set
            _IconColorScheme = Value
        End Set
    End Property

    Public Property ColorOverlay As Color
        Get
            Return _IconColorOverlay
        End Get
        Set
            _IconColorOverlay = Value
        End Set
    End Property

    Public Property Spacing As Integer
        Get
            Return _IconSpacing
        End Get
        Set
            _IconSpacing = Value
        End Set
    End Property

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' The numbers are list positions, not pixels: Size24 is 0 and Size64 is 3. Convert by name,
    ''' not by value.
    ''' </summary>
    Public Enum IconSizeOption
        Size24
        Size32
        Size48
        Size64
    End Enum

    ''' <summary>
    ''' Color is 0, so new settings default to full colour.
    ''' </summary>
    Public Enum IconColorScheme
        Color
        Monochrome
    End Enum

#End Region

End Class
