' Draws four square toggles, B, I, U and S, that stand for bold, italic, underline and strikeout.
' A left click flips the matching Boolean property. That property raises Change and repaints, and
' Effect reads or writes all four as one FontStyle. OnPaint lays the squares out again on every
' paint. HitTest reuses that layout to map the mouse to a 1-based toggle number. OnMouseMove
' stores the number of the toggle under the mouse, updates the Tooltip text and raises
' TooltipChange only when the mouse moves onto a different toggle.
Option Explicit On
Option Strict On


Public Class FontStyleSelector

#Region "Properties"
#Region "Colors"
    ''' <summary>
    ''' When left Empty, OnPaint draws the letters in ForeColor.
    ''' </summary>
    Private _IconColor As Color
    ''' <summary>
    ''' Gets or sets the icon color
    ''' </summary>
    Public Property IconColor() As Color
        Get
            Return Me._IconColor
        End Get
        Set(ByVal value As Color)
            If value <> Me._IconColor Then
                Me._IconColor = value
                Me.Invalidate()
            End If
        End Set
    End Property

    Private _SelectColor As Color
    ''' <summary>
    ''' Gets or sets the color of selected icons
    ''' </summary>
    Public Property SelectColor() As Color
        Get
            Return Me._SelectColor
        End Get
        Set(ByVal value As Color)
            If value <> Me._SelectColor Then
                Me._SelectColor = value
                ' Setting SelectColor also overwrites UnselectColor with a half-bright copy. Set
                ' UnselectColor afterwards to keep a custom one.
                Me._UnselectColor = Me.CalculateTransparentColor(value)
                Me.Invalidate()
            End If
        End Set
    End Property

    Private _UnselectColor As Color
    ''' <summary>
    ''' Gets or sets the color of unselected icons
    ''' </summary>
    Public Property UnselectColor() As Color
        Get
            Return Me._UnselectColor
        End Get
        Set(ByVal value As Color)
            If value <> Me._UnselectColor Then
                Me._UnselectColor = value
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region 'Colors


