''' <summary>
''' Keeps the look of a social icon bar: roundness, one of four sizes, a colour or monochrome
''' scheme, an overlay colour, spacing and outer margins. Html, which SocialText also returns, joins
''' the nine values with ";" in a fixed order, with the margins as left, top, right, bottom. For
''' example, roundness 8, Size32, Color, opaque white (ARGB -1), spacing 4 and zero margins give
''' "8;Size32;Color;-1;4;0;0;0;0". The SocialList setter reads that order back and ignores text that
''' does not split into exactly nine parts. A part that is not a number or an enum name throws,
''' leaving the earlier fields already set. CopyFrom and AssignFrom copy every field and ignore
''' Nothing.
''' </summary>
Friend Class IconSettings

#Region "Members"

    Private _IconRoundness As Integer

    Private _IconSize As IconSizeOption
    Private _IconColorScheme As IconColorScheme
    Private _IconColorOverlay As Color
    Private _IconSpacing As Integer

#End Region 'Members

#Region "Properties"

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

    ''' <summary>Takes every setting of oSource (AssignFrom does the same).</summary>
    Public Sub CopyFrom(ByVal oSource As IconSettings)
        If oSource Is Nothing Then Return
        OuterMargins = oSource.OuterMargins
        _IconRoundness = oSource._IconRoundness
        _IconSize = oSource._IconSize
        _IconColorScheme = oSource._IconColorScheme
        _IconColorOverlay = oSource._IconColorOverlay
        _IconSpacing = oSource._IconSpacing
    End Sub

    Public Sub AssignFrom(ByVal oSource As IconSettings)
        CopyFrom(oSource)
    End Sub

    ''' <summary>The settings as text to keep (as Html gives).</summary>
    Public ReadOnly Property SocialText() As String
        Get
            Return Html
        End Get
    End Property

    ''' <summary>
    ''' The settings as one line of text, which SocialList reads back: roundness, size, colour
    ''' scheme, overlay colour (ARGB), spacing and the four outer margins, separated by ";".
    ''' </summary>
    Public ReadOnly Property Html() As String
        Get
            Return String.Join(";", New String() {CStr(_IconRoundness), _IconSize.ToString, _IconColorScheme.ToString, CStr(_IconColorOverlay.ToArgb),
                                                  CStr(_IconSpacing), CStr(OuterMargins.Left), CStr(OuterMargins.Top), CStr(OuterMargins.Right), CStr(OuterMargins.Bottom)})
        End Get
    End Property

    ''' <summary>Takes the settings from text that Html gave; text of another form leaves them as they are.</summary>
    Public WriteOnly Property SocialList() As String
        Set(ByVal value As String)
            Dim asPart As String() = If(value, String.Empty).Split(";"c)
            If asPart.Length <> 9 Then Return
            _IconRoundness = CInt(asPart(0))
            _IconSize = CType([Enum].Parse(GetType(IconSizeOption), asPart(1)), IconSizeOption)
            _IconColorScheme = CType([Enum].Parse(GetType(IconColorScheme), asPart(2)), IconColorScheme)
            _IconColorOverlay = Color.FromArgb(CInt(asPart(3)))
            _IconSpacing = CInt(asPart(4))
            OuterMargins = New Padding(CInt(asPart(5)), CInt(asPart(6)), CInt(asPart(7)), CInt(asPart(8)))
        End Set
    End Property

#End Region

#Region "Enumerations"

    Public Enum IconSizeOption
        Size24
        Size32
        Size48
        Size64
    End Enum

    Public Enum IconColorScheme
        Color
        Monochrome
    End Enum

#End Region

End Class
