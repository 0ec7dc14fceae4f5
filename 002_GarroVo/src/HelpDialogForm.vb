Imports System.Drawing.Drawing2D

Partial Friend Class HelpDialogForm

    Private m_snLastDpi As Single

    ''' <summary>
    ''' False and zero by default, so no drag is active initially.
    ''' </summary>
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

End Class