#Region "Styles"
    ''' <summary>
    ''' Raised from a style setter only when the value actually changes.
    ''' </summary>
    Public Event Change(ByVal sender As Object, ByVal e As System.EventArgs)

    Private m_bBold As Boolean
    ''' <summary>
    ''' Gets or sets if the bold style is selected
    ''' </summary>
    Public Property Bold() As Boolean
        Get
            Return Me.m_bBold
        End Get
        Set(ByVal value As Boolean)
            ' The field is stored before OnChange runs, so Change handlers read the new value.
            ' Effect's setter assigns all four styles, so one Effect change can raise Change up to
            ' four times.
            If Not value = Me.m_bBold Then
                Me.m_bBold = value
                Me.OnChange()
                Me.Invalidate()
            End If
        End Set
    End Property

    Private m_bItalic As Boolean
    ''' <summary>
    ''' Gets or sets if the italic style is selected
    ''' </summary>
    Public Property Italic() As Boolean
        Get
            Return Me.m_bItalic
        End Get
        Set(ByVal value As Boolean)
            If Not value = Me.m_bItalic Then
                Me.m_bItalic = value
                Me.OnChange()
                Me.Invalidate()
            End If
        End Set
    End Property

    Private m_bUnderline As Boolean
    ''' <summary>
    ''' Gets or sets if the underline style is selected
    ''' </summary>
    Public Property Underline() As Boolean
        Get
            Return Me.m_bUnderline
        End Get
        Set(ByVal value As Boolean)
            If Not value = Me.m_bUnderline Then
                Me.m_bUnderline = value
                Me.OnChange()
                Me.Invalidate()
            End If
        End Set
    End Property

    Private m_bStrike As Boolean
    ''' <summary>
    ''' Gets or sets if the strike style is selected
    ''' </summary>
    Public Property Strike() As Boolean
        Get
            Return Me.m_bStrike
        End Get
        Set(ByVal value As Boolean)
            If Not value = Me.m_bStrike Then
                Me.m_bStrike = value
                Me.OnChange()
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region 'Styles


#Region "Tooltip"
    ''' Declaration of array of icons 
    Private m_aImgIcons As Image()

    ''' Declaration of array of rects
    Private m_aRcRects As Rectangle()

    ''' Integer fot mose hit test
    Private m_iHitTest As Integer

    ''' Declaration of tooltip string
    Private m_sToolTip As String

    ''' <summary>
    ''' Empty while the mouse is over no toggle.
    ''' </summary>
    Public ReadOnly Property Tooltip As String
        Get
            Return m_sToolTip
        End Get
    End Property
    Public Event TooltipChange(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region 'Tooltip

#Region "Borders"
    Private m_iBrd As Integer
    Private m_iSpc As Integer
#End Region 'Borders

#End Region 'Properties

#Region "Drawing and clicks"

    ''' <summary>The four toggles side by side: bold, italic, underline, strike.</summary>
    Private Sub LayoutToggles()
        m_iSpc = 2
        ' The square size fits either the height or a quarter of the width left after five 2-pixel
        ' gaps, whichever is smaller, but is never below 8. For example, at 100x24 with m_iBrd 0:
        ' Min(24, (100-10)\4 = 22) = 22. The squares then start at x = 2, 26, 50 and 74, with y =
        ' (24-22)\2 = 1.
        Dim iSize As Integer = Math.Max(8, Math.Min(Me.ClientSize.Height - 2 * m_iBrd, (Me.ClientSize.Width - 5 * m_iSpc) \ 4))
        ReDim m_aRcRects(3)
        For i As Integer = 0 To 3
            m_aRcRects(i) = New Rectangle(m_iSpc + i * (iSize + m_iSpc), (Me.ClientSize.Height - iSize) \ 2, iSize, iSize)
        Next
    End Sub

    ''' <summary>
    ''' Indexes 0 to 2 map to bold, italic and underline. Any other index returns the strike state.
    ''' </summary>
    Private Function ToggleState(ByVal i As Integer) As Boolean
        Select Case i
            Case 0 : Return m_bBold
            Case 1 : Return m_bItalic
            Case 2 : Return m_bUnderline
        End Select
        Return m_bStrike
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The layout is rebuilt before drawing so that a resize takes effect on the next paint.
        LayoutToggles()
        Dim asText As String() = {"B", "I", "U", "S"}
        Dim aeStyle As FontStyle() = {FontStyle.Bold, FontStyle.Italic, FontStyle.Underline, FontStyle.Strikeout}
        For i As Integer = 0 To 3
            ' A selected toggle uses SelectColor, or Highlight if that is Empty. An unselected one
            ' uses UnselectColor, or BackColor if that is Empty.
            Using oBrush As New SolidBrush(If(ToggleState(i), If(_SelectColor.IsEmpty, SystemColors.Highlight, _SelectColor), If(_UnselectColor.IsEmpty, Me.BackColor, _UnselectColor)))
                e.Graphics.FillRectangle(oBrush, m_aRcRects(i))
            End Using
            Using oFont As New Font(Me.Font, aeStyle(i)), oText As New SolidBrush(If(_IconColor.IsEmpty, Me.ForeColor, _IconColor)),
                  oFmt As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                e.Graphics.DrawString(asText(i), oFont, oText, m_aRcRects(i), oFmt)
            End Using
            ' m_iHitTest is 1-based, with 0 for none, so only the hovered toggle gets the outline.
            ' When it is 0, the target index is -1 and matches nothing.
            If i = m_iHitTest - 1 Then e.Graphics.DrawRectangle(SystemPens.Highlight, m_aRcRects(i))
        Next
    End Sub

    ''' <summary>The toggle (1 to 4) under tPt; 0 for none.</summary>
    Private Function HitTest(ByVal tPt As Point) As Integer
        ' If no paint has happened yet, the rectangles are built here so that early mouse events
        ' still hit-test.
        If m_aRcRects Is Nothing Then LayoutToggles()
        For i As Integer = 0 To 3
            ' The result is 1-based so that 0 can mean that no toggle is hit.
            If m_aRcRects(i).Contains(tPt) Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>A click on a toggle turns that style on or off.</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Only the left button toggles a style.
        If e.Button <> MouseButtons.Left Then Return
        Select Case HitTest(e.Location)
            Case 1 : Me.Bold = Not Me.Bold
            Case 2 : Me.Italic = Not Me.Italic
            Case 3 : Me.Underline = Not Me.Underline
            Case 4 : Me.Strike = Not Me.Strike
        End Select
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim iHit As Integer = HitTest(e.Location)
        ' Leaving early while the hovered toggle is unchanged avoids raising TooltipChange and
        ' repainting on every move.
        If iHit = m_iHitTest Then Return
        m_iHitTest = iHit
        ' The hit number is 1-based, so iHit - 1 indexes the name array. For example, 3 gives
        ' Underline.
        m_sToolTip = If(iHit = 0, String.Empty, {"Bold", "Italic", "Underline", "Strikeout"}(iHit - 1))
        Me.OnToolTipChanged()
        Me.Invalidate()
    End Sub

#End Region 'Drawing and clicks

#Region "Protected Methods"
    ''' <summary>
    ''' Triggered on Switch change
    ''' </summary>
    Protected Overridable Sub OnChange()
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Triggered on switch tooltiptext change
    ''' </summary>
    Protected Overridable Sub OnToolTipChanged()
        RaiseEvent TooltipChange(Me, EventArgs.Empty)
    End Sub
#End Region 'Protected Methods


#Region "Private Methods"
    Private Function CalculateTransparentColor(ByVal _Color As Color) As Color
        Dim oTransColor As Color = _Color
        ' Each channel is halved and the alpha is 255. For example, (200, 101, 255) becomes (100,
        ' 50, 128), because CInt rounds 50.5 to even and 127.5 to 128.
        oTransColor = Color.FromArgb(CInt(_Color.R * 0.5), CInt(_Color.G * 0.5), CInt(_Color.B * 0.5))

        Return oTransColor
    End Function
#End Region 'Private Methods

    ''' <summary>The four toggles as one FontStyle.</summary>
    Public Property Effect() As FontStyle
        Get
            ' The result is built by OR-ing flags. For example, bold plus underline gives Bold Or
            ' Underline = 1 Or 4 = 5.
            Dim e As FontStyle = FontStyle.Regular
            If Bold Then e = e Or FontStyle.Bold
            If Italic Then e = e Or FontStyle.Italic
            If Underline Then e = e Or FontStyle.Underline
            If Strike Then e = e Or FontStyle.Strikeout
            Return e
        End Get
        Set(ByVal value As FontStyle)
            ' Each style is set from its own flag, and any other flags in value are ignored.
            Bold = (value And FontStyle.Bold) <> 0
            Italic = (value And FontStyle.Italic) <> 0
            Underline = (value And FontStyle.Underline) <> 0
            Strike = (value And FontStyle.Strikeout) <> 0
        End Set
    End Property

End Class
