''' <summary>
''' Lets the user drag a rectangle over a picture of an image and crops the image to it. The
''' constructor stores the image and a starting rectangle in image pixels. Load fits the picture to
''' the panel at a scale of at most 1 and turns that rectangle into shown pixels, the unit the mouse
''' handlers and Paint use. OK divides by that scale, copies the part into a new bitmap and leaves
''' it in Canvas.
''' </summary>
Friend Class frmImageCrop

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_iInitWdt As Integer
    Private m_iInitHgt As Integer
    Private m_snProcessScale As Single
    Private m_snLowResScale As Single
    Private m_snLastDpi As Single
    Private m_bLoaded As Boolean
    Private m_eCropMode As ElementContent.CropMode
    Private m_oSrcImage As Image
    Private m_oCpe As CanvasItem
    Private m_oDstImage As Image
    Private m_oSrcFullSize As Image
    Private m_snZoom As Single
    Private Const MINZOOM As Single = 1.0F
    Private Const MAXZOOM As Single = 800.0F
    Private m_dbLogMin As Double
    Private m_dbLogMax As Double
    Private m_bHoldSlider As Boolean
    Private m_imgZoomInDefault As Image
    Private m_imgZoomInMouseOver As Image
    Private m_imgZoomOutDefault As Image
    Private m_imgZoomOutMouseOver As Image
    Private m_tSelRect As Rectangle
    Private m_tPtSelMoveInit As Point
    Private m_bIsMoving As Boolean
    Private m_eSizing As ResizeAnchor
    Private m_tAnhorSize As Size
    Private m_atAnchors() As Rectangle
    Private m_bIsDrawing As Boolean
    Private m_tRcSelRectInit As Rectangle
    Private m_bEscWasPressed As Boolean
    Private m_bWasEdited As Boolean
    Private m_tPtSourceOffset As Point
    Private m_bGripDrag As Boolean
    Private m_tInitGripPoint As Point
    Private m_iSizeGrip As Integer

    Private ReadOnly Property InSrcRect() As Rectangle
        Get
            ' The selection shifted by m_tPtSourceOffset; width and height stay as they are.
            Return New Rectangle(
                m_tSelRect.X + m_tPtSourceOffset.X,
                m_tSelRect.Y + m_tPtSourceOffset.Y,
                m_tSelRect.Width,
                m_tSelRect.Height)
        End Get
    End Property
    Public ReadOnly Property HasSelection() As Boolean
        Get
            Return Not m_bEscWasPressed
        End Get
    End Property
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            Const WS_MAXIMIZEBOX As Int32 = &H10000
            Const WS_MINIMIZEBOX As Int32 = &H20000
            ' ORs the minimize and maximize box bits into the style the base class built, so the
            ' window gets those two buttons and every other style bit is kept.
            cp.Style = cp.Style Or WS_MINIMIZEBOX Or WS_MAXIMIZEBOX
            Return cp
        End Get
    End Property

    Private Enum ResizeAnchor
        'nothing
        Anchor0_none = 0

        'both segments
        Anchor1_nwse = 1

        'use cursor position in ns-axis only
        Anchor2_ns = 2

        'both segments
        Anchor3_nesw = 3

        'use cursor posion in ew-axis only
        Anchor4_ew = 4

        'both segments
        Anchor5_senw = 5

        'use cursor position in ns-axis only
        Anchor6_sn = 6

        'both segments
        Anchor7_swne = 7

        'use cursor posion in ew-axis only
        Anchor8_we = 8
    End Enum

    ''' <summary>
    ''' Crops (or frames, eCropMode Zoom) oSrcImage; tInitRect is the part chosen before, in the
    ''' image's pixels (empty for the whole image).
    ''' </summary>
    Public Sub New(ByVal oSrcImage As Image, ByVal eCropMode As ElementContent.CropMode, ByVal tInitRect As Rectangle)
        InitializeComponent()
        m_oSrcFullSize = oSrcImage
        m_oSrcImage = oSrcImage
        m_eCropMode = eCropMode
        ' IsEmpty is true only when X, Y, Width and Height are all zero, so a zero-size rectangle
        ' away from the origin is kept as given rather than widened to the whole image.
        m_tRcSelRectInit = If(tInitRect.IsEmpty, New Rectangle(Point.Empty, oSrcImage.Size), tInitRect)
        m_iInitWdt = oSrcImage.Width
        m_iInitHgt = oSrcImage.Height
    End Sub

    ''' <summary>The picture the dialog shows; after OK it holds the cropped image.</summary>
    Public ReadOnly Property Canvas() As PictureBox
        Get
            Return Me.picDest
        End Get
    End Property

    ''' <summary>The part chosen, in the shown picture's pixels (divide by ScaleFactor for the image's).</summary>
    Public ReadOnly Property CropRectangle() As Rectangle
        Get
            Return m_tSelRect
        End Get
    End Property

    ''' <summary>Shown pixels per image pixel.</summary>
    Public ReadOnly Property ScaleFactor() As Single
        Get
            Return m_snProcessScale
        End Get
    End Property

    Private Function ScaledRect(ByVal r As Rectangle, ByVal sn As Single) As Rectangle
        ' Each part is multiplied, then CInt rounds to the nearest integer with halves going to
        ' even: (10,20,100,50) at 0.5 gives (5,10,50,25), and 12.5 becomes 12.
        Return New Rectangle(CInt(r.X * sn), CInt(r.Y * sn), CInt(r.Width * sn), CInt(r.Height * sn))
    End Function

    Private Sub frmImageCrop_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        ' The image is shown at most as large as the panel allows, never enlarged.
        Dim tArea As Size = If(Me.DestPanel.ClientSize.Width > 0, Me.DestPanel.ClientSize, New Size(400, 300))
        ' Example: an 800x400 image in a 400x300 panel gives Min(1, 0.5, 0.75) = 0.5, a 400x200
        ' picture and a label of 50%; a 200x100 image stays at scale 1, 100%.
        m_snProcessScale = CSng(Math.Min(1.0, Math.Min(tArea.Width / m_oSrcImage.Width, tArea.Height / m_oSrcImage.Height)))
        Me.picDest.SizeMode = PictureBoxSizeMode.StretchImage
        Me.picDest.Dock = DockStyle.None
        Me.picDest.Size = New Size(Math.Max(1, CInt(m_oSrcImage.Width * m_snProcessScale)), Math.Max(1, CInt(m_oSrcImage.Height * m_snProcessScale)))
        Me.picDest.Image = m_oSrcImage
        ' From here on the selection is held in shown pixels; only OK converts it back.
        m_tSelRect = ScaledRect(m_tRcSelRectInit, m_snProcessScale)
        m_snZoom = m_snProcessScale * 100
        Me.lblDestZoom.Text = CStr(CInt(m_snZoom)) & "%"
        m_bLoaded = True
    End Sub

    ''' <summary>A drag on the picture draws the part to keep.</summary>
    Private Sub picDest_MouseDown(sender As Object, e As MouseEventArgs) Handles picDest.MouseDown
        If e.Button <> MouseButtons.Left Then Return
        m_bIsDrawing = True
        m_tPtSelMoveInit = e.Location
        ' A click starts a zero-size selection, which Paint skips and OK rejects until the mouse
        ' moves.
        m_tSelRect = New Rectangle(e.Location, Size.Empty)
    End Sub

    Private Sub picDest_MouseMove(sender As Object, e As MouseEventArgs) Handles picDest.MouseMove
        If Not m_bIsDrawing Then Return
        ' The cursor is clamped to the picture, and Min/Max on each axis puts the corners in
        ' order, so dragging up-left works: start (100,80), cursor (40,120) gives left 40, top 80,
        ' right 100, bottom 120, a 60x40 selection.
        Dim x As Integer = Math.Max(0, Math.Min(e.X, Me.picDest.Width)), y As Integer = Math.Max(0, Math.Min(e.Y, Me.picDest.Height))
        m_tSelRect = Rectangle.FromLTRB(Math.Min(m_tPtSelMoveInit.X, x), Math.Min(m_tPtSelMoveInit.Y, y), Math.Max(m_tPtSelMoveInit.X, x), Math.Max(m_tPtSelMoveInit.Y, y))
        m_bWasEdited = True
        Me.picDest.Invalidate()
    End Sub

    Private Sub picDest_MouseUp(sender As Object, e As MouseEventArgs) Handles picDest.MouseUp
        m_bIsDrawing = False
    End Sub

    Private Sub picDest_Paint(sender As Object, e As PaintEventArgs) Handles picDest.Paint
        If m_tSelRect.Width <= 0 OrElse m_tSelRect.Height <= 0 Then Return
        Using oPen As New Pen(Color.White, 1) With {.DashStyle = Drawing2D.DashStyle.Dash}
            e.Graphics.DrawRectangle(oPen, m_tSelRect)
        End Using
    End Sub

    ''' <summary>OK puts the chosen part of the image into Canvas; a part of no size keeps the dialog open.</summary>
    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        ' Dividing by the scale turns shown pixels back into image pixels, e.g. (5,10,50,25) at
        ' 0.5 gives (10,20,100,50); the intersection clips any part that rounding pushes past the
        ' image edges.
        Dim tSrc As Rectangle = Rectangle.Intersect(ScaledRect(m_tSelRect, 1 / m_snProcessScale), New Rectangle(Point.Empty, m_oSrcImage.Size))
        If tSrc.Width <= 0 OrElse tSrc.Height <= 0 Then Return
        m_oDstImage = New Bitmap(tSrc.Width, tSrc.Height)
        Using g As Graphics = Graphics.FromImage(m_oDstImage)
            ' Source and destination rectangles have the same size, so pixels are copied 1:1
            ' without scaling.
            g.DrawImage(m_oSrcImage, New Rectangle(Point.Empty, tSrc.Size), tSrc, GraphicsUnit.Pixel)
        End Using
        ' The cropped bitmap replaces the shown picture so the caller can read it through Canvas.
        Me.picDest.Image = m_oDstImage
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        ' On cancel the picture keeps the uncropped image; the title-bar close picture shares this
        ' handler.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
