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

    ''' <summary>After the box paints itself, an empty box without focus shows the cue banner in its cue colour (grey when none is set).</summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> WM_PAINT OrElse Me.TextLength > 0 OrElse Me.Focused OrElse String.IsNullOrEmpty(Me._CueBannerText) Then Return
        Using g As Graphics = Me.CreateGraphics()
            TextRenderer.DrawText(g, Me._CueBannerText, Me.Font, Me.ClientRectangle, If(Me._CueBannerForeColor.IsEmpty, SystemColors.GrayText, Me._CueBannerForeColor), TextFormatFlags.Left Or TextFormatFlags.Top Or TextFormatFlags.NoPadding)
        End Using
    End Sub

End Class
