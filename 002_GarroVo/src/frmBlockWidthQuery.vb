' Lets the user share out the width of a block's first-row cells without changing their total, and
' hands the chosen widths back to the caller. Load reads each cell's width from the block's grid
' into m_atWdhs and turns percentages and missing values into pixels. With fewer than two cells
' the data stays invalid and OK is disabled. Selecting a cell, by a click in the preview or by Tab
' through HandleTabKey, ties nudWidth to that cell and one neighbour, and each change of nudWidth
' moves the difference between those two. The preview paints the cells scaled to its width and
' stores each cell's screen rectangle for mouse hit-testing.
Option Strict On

Partial Friend Class frmBlockWidthQuery

    Private m_snLastDpi As Single

#Region "Dragging/Moving Form"

    ''' <summary>
    ''' Flag to indicate whether or not we are currently dragging the window
    ''' </summary>
    Private bDrag As Boolean
    ''' <summary>
    ''' Location of the last mouse click
    ''' </summary>
    Private m_iMouseX, m_iMouseY As Integer

#End Region 'Dragging/Moving Form

    Private m_oHtml As NewsletterEditor
    Private m_oBlk As HtmlBlock
    ''' <summary>
    ''' Working widths, one per first-row cell in order; edits keep the sum of Current unchanged
    ''' because each change moves width between two cells.
    ''' </summary>
    Private m_atWdhs As NewsletterEditor.CellSizeInfo()
    ''' <summary>
    ''' m_bDataIsValid gates the handlers that select or edit cells; it is false with fewer than two
    ''' cells, which m_bHasColSpan flags as well.
    ''' </summary>
    Private m_bDataIsValid, m_bHasColSpan As Boolean

#Region "Drawing"

    ''' <summary>
    ''' Current zoom level
    ''' </summary>
    Private m_snZoom As Single
    Private m_iLeft As Integer
    Private m_iLeftBorder As Integer

    Private m_iTopBorder As Integer
    ''' <summary>
    ''' Bottom of preview area
    ''' </summary>
    Private m_iBottomBorder As Integer
    Private m_iHeight As Integer
    Private m_iMinVerticalOffset As Integer

    Private m_penOuter As Pen
    Private m_brSelected As SolidBrush
    Private m_brMinimum As SolidBrush
    Private m_penOuterSel As Pen
    Private m_fontLarge, m_fontSmall As Font
    Private m_fmtString As StringFormat
    Private m_brNumber As SolidBrush

    Private m_penMin As Pen
    Private m_brMinText As SolidBrush

