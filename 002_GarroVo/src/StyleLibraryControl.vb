Option Explicit On
Option Strict On

Friend Class StyleLibraryControl
    Inherits System.Windows.Forms.Control

#Region "Class Values"
    ''' <summary>
    ''' Carries a colour request. ArgbColor is writable, while ColorKind is read-only.
    ''' </summary>
    Public Class ColorEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' ColorState lists these kinds in the same order as On/Off pairs. For each kind, On equals
        ''' kind × 2 and Off equals kind × 2 + 1.
        ''' </summary>
        Public Enum ColorKind2
            Blocks = 0
            Cells = 1
            Contents = 2
        End Enum

        Private _ARGBColor As Integer
        Private m_eColor As ColorKind2

        Public Property ArgbColor() As Integer
            Get
                Return Me._ARGBColor
            End Get
            Set(ByVal value As Integer)
                Me._ARGBColor = value
            End Set
        End Property

        Public ReadOnly Property BackColor() As Drawing.Color
            Get
                ' Forces alpha to 255 by OR-ing with &HFF000000. For example, ArgbColor &H00336699
                ' gives opaque #336699.
                Return System.Drawing.Color.FromArgb(&HFF000000 Or Me._ARGBColor)
            End Get
        End Property

        Public ReadOnly Property ForeColor() As Drawing.Color
            Get
                ' Keeps the stored alpha. The same &H00336699 yields a fully transparent colour,
                ' unlike BackColor.
                Return System.Drawing.Color.FromArgb(Me._ARGBColor)
            End Get
        End Property

        Public ReadOnly Property ColorKind() As ColorKind2
            Get
                Return Me.m_eColor
            End Get
        End Property
    End Class

    Public Class AreaEventArgs
        Inherits System.EventArgs

        Private m_eArea As ElementKind
        ''' <summary>
        ''' Public field rather than a property, so it can be set directly on the args instance.
        ''' </summary>
        Public ResetCursor As Boolean

        ''' <summary>A click on the area of kind eArea.</summary>
        Public Sub New(ByVal eArea As ElementKind)
            Me.m_eArea = eArea
        End Sub

        Public ReadOnly Property Area As ElementKind
            Get
                Return Me.m_eArea
            End Get
        End Property
    End Class

    Public Class LibraryEventArgs
        Inherits System.EventArgs

        Private m_eLibrary As ElementKind
        Public ReadOnly Property Area As ElementKind
            Get
                Return Me.m_eLibrary
            End Get
        End Property


        Private _ToolTip As String

        ''' <summary>Gets or sets the tooltip associated with this drawing</summary>
        Public Property ToolTipText As String
            Get
                Return Me._ToolTip
            End Get
            Set(ByVal value As String)
                ' Writable so the tooltip text can be supplied on the args object.
                Me._ToolTip = value
            End Set
        End Property

    End Class


#End Region 'Class Values

#Region "Enums"
    Public Enum ElementKind
        [Newsletter] = 0
        Block = 1
        Cell = 2
        Image = 3
        Button = 4
        Text = 5
        Social = 6
        ''' <summary>
        ''' None is 7, not 0. A ElementKind that was never assigned reads as Newsletter, so "no hit"
        ''' must be set explicitly.
        ''' </summary>
        [None] = 7
        StylePalette = 8
        StyleBackground = 9
        SelectorDeselect = 10
    End Enum

    '--Enum de tipos de icono
    Private Enum ColorState
        BlockOn = 0
        BlockOff = 1
        CellOn = 2
        CellOff = 3
        ContentsOn = 4
        ContentsOff = 5
    End Enum

    ''' <summary>
    ''' Library is 0, so ActivePanel starts as Library until assigned.
    ''' </summary>
    Public Enum HeaderKind
        Library = 0
        Style = 1
        Selector = 2
    End Enum
#End Region 'Enums

#Region "Public events"
    Public Delegate Sub RequestColorHandler(ByVal sender As Object, ByVal e As ColorEventArgs)
    Public Delegate Sub ButtonClickHandler(ByVal sender As Object, ByVal e As AreaEventArgs)
    Public Delegate Sub StyleClickHandler(ByVal sender As Object, ByVal e As AreaEventArgs)
    ''' <summary>
    ''' Uses LibraryEventArgs, whose ToolTipText can be set.
    ''' </summary>
    Public Delegate Sub StyleApplyTooltipHandler(ByVal sender As Object, ByVal e As LibraryEventArgs)

    Public Event RequestColor As RequestColorHandler

    Public Event ButtonClick As ButtonClickHandler
    Public Event StyleClick As StyleClickHandler
    Public Event StyleApplyTooltip As StyleApplyTooltipHandler
