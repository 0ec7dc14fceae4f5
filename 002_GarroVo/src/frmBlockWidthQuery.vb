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
    Private m_atWdhs As NewsletterEditor.CellSizeInfo()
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

    ''' <summary>
    ''' Pen, SolidBrush, Font and StringFormat wrap GDI+ handles and implement IDisposable; each
    ''' field stays Nothing until assigned.
    ''' </summary>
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

    Private m_atRet As NewsletterEditor.CellSizeInfo()

    ''' <summary>
    ''' Returns the stored array itself rather than a copy, so callers share it; Nothing until
    ''' m_atRet is assigned.
    ''' </summary>
    Public ReadOnly Property MaxWidth As NewsletterEditor.CellSizeInfo()
        Get
            Return m_atRet
        End Get
    End Property

    Private m_bMouseEnabled As Boolean

    ''' <summary>
    ''' WithEvents keeps Handles clauses on this field attached to whatever timer instance it
    ''' currently holds.
    ''' </summary>
    Private WithEvents m_tmrNudLocation As Timer

End Class
