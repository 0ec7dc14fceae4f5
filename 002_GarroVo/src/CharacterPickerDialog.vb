Option Explicit On
Imports System.Drawing.Text
Imports System.Drawing.Imaging

Imports System.ComponentModel

Partial Class CharacterPickerDialog
    Inherits System.Windows.Forms.Form

    Private m_snLastDpi As Single
    Private bDrag As Boolean
    ' Defines the X and Y when the mouse was clicked
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_eViewMode As ViewMode

    Private Const WM_LBUTTONDOWN As Int32 = &H201
    Private Const WM_RBUTTONDBLCLK As Int32 = &H206
    Private Const WM_SETCURSOR As Int32 = &H20
    Private Const WM_RBUTTONDOWN As Int32 = &H204
    Private Const WM_RBUTTONUP As Int32 = &H205
    Private Const WM_LBUTTONUP As Int32 = &H202
    Private Const WM_CONTEXTMENU As Int32 = &H7B
    '--------------------------------
    Private WithEvents m_oWebBrowserSubClass As New WindowSubclass()
    Private WithEvents m_oTooltipSubClass As New WindowSubclass()
    Private m_bMailHTMLViewerHooked As Boolean = False
    Private m_ptrBrowserTooltipHwnd As IntPtr

    ''' <summary>
    ''' Sequential layout keeps the fields in the order the native notification header uses, so a
    ''' marshalled lParam maps field for field.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Friend Structure NotifyHeader
        Public hwndFrom As Int32
        Public idfrom As Int32
        Public code As Int32
    End Structure

    Public ReadOnly Property InitText As String
        Get
            Return Me.m_sInitText
        End Get
    End Property

    Private m_sInitText As String
    Private m_bDocLoaded As Boolean

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="PostMessageA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function PostMessage(hWnd As Integer, msg As Integer, wParam As Integer, lParam As Integer) As Integer

    End Function


    Private Const WM_USER As Integer = 1024
    ''' <summary>
    ''' Private message ids start at WM_USER (1024), so these give 1025 and 1026 and cannot clash
    ''' with system messages.
    ''' </summary>
    Private Const WM_AFTERLMOUSEDOWN As Integer = WM_USER + 1
    Private Const WM_NOTIFY As Integer = &H4E
    Private Const TTN_FIRST As Integer = -520
    ''' <summary>
    ''' TTN_FIRST minus one, that is -521; WM_NOTIFY codes are compared as signed values.
    ''' </summary>
    Private Const TTN_SHOW As Integer = TTN_FIRST - 1
    Private Const WM_PAINT As Integer = &HF
    Private Const WM_POSTPAINT As Integer = WM_USER + 2

    ''' <summary>
    ''' Field order Left, Top, Right, Bottom must stay as written, because GetWindowRect fills it by
    ''' position.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Private Structure WindowRect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="GetWindowRect", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetWindowRect(hWnd As IntPtr, ByRef rect As WindowRect) As Integer

    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="GetWindowTextW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, SetLastError:=True, CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)>
    Friend Shared Function GetWindowTextW(hWnd As IntPtr, text As String, maxCount As Integer) As Integer

    End Function

    ''' <summary>
    ''' Explicit values keep the mode stable if it is stored or compared as an integer.
    ''' </summary>
    Public Enum ViewMode As Integer
        Emoji = 0
        SpecialCharacters = 1
    End Enum

    Friend Class WindowSubclass
        Inherits System.Windows.Forms.NativeWindow

        Private m_Subclassed As Boolean

        Public Event MessageProc As MessageCallback

        Public Sub New()
        End Sub

        ''' <summary>Takes the window hWnd; its messages reach MessageProc once jfa is True.</summary>
        Public Sub New(ByVal hWnd As IntPtr)
            AssignHandle(hWnd)
        End Sub

        ''' <summary>True: each message of the window goes to MessageProc first, and a handled one stops there.</summary>
        Public Property jfa As Boolean
            Get
                Return m_Subclassed
            End Get
            Set(ByVal value As Boolean)
                m_Subclassed = value
            End Set
        End Property

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m_Subclassed Then
                Dim bHandled As Boolean = False
                RaiseEvent MessageProc(m, bHandled)
                If bHandled Then Return
            End If
            MyBase.WndProc(m)
        End Sub

        ''' <summary>
        ''' The handler can set handled to True through the ByRef argument to mark the message as
        ''' consumed.
        ''' </summary>
        Public Delegate Sub MessageCallback(ByRef m As Message, ByRef handled As Boolean)
    End Class

End Class
