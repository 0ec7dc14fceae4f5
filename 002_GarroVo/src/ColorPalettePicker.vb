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

    ''' <summary>
    ''' Event data for CurrentColorCommitted, holding a single colour.
    ''' </summary>
    Friend Class ColorEventArgs
        Inherits EventArgs

        Private m_oCol As Color

        Public ReadOnly Property SelectedColor As Color
            Get
                Return m_oCol
            End Get
        End Property
    End Class
End Class