#End Region 'Drawing

    ''' <summary>
    ''' Set only by OK, to the same array instance as m_atWdhs, not to a copy.
    ''' </summary>
    Private m_atRet As NewsletterEditor.CellSizeInfo()

    ''' <summary>The narrowest a cell may get, in pixels.</summary>
    Private Const MIN_CELL_WIDTH As Integer = 20

    ''' <summary>
    ''' Asks for the widths of the cells of oBlock's first row; the block lies in oHtml's page.
    ''' </summary>
    Public Sub New(ByVal oHtml As NewsletterEditor, ByVal oBlock As HtmlBlock)
        InitializeComponent()
        m_oHtml = oHtml
        m_oBlk = oBlock
    End Sub

    ''' <summary>The widths that OK took (pixels, in Current); empty until OK.</summary>
    Public ReadOnly Property CellWidths As NewsletterEditor.CellSizeInfo()
        Get
            Return If(m_atRet, New NewsletterEditor.CellSizeInfo() {})
        End Get
    End Property

    Private Sub frmBlockWidthQuery_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        m_penOuter = New Pen(Color.DimGray)
        m_penOuterSel = New Pen(Color.RoyalBlue, 2)
        m_brSelected = New SolidBrush(Color.LightSteelBlue)
        m_brMinimum = New SolidBrush(Color.MistyRose)
        m_brNumber = New SolidBrush(Color.Black)
        m_fontLarge = New Font(Me.Font.FontFamily, 11, FontStyle.Bold)
        m_fmtString = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        ' The cells of the first row, their widths in pixels of the block's width.
        Dim lst As New List(Of NewsletterEditor.CellSizeInfo)
        ' With no block or no grid the list stays empty, which later marks the data invalid.
        Dim oTable As System.Web.UI.HtmlControls.HtmlTable = If(m_oBlk Is Nothing, Nothing, m_oBlk.PageGrid())
        If oTable IsNot Nothing AndAlso oTable.Rows.Count > 0 Then
            ' Percentages are taken of the block's own width, or of the editor's body width when
            ' the block has none.
            Dim iTotal As Integer = If(m_oBlk.Width > 0, m_oBlk.Width, m_oHtml.BodyWidth)
            For Each oCell As System.Web.UI.HtmlControls.HtmlTableCell In oTable.Rows(0).Cells
                Dim sWidth As String = If(oCell.Width, String.Empty).Trim
                Dim iWidth As Integer
                ' Example with iTotal 600: "25%" gives 150, and "120px" gives 120 because Val
                ' reads the leading number. An empty or unparseable width gives 0 and falls to the
                ' even share below, which is 600 \ 3 = 200 for three cells.
                If sWidth.EndsWith("%") Then
                    iWidth = CInt(Val(sWidth.TrimEnd("%"c)) * iTotal / 100)
                Else
                    iWidth = CInt(Val(sWidth))
                End If
                If iWidth <= 0 Then iWidth = iTotal \ oTable.Rows(0).Cells.Count
                lst.Add(New NewsletterEditor.CellSizeInfo With {.CellID = oCell.ID, .Initital = iWidth, .Current = iWidth, .Minimum = MIN_CELL_WIDTH})
            Next
        End If
        m_atWdhs = lst.ToArray
        ' Each change needs a neighbour to absorb it, so a row of one cell or none cannot be
        ' edited: OK is disabled and the warning shown.
        m_bHasColSpan = m_atWdhs.Length < 2
        m_bDataIsValid = Not m_bHasColSpan
        Me.lblOk.Enabled = m_bDataIsValid
        Me.picWarning.Visible = m_bHasColSpan
        If m_bDataIsValid Then SelectCell(0)
        m_bMouseEnabled = True
    End Sub

    ''' <summary>Makes cell iIndex the one nudWidth sets; its right neighbour (the left one for the last cell) gives or takes the difference.</summary>
    Private Sub SelectCell(ByVal iIndex As Integer)
        For i As Integer = 0 To m_atWdhs.Length - 1
            m_atWdhs(i).Selected = (i = iIndex)
        Next
        Dim iOther As Integer = NeighbourOf(iIndex)
        ' The guard is off while the control gets its new range, so the Minimum, Maximum and Value
        ' changes below move no width between cells.
        m_bMouseEnabled = False
        Me.nudWidth.Minimum = m_atWdhs(iIndex).Minimum
        ' The cell may grow until its neighbour reaches its own minimum: widths 200 and 150 with a
        ' minimum of 20 give a maximum of 330.
        Me.nudWidth.Maximum = m_atWdhs(iIndex).Current + m_atWdhs(iOther).Current - m_atWdhs(iOther).Minimum
        ' Value must lie inside the bounds, so the bounds are set first.
        Me.nudWidth.Value = m_atWdhs(iIndex).Current
        m_bMouseEnabled = True
        Me.pnlPreview.Invalidate()
    End Sub

    Private Function NeighbourOf(ByVal iIndex As Integer) As Integer
        ' A cell pairs with its right neighbour, except the last cell, which pairs with the one on
        ' its left; with two cells each pairs with the other.
        Return If(iIndex < m_atWdhs.Length - 1, iIndex + 1, iIndex - 1)
    End Function

    Private Function SelectedIndex() As Integer
        For i As Integer = 0 To m_atWdhs.Length - 1
            If m_atWdhs(i).Selected Then Return i
        Next
        ' Falls back to the first cell when none is marked selected.
        Return 0
    End Function

    ''' <summary>Tab moves to the next cell, Shift+Tab to the previous one (the editor hands the key on).</summary>
    Public Sub HandleTabKey(ByVal bShift As Boolean)
        If Not m_bDataIsValid Then Return
        Dim i As Integer = SelectedIndex() + If(bShift, -1, 1)
        ' Wraps at both ends, so Tab on the last cell goes to the first.
        If i < 0 Then i = m_atWdhs.Length - 1
        If i >= m_atWdhs.Length Then i = 0
        SelectCell(i)
    End Sub

    Private Sub nudWidth_ValueChanged(sender As Object, e As EventArgs) Handles nudWidth.ValueChanged
        If Not m_bMouseEnabled OrElse Not m_bDataIsValid Then Return
        Dim i As Integer = SelectedIndex()
        Dim iOther As Integer = NeighbourOf(i)
        ' Width moves from the neighbour to the selected cell: raising 200 to 230 takes the
        ' neighbour from 150 to 120, and the total stays the same.
        Dim iDelta As Integer = CInt(Me.nudWidth.Value) - m_atWdhs(i).Current
        m_atWdhs(i).Current += iDelta
        m_atWdhs(iOther).Current -= iDelta
        Me.pnlPreview.Invalidate()
    End Sub

    Private Sub pnlPreview_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlPreview.MouseDown
        If Not m_bDataIsValid Then Return
        For i As Integer = 0 To m_atWdhs.Length - 1
            ' The rectangles come from the last paint, so clicks can only hit a cell once the
            ' panel has been drawn.
            If m_atWdhs(i).ScreenRectangle.Contains(e.Location) Then SelectCell(i) : Exit For
        Next
    End Sub

    Private Sub pnlPreview_Paint(sender As Object, e As PaintEventArgs) Handles pnlPreview.Paint
        ' There is nothing to draw until Load has filled the cells and created the pens, brushes
        ' and font.
        If m_atWdhs Is Nothing OrElse m_atWdhs.Length = 0 OrElse m_penOuter Is Nothing Then Return
        Dim iTotal As Integer = m_atWdhs.Sum(Function(t) t.Current)
        Dim rc As Rectangle = Me.pnlPreview.ClientRectangle
        rc.Inflate(-4, -4)
        ' Each width pixel maps to rc.Width / total screen pixels, so the row fills the panel
        ' inside a 4-pixel margin; Math.Max guards against a zero total.
        m_snZoom = CSng(rc.Width / Math.Max(1, iTotal))
        Dim x As Single = rc.Left
        For i As Integer = 0 To m_atWdhs.Length - 1
            Dim r As New Rectangle(CInt(x), rc.Top, CInt(m_atWdhs(i).Current * m_snZoom), rc.Height)
            m_atWdhs(i).ScreenRectangle = r
            ' A cell at or below its minimum is tinted first, and the selection fill drawn next
            ' covers that tint.
            If m_atWdhs(i).Current <= m_atWdhs(i).Minimum Then e.Graphics.FillRectangle(m_brMinimum, r)
            If m_atWdhs(i).Selected Then e.Graphics.FillRectangle(m_brSelected, r)
            e.Graphics.DrawRectangle(If(m_atWdhs(i).Selected, m_penOuterSel, m_penOuter), r)
            e.Graphics.DrawString(CStr(m_atWdhs(i).Current), m_fontLarge, m_brNumber, r, m_fmtString)
            ' x advances as a Single so the rounding of each rectangle does not build up across
            ' the cells.
            x += m_atWdhs(i).Current * m_snZoom
        Next
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        If Not m_bDataIsValid Then Return
        ' Only this path sets the returned widths; after Cancel, CellWidths is empty and MaxWidth
        ' is Nothing.
        m_atRet = m_atWdhs
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the same array as CellWidths, but Nothing instead of an empty array when OK was not
    ''' taken.
    ''' </summary>
    Public ReadOnly Property MaxWidth As NewsletterEditor.CellSizeInfo()
        Get
            Return m_atRet
        End Get
    End Property

    ''' <summary>
    ''' False while SelectCell sets up nudWidth and until Load ends, so nudWidth_ValueChanged skips
    ''' those changes.
    ''' </summary>
    Private m_bMouseEnabled As Boolean

    Private WithEvents m_tmrNudLocation As Timer

End Class