#End Region 'Public events

#Region "Private Variables"
    Private m_aimgIcons As Drawing.Image()

    ''' <summary>Array para guardar las imagenes de la paleta de estylos</summary>
    Private m_aimgStyleApply As Drawing.Image()

    Private m_imgMouseIcon As Drawing.Image

    '--Colores del control
    Private m_colBlockOn As Drawing.Color
    Private m_colBlockOff As Drawing.Color
    Private m_colCellOn As Drawing.Color
    Private m_colCellOff As Drawing.Color
    Private m_colContentsOn As Drawing.Color
    Private m_colContentsOff As Drawing.Color

    Private m_asTexts As String()


    ''' <summary>String con el texto de seleccion vacio</summary>
    Private m_sSelEmpty As String

    ''' <summary>Array para guardar los textos de los tooltips de las plantillas</summary>
    Private m_asTooltips As String()

    Private m_eStyle As HeaderKind
    ''' <summary>
    ''' Like every ElementKind field, this starts as Newsletter, not None.
    ''' </summary>
    Private m_eMouseHitTest As ElementKind
    Private m_eMouseHitTestStyle As ElementKind
#End Region 'Private Variables

#Region "Control Values"
    ''' <summary>Saves the element selection</summary>
    Private m_eSelection As ElementKind

    ''' <summary>Default behaviour for allow interactions with the drawing layers</summary>
    Private m_bCanHighLightElements As Boolean

#End Region 'Control Values

#Region "Control Coords"
    ''' <summary> Array para guardar las coordenadas de los recangulos 'm_arcButtons()' que se crean para detectar un click sobre un elemento</summary>
    Private m_arcButtons() As Rectangle

    ''' <summary> Array para guardar las coordenadas de los recangulos 'm_arcStyle()' que se crean para detectar un click sobre un elemento</summary>
    Private m_arcStyle() As Rectangle

    ''' <summary> Array para guardar las coordenadas de los recangulos 'm_arcFrames()' donde se pintan los marcos</summary>
    Private m_arcFrames() As Rectangle

    Private m_rcLibraryOuterFrame As Rectangle
#End Region 'Control Coords

#Region "Public Properties"
    Public Property HeaderType As HeaderKind

    ''' <summary>
    ''' Auto-property; starts as Newsletter until assigned.
    ''' </summary>
    Public Property SelectorKind As ElementKind

    Public Property kjd As Boolean

    ''' <summary>Shows the tab of the library of kind eKind as the selected one.</summary>
    Public Sub ShowTabFromType(ByVal eKind As ElementKind)
        If m_eSelection = eKind Then Return
        m_eSelection = eKind
        Me.Invalidate()
    End Sub

    ''' <summary>Moves the caret of the selected tab to the library of kind eKind.</summary>
    Public Sub CaretCursor_RefreshPosition(ByVal eKind As ElementKind)
        m_eSelection = eKind
        Me.Invalidate()
    End Sub

    ''' <summary>Repaints the style palette after the themes changed.</summary>
    Public Sub RefreshStyles()
        Me.Invalidate()
    End Sub

    ''' <summary>Lays the control out again for its current size.</summary>
    Public Sub UpdateLayout()
        Me.PerformLayout()
        Me.Invalidate()
    End Sub
#End Region 'Public Properties

End Class
