' Keeps a child that takes the focus from scrolling the panel. While PreventAutoScroll is set,
' ScrollToControl returns the panel's current AutoScrollPosition, so the panel stays where it is.
' Otherwise the base Panel scrolls to the child as usual.
Option Explicit On
Option Strict On

Imports System.Windows.Forms

Friend Class AutoScrollPanel
    Inherits System.Windows.Forms.Panel

    Private Const WM_VSCROLL As Integer = &H115
    Private Const WM_MOUSEWHEEL As Integer = &H20A
    Private Const WM_USER As Integer = &H400
    Private Const WM_POSTSCROLL As Integer = WM_USER + &H3

    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Integer
    Private Declare Function PostMessage Lib "user32.dll" Alias "PostMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer


    Private _PreventAutoScrollOnLostFocus As Boolean
    ''' <summary>
    ''' This is an auto-property, so it starts False and the panel scrolls normally until a caller
    ''' sets it.
    ''' </summary>
    Public Property PreventAutoScroll() As Boolean

    ''' <summary>With PreventAutoScroll, a child taking the focus leaves the panel scrolled where it is.</summary>
    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As System.Drawing.Point
        ' Returning the current position gives the base class a target it is already at, so no
        ' scroll happens.
        If Me.PreventAutoScroll Then Return Me.AutoScrollPosition
        Return MyBase.ScrollToControl(activeControl)
    End Function

End Class
