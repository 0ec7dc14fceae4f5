Option Explicit On
Option Strict Off

Partial Friend Class ColorPickerForm
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oHSL As HslColor
    Private m_oRGB As Color
    Private m_bInitTrans As Boolean

    ''' <summary>
    ''' Single holds fractional DPI values without rounding; it is zero until assigned.
    ''' </summary>
    Private m_snLastDpi As Single

    Private m_bEditHSL As Boolean

End Class
