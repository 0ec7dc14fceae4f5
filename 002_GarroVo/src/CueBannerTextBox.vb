Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Friend Class CueBannerTextBox
	Inherits System.Windows.Forms.TextBox
    
    'Const
    Private Const WM_PAINT As Int32 = 15

    ''' <summary>
    ''' Starts as Nothing until CueBannerText is set.
    ''' </summary>
    Private _CueBannerText As String

    ''' <summary>
    ''' Starts as Color.Empty until CueBannerForeColor is set.
    ''' </summary>
    Private _CueBannerForeColor As System.Drawing.Color

    ''' <summary>
    ''' Get or Set the text that shows up when the textbox has no text
    ''' and is not focused.
    ''' </summary>
    <Description("Get or Set the text that shows up when the textbox has no text and is not focused."), _
     Category("Layout")> _
     Public Property CueBannerText() As System.String
        Get
            Return Me._CueBannerText
        End Get
        Set(ByVal value As System.String)
            ' Only stores the text; nothing here triggers a repaint.
            Me._CueBannerText = value
        End Set
    End Property

    ''' <summary>
    ''' Get or Set the ForeColor of the Cuebanner text.
    ''' </summary>
    <Description("Get or Set the ForeColor of the Cuebanner."), _
     Category("Layout")> _
     Public Property CueBannerForeColor() As System.Drawing.Color
        Get
            Return Me._CueBannerForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me._CueBannerForeColor = value
        End Set
    End Property

End Class
