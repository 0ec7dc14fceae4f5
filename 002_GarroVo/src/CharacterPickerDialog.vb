' Offers a fixed set of emoji or special characters as clickable spans in one web browser control,
' and shows the growing text in a second. The constructor stores the starting text. Load builds
' the character page from CharacterSet and renders that text. Once the page has loaded, document
' clicks go to AddCharacter, which appends the character and re-renders. OK leaves the appended
' text in SelectedText; Esc or the close picture first restores the starting text. A nested
' NativeWindow wrapper lets an event handle a window's messages before default processing.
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

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Friend Structure NotifyHeader
        Public hwndFrom As IntPtr
        Public idfrom As IntPtr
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
    Private Const WM_AFTERLMOUSEDOWN As Integer = WM_USER + 1
    Private Const WM_NOTIFY As Integer = &H4E
    Private Const TTN_FIRST As Integer = -520
    Private Const TTN_SHOW As Integer = TTN_FIRST - 1
    Private Const WM_PAINT As Integer = &HF
    Private Const WM_POSTPAINT As Integer = WM_USER + 2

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
    Friend Shared Function GetWindowTextW(hWnd As IntPtr, text As System.Text.StringBuilder, maxCount As Integer) As Integer

    End Function

    Public Enum ViewMode As Integer
        Emoji = 0
        SpecialCharacters = 1
    End Enum

    ''' <summary>The text handed back on OK: the text given with the characters clicked after it.</summary>
    Friend m_sText As String

    ''' <summary>
    ''' Shows the emoji or the special characters (eMode); a click on one adds it to sInitText.
    ''' </summary>
    Public Sub New(ByVal eMode As ViewMode, ByVal sInitText As String)
        InitializeComponent()
        m_eViewMode = eMode
        ' A null start text becomes empty, so later appends never start from Nothing.
        m_sInitText = If(sInitText, String.Empty)
        ' Clicks append to m_sText while m_sInitText stays unchanged, which is what Cancel
        ' restores.
        m_sText = m_sInitText
    End Sub

    Public ReadOnly Property SelectedText As String
        Get
            Return If(m_sText, String.Empty)
        End Get
    End Property

    ''' <summary>The code points the dialog offers in eMode.</summary>
    Friend Shared Function CharacterSet(ByVal eMode As ViewMode) As List(Of String)
        ' Each row is an inclusive pair, first and last code point; a row with equal ends adds a
        ' single character.
        Dim aRanges As Integer(,)
        If eMode = ViewMode.Emoji Then
            ' The emoji set yields 91 entries: 80 from &H1F600–&H1F64F, 3 from &H1F44D–&H1F44F, 7
            ' from &H2600–&H2606 and 1 from &H2764.
            aRanges = {{&H1F600, &H1F64F}, {&H1F44D, &H1F44F}, {&H2600, &H2606}, {&H2764, &H2764}}
        Else
            aRanges = {{&HA1, &HBF}, {&HD7, &HD7}, {&HF7, &HF7}, {&H2013, &H2014}, {&H2018, &H2026}, {&H20AC, &H20AC}, {&H2122, &H2122}, {&H2190, &H2193}, {&H2605, &H2606}, {&H2660, &H2667}, {&H2713, &H2714}}
        End If
        Dim lst As New List(Of String)
        For r As Integer = 0 To aRanges.GetLength(0) - 1
            For c As Integer = aRanges(r, 0) To aRanges(r, 1)
                ' Code points above &HFFFF come back as a two-char surrogate pair, which is why
                ' entries are strings rather than Chars.
                lst.Add(Char.ConvertFromUtf32(c))
            Next
        Next
        Return lst
    End Function

    Private Sub CharacterPickerDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Keeps the DPI width the form was laid out for.
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Dim sb As New System.Text.StringBuilder("<html><body style=""font-size:20px"">")
        For Each sChar As String In CharacterSet(m_eViewMode)
            ' Each character gets its own span, so the span hit by a click has exactly that
            ' character as its InnerText. The trailing space keeps the spans apart.
            sb.Append("<span style=""cursor:pointer;padding:4px"">").Append(System.Net.WebUtility.HtmlEncode(sChar)).Append("</span> ")
        Next
        sb.Append("</body></html>")
        Try
            ' DocumentText loads asynchronously, so the click handler can only be attached later,
            ' in DocumentCompleted. A failure is logged and the dialog still opens.
            Me.EmojiBrowser.DocumentText = sb.ToString
        Catch ex As Exception
            AppUtilities.LogError(ex, "CharacterPickerDialog_Load", "", False)
        End Try
        ' Shows the starting text before any click.
        ShowText()
    End Sub

    Private Sub EmojiBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles EmojiBrowser.DocumentCompleted
        ' DocumentCompleted can fire more than once. Without the flag, Click would be attached
        ' again each time, and one click would append the character several times.
        If m_bDocLoaded OrElse Me.EmojiBrowser.Document Is Nothing Then Return
        m_bDocLoaded = True
        AddHandler Me.EmojiBrowser.Document.Click, AddressOf EmojiDocument_Click
    End Sub

    ''' <summary>A click on a character adds it to the text.</summary>
    Private Sub EmojiDocument_Click(sender As Object, e As HtmlElementEventArgs)
        ' The element is looked up at the click's client position. A click between spans hits the
        ' body rather than a span and adds nothing.
        Dim oElm As HtmlElement = Me.EmojiBrowser.Document.GetElementFromPoint(e.ClientMousePosition)
        If oElm IsNot Nothing AndAlso String.Equals(oElm.TagName, "span", StringComparison.OrdinalIgnoreCase) Then
            AddCharacter(oElm.InnerText)
        End If
    End Sub

    Friend Sub AddCharacter(ByVal sChar As String)
        ' An empty InnerText leaves the text and the display untouched.
        If String.IsNullOrEmpty(sChar) Then Return
        m_sText &= sChar
        ShowText()
    End Sub

    Private Sub ShowText()
        Try
            ' The whole document is replaced on every change. Encoding makes characters such as <
            ' or & show as text rather than markup.
            Me.TextBrowser.DocumentText = "<html><body style=""font-size:20px"">" & System.Net.WebUtility.HtmlEncode(m_sText) & "</body></html>"
        Catch ex As Exception
            AppUtilities.LogError(ex, "CharacterPickerDialog.ShowText", "", False)
        End Try
    End Sub

    Private Sub OkLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles OkLabel.MouseDown
        ' The caller reads SelectedText after an OK result.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        ' Restoring here makes SelectedText return the starting text after Cancel, even if
        ' characters were clicked.
        m_sText = m_sInitText
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Friend Class WindowSubclass
        Inherits System.Windows.Forms.NativeWindow

        Private m_Subclassed As Boolean

        Public Event MessageProc As MessageCallback

        Public Sub New()
        End Sub

        ''' <summary>Takes the window hWnd; its messages reach MessageProc once Subclassed is True.</summary>
        Public Sub New(ByVal hWnd As IntPtr)
            ' Attaches this wrapper to an existing window handle, so its messages pass through
            ' WndProc below.
            AssignHandle(hWnd)
        End Sub

        ''' <summary>True: each message of the window goes to MessageProc first, and a handled one stops there.</summary>
        Public Property Subclassed As Boolean
            Get
                Return m_Subclassed
            End Get
            Set(ByVal value As Boolean)
                m_Subclassed = value
            End Set
        End Property

        Protected Overrides Sub WndProc(ByRef m As Message)
            ' While Subclassed is False, every message goes straight to default processing.
            If m_Subclassed Then
                Dim bHandled As Boolean = False
                ' Handlers receive the message by reference and may change it. Setting handled to
                ' True skips the default WndProc for that message.
                RaiseEvent MessageProc(m, bHandled)
                If bHandled Then Return
            End If
            MyBase.WndProc(m)
        End Sub

        Public Delegate Sub MessageCallback(ByRef m As Message, ByRef handled As Boolean)
    End Class

End Class
