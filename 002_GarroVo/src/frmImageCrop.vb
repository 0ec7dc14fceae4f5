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

    ''' <summary>
    ''' The selection mapped into source-image coordinates: shifted by m_tPtSourceOffset, with the
    ''' size unchanged. A selection at (10, 20) sized 50x30 with offset (5, 5) gives (15, 25) sized
    ''' 50x30.
    ''' </summary>
    Private ReadOnly Property InSrcRect() As Rectangle
        Get
            Return New Rectangle(
                m_tSelRect.X + m_tPtSourceOffset.X,
                m_tSelRect.Y + m_tPtSourceOffset.Y,
                m_tSelRect.Width,
                m_tSelRect.Height)
        End Get
    End Property
    Public ReadOnly Property HasSelection() As Boolean
        Get
            Return m_bEscWasPressed
        End Get
    End Property
    ''' <summary>
    ''' Adds the minimize and maximize boxes to the window style whatever the designer sets. The Or
    ''' keeps every other style bit as it was.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            Const WS_MAXIMIZEBOX As Int32 = &H10000
            Const WS_MINIMIZEBOX As Int32 = &H20000
            cp.Style = cp.Style Or WS_MINIMIZEBOX Or WS_MAXIMIZEBOX
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' The grip under the cursor while the selection is resized. Odd values are corners, which move
    ''' both edges. Even values are side grips, which follow the cursor on one axis only.
    ''' </summary>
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
End Class
