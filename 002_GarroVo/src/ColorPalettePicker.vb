Imports CustomComboBox

''' <summary>
''' Colour picker built from a palette combo and a swatch that shows the current colour.
''' </summary>
Friend Class ColorPalettePicker
    ' The color that is currently showing, or should be showing, in the button
    Private m_oCol As Color
    ' The color associated with the Default button, if present
    Private _DefaultColor As Color
    ' The text color used in the History label
    Private _HistoryLabelColor As Color

    ' Whether to display a "Transparent" swatch in the drop down
    Private m_bTransparentEnabled As Boolean
    ' Whether to display a "Default" swatch in the drop down
    Private m_bDefaultEnabled As Boolean

    ' Keep track of whether we have loaded various resources / subscribed to events etc.
    Private m_bLoaded As Boolean
    ' Used to scale the required width/height fields when DPI changes
    Private m_iBaseWidth As Integer
    Private m_iBaseHeight As Integer
    ''' <summary>
    ''' Unscaled row size, kept beside width and height so all three are rescaled from the same
    ''' base.
    ''' </summary>
    Private m_iBaseRowSize As Integer
    ' The height of the minicolours canvas
    Private m_iIconSize As Integer

    ' The ID of the palette currently being shown in the drop down
    Private m_iCurrentPaletteID As Integer

    ' Prevent control sizing if we are already processing a sizing event
    Private m_bResizing As Boolean

    Public Event DropDown(sender As Object, e As EventArgs)
    Public Event DropDownClosed(sender As Object, e As EventArgs)
    ''' <summary>
    ''' The only event here that carries the colour itself; the others pass plain EventArgs.
    ''' </summary>
    Public Event CurrentColorCommitted(sender As Object, e As ColorEventArgs)
    Public Event AboutToCommitColor(sender As Object, e As EventArgs)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>A click on the swatch opens the colour dialog; the colour taken there is committed.</summary>
    Private Sub Swatch_Click(sender As Object, e As EventArgs) Handles Swatch.Click
        RaiseEvent DropDown(Me, EventArgs.Empty)
        Using oDialog As New ColorPickerForm(Nothing, m_oCol)
            If oDialog.ShowDialog(Me.FindForm()) = DialogResult.OK AndAlso oDialog.ColorHtml <> String.Empty Then
                RaiseEvent AboutToCommitColor(Me, EventArgs.Empty)
                SelectedColor = ColorTranslator.FromHtml(oDialog.ColorHtml)
                RaiseEvent CurrentColorCommitted(Me, New ColorEventArgs(m_oCol))
            End If
        End Using
        RaiseEvent DropDownClosed(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The colour showing in the swatch (CurrentColor is the same colour, as the designer sets it).</summary>
    Public Property SelectedColor As Color
        Get
            Return m_oCol
        End Get
        Set(value As Color)
            m_oCol = value
            RedrawSwatch()
        End Set
    End Property

    Public Property CurrentColor As Color
        Get
            Return SelectedColor
        End Get
        Set(value As Color)
            SelectedColor = value
        End Set
    End Property

    ''' <summary>The colour of the Default swatch.</summary>
    Public Property DefaultColor As Color
        Get
            Return _DefaultColor
        End Get
        Set(value As Color)
            _DefaultColor = value
        End Set
    End Property

    ''' <summary>Whether the drop down shows a Default swatch.</summary>
    Public Property DefaultEnabled As Boolean
        Get
            Return m_bDefaultEnabled
        End Get
        Set(value As Boolean)
            m_bDefaultEnabled = value
        End Set
    End Property

    ''' <summary>The text colour of the History label.</summary>
    Public Property HistoryLabelColor As Color
        Get
            Return _HistoryLabelColor
        End Get
        Set(value As Color)
            _HistoryLabelColor = value
        End Set
    End Property

    ''' <summary>Whether the drop down shows a Transparent swatch.</summary>
    Public Property TransparentEnabled As Boolean
        Get
            Return m_bTransparentEnabled
        End Get
        Set(value As Boolean)
            m_bTransparentEnabled = value
        End Set
    End Property

    ''' <summary>The hint shown as the swatch's tooltip.</summary>
    Public Property CueText As String
        Get
            Return If(TipHelper Is Nothing OrElse Swatch Is Nothing, String.Empty, TipHelper.GetToolTip(Swatch))
        End Get
        Set(value As String)
            If TipHelper IsNot Nothing AndAlso Swatch IsNot Nothing Then TipHelper.SetToolTip(Swatch, value)
        End Set
    End Property

    ''' <summary>Paints the swatch in the selected colour (a transparent colour shows the control's back colour).</summary>
    Public Sub RedrawSwatch()
        If Swatch Is Nothing Then Return
        Swatch.BackColor = If(m_oCol.A = 0, Me.BackColor, m_oCol)
        Swatch.Invalidate()
    End Sub

    ''' <summary>
    ''' Event data for CurrentColorCommitted, holding a single colour.
    ''' </summary>
    Friend Class ColorEventArgs
        Inherits EventArgs

        Private m_oCol As Color

        Public Sub New(ByVal oCol As Color)
            m_oCol = oCol
        End Sub

        Public ReadOnly Property SelectedColor As Color
            Get
                Return m_oCol
            End Get
        End Property
    End Class
End Class
