Option Explicit On

Imports System.Drawing.Drawing2D



Imports Svg


Partial Class PageColorDialog
    Inherits System.Windows.Forms.Form

    Private m_snLastDpi As Single

    ''' <summary>
    ''' Set while the borderless window is being dragged with the mouse.
    ''' </summary>
    Private bDrag As Boolean
    ' Defines the X and Y when the mouse was clicked
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ' End of variables for moving window around

    Private m_oHtml As NewsletterEditor

End Class
