' A RichTextBox that asks Windows for the transparent extended style once it has a parent, so what
' lies beneath shows through. It declares delegate types matching ExtTextOutW, ExtTextOutA and
' PatBlt, fields holding such delegates, and EasyHook LocalHook objects for intercepting those GDI
' calls inside the process. Captured text output is kept as TextRun records in m_atLastTextOut,
' holding colour, font, text, location and line geometry. Setting BackColor empties that list and
' resets m_iLastStart to 1. RichTextNative gathers the rich-edit messages, GDI and user32 imports
' and marshalled structures the control works with.
Imports System.Runtime.InteropServices

#Region "RichTextBox inherited class, that supports transparent back-color"

''' <summary>
'''     RichTextBox inherited class, that supports proper transparency.
''' </summary>
Friend Class RichTextBoxExtended

    Inherits RichTextBox

#Region " Transparent back-color support "

    ''' <summary>
    '''     GDI32 ExtTextOutW declaration
    ''' </summary>
    Private Delegate Function ExtTextOutWProc( _
            ByVal hdc As IntPtr, _
            ByVal x As Integer, _
            ByVal y As Integer, _
            ByVal options As Integer, _
            ByVal lprect As IntPtr, _
            ByVal lpString As IntPtr, _
            ByVal count As Integer, _
            ByVal lpDx As IntPtr) As Integer

    ''' <summary>
    '''     GDI32 ExtTextOutA declaration
    ''' </summary>
    Private Delegate Function ExtTextOutAProc( _
            ByVal hdc As IntPtr, _
            ByVal x As Integer, _
            ByVal y As Integer, _
            ByVal options As Integer, _
            ByVal lprect As IntPtr, _
            ByVal lpString As IntPtr, _
            ByVal count As Integer, _
            ByVal lpDx As IntPtr) As Integer

    ''' <summary>
    '''     GDI32 PatBlt declaration
    ''' </summary>
    Private Delegate Function PatBltProc( _
            ByVal hdc As IntPtr, _
            ByVal x As Integer, _
            ByVal y As Integer, _
            ByVal width As Integer, _
            ByVal height As Integer, _
            ByVal rop As Integer) As Integer

    ''' <summary>
    ''' Extended window style &amp;H20. Windows paints the windows beneath first, so unpainted areas
    ''' of this control show them.
    ''' </summary>
    Private Const WS_EX_TRANSPARENT As Int32 = &H20

    Private m_bCtrlPressed As Boolean

    ''' <summary>
    ''' Sent with the wheel delta in the high word of wParam and the modifier keys in its low word.
    ''' </summary>
    Private Const WM_MOUSEWHEEL As Integer = &H20A

    ''' <summary>
    ''' A device context handle; IntPtr.Zero until assigned.
    ''' </summary>
    Private m_hDc As IntPtr
    Private m_sText As String
    ''' <summary>
    ''' Reset to 1 whenever BackColor is set.
    ''' </summary>
    Private m_iLastStart As Integer

    'Hooks declarations
    Private m_DelMyTextOutW As ExtTextOutWProc
    ''' <summary>
    ''' The delegates stay referenced in fields for as long as a hook may call them. A delegate
    ''' handed to native code and then collected leaves native code calling freed memory.
    ''' </summary>
    Private m_DelMyTextOutA As ExtTextOutAProc
    Private m_DelMyPatBlt As PatBltProc
    Private m_HkMyTextOutW As EasyHook.LocalHook
    Private m_HkMyTextOutA As EasyHook.LocalHook
    Private m_HkMyPatBlt As EasyHook.LocalHook
    'Text out queue
    Private m_atLastTextOut() As TextRun

    ''' <summary>
    ''' One piece of text output: its colours, font, text and position, plus line geometry for
    ''' printing.
    ''' </summary>
    Private Structure TextRun
        Dim TextColor As Color
        Dim BackColor As Color
        Dim Font As Font
        Dim Text As String
        Dim Location As Point


        'Printing variables
        Dim LineTop As Int32
        ''' <summary>
        ''' Line extents in device units. IsRTL marks right-to-left text, and SourceX is a
        ''' horizontal source offset.
        ''' </summary>
        Dim LineBottom As Int32
        Dim Line1Height As Int32
        Dim Line2Height As Int32
        Dim Line1Top As Int32
        Dim Line2Top As Int32
        Dim IsRTL As Boolean
        Dim SourceX As Int32

        Dim Bounds As RectangleF
        Dim Destination As RectangleF
        ''' <summary>
        ''' GraphicsPath is a class, so copying a TextRun copies only the reference, and every copy
        ''' shares one path.
        ''' </summary>
        Dim Path As System.Drawing.Drawing2D.GraphicsPath
    End Structure

    ''' <summary>
    ''' Paint message id.
    ''' </summary>
    Private Const WM_PAINT As Int32 = &HF

    ''' <summary>
    ''' Overrides BackColor so that every colour change first discards the text runs captured under
    ''' the old colour.
    ''' </summary>
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            'Reset previous text out list
            m_iLastStart = 1
            ' ReDim to -1 leaves an empty array (Length 0) rather than Nothing, so code that reads
            ' the list can loop over it without a null check.
            ReDim m_atLastTextOut(-1)

            MyBase.BackColor = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Read by the framework when the window handle is created, so the Parent test runs then. A box
    ''' whose handle is created before it has a parent gets no transparent style until its handle is
    ''' recreated.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams

            'Requires to be transparent
            If Not IsNothing(MyBase.Parent) Then cp.ExStyle = cp.ExStyle Or WS_EX_TRANSPARENT

            Return cp
        End Get
    End Property

#Region " Class properties "

    ''' <summary>
    ''' Empty (Nothing) until assigned.
    ''' </summary>
    Private _CueBannerText As String

#End Region

#Region " Native declarations "

    Private NotInheritable Class RichTextNative

        ''' <summary>
        ''' Rich-edit messages are offsets from WM_USER (&amp;H400). For example, EM_GETPARAFORMAT =
        ''' &amp;H400 + 61 = &amp;H43D, and EM_FORMATRANGE = &amp;H400 + 57 = &amp;H439.
        ''' </summary>
        Public Const EM_GETPARAFORMAT As Integer = WM_USER + 61
        Public Const EM_SETPARAFORMAT As Integer = WM_USER + 71
        ''' <summary>
        ''' PFM_NUMBERING in dwMask makes wNumbering apply, set to PFN_BULLET (1) or PFN_ARABIC (2).
        ''' PFM_ALIGNMENT makes wAlignment apply.
        ''' </summary>
        Public Const PFM_NUMBERING As Integer = &H20
        Public Const PFN_ARABIC As Integer = 2
        Public Const PFN_BULLET As Integer = 1
        Public Const PFM_ALIGNMENT As Integer = 8
        ''' <summary>
        ''' ETO_OPAQUE has ExtTextOut fill its rectangle with the background colour. ETO_GLYPH_INDEX
        ''' means the string holds glyph indices, not characters, so such calls cannot be read as
        ''' text.
        ''' </summary>
        Public Const ETO_OPAQUE As Integer = 2
        Public Const ETO_GLYPH_INDEX As Integer = &H10
        ''' <summary>
        ''' Object type for GetCurrentObject, to get the font selected into a device context.
        ''' </summary>
        Public Const OBJ_FONT As Integer = 6
        Private Const WM_USER As Integer = &H400
        Public Const EM_FORMATRANGE As Integer = WM_USER + 57
        Public Const EM_GETCHARFORMAT As Integer = WM_USER + 58
        Public Const EM_SETCHARFORMAT As Integer = WM_USER + 68
        ''' <summary>
        ''' GetTextAlign flag meaning text is drawn at the context's current position, not at the x
        ''' and y arguments.
        ''' </summary>
        Public Const TA_UPDATECP As Integer = 1
        ''' <summary>
        ''' wParam values for EM_SETCHARFORMAT: apply to the selection only, or to all text.
        ''' </summary>
        Public Const SCF_SELECTION As Integer = 1
        Public Const SCF_ALL As Integer = 4
        ''' <summary>
        ''' Selects the CharRange given by reference. cpMin 0 and cpMax -1 select all text.
        ''' </summary>
        Public Const EM_EXSETSEL As Integer = WM_USER + 55
        ''' <summary>
        ''' EM_SETRECT is an edit-control message, not a WM_USER offset.
        ''' </summary>
        Public Const EM_SETRECT As Integer = &HB3

        ''' <summary>
        ''' Each overload passes its structure ByRef, so the marshaller sends a pointer and copies
        ''' the native changes back into the caller's variable.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As ParagraphFormat) As Integer
        End Function

        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As CharFormat2) As Integer
        End Function

        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As NativeRect) As Integer
        End Function

        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As CharRange) As Integer
        End Function

        ''' <summary>
        ''' Raw form for messages whose parameters are plain values or pointers the caller has
        ''' already prepared.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SendMessage")> _
        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Direct imports of the same GDI functions whose signatures the delegate types above
        ''' repeat.
        ''' </summary>
        <DllImport("gdi32.dll", EntryPoint:="ExtTextOutW")> _
        Public Shared Function ExtTextOutW(ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal options As Integer, ByVal lprect As IntPtr, ByVal lpString As IntPtr, ByVal count As Integer, ByVal lpDx As IntPtr) As Integer
        End Function

        <DllImport("gdi32.dll", EntryPoint:="ExtTextOutA")> _
        Public Shared Function ExtTextOutA(ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal options As Integer, ByVal lprect As IntPtr, ByVal lpString As IntPtr, ByVal count As Integer, ByVal lpDx As IntPtr) As Integer
        End Function

        <DllImport("gdi32.dll", EntryPoint:="PatBlt")> _
        Public Shared Function PatBlt(ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal rop As Integer) As Integer
        End Function

        ''' <summary>
        ''' Both return a COLORREF laid out as &amp;H00BBGGRR. For example, pure red is &amp;HFF,
        ''' and ColorTranslator.FromWin32 reads that order.
        ''' </summary>
        <DllImport("gdi32.dll", EntryPoint:="GetBkColor")> _
        Public Shared Function GetBkColor(ByVal hdc As IntPtr) As Integer
        End Function

        <DllImport("gdi32.dll", EntryPoint:="GetTextColor")> _
        Public Shared Function GetTextColor(ByVal hdc As IntPtr) As Integer
        End Function

        <DllImport("gdi32.dll", EntryPoint:="GetTextAlign")> _
        Public Shared Function GetTextAlign(ByVal hdc As IntPtr) As Integer
        End Function

        <DllImport("gdi32.dll", EntryPoint:="GetCurrentObject")> _
        Public Shared Function GetCurrentObject(ByVal hdc As IntPtr, ByVal objectType As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' Fills a NativeRect with the client area. Left and Top are always 0, so Right and Bottom
        ''' give the width and height.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="GetClientRect")> _
        Public Shared Function GetClientRect(ByVal hWnd As IntPtr, ByRef rect As NativeRect) As Integer
        End Function

        ''' <summary>
        ''' Same field order as the Win32 RECT.
        ''' </summary>
        Public Structure NativeRect
            Public Left As Integer
            Public Top As Integer
            Public Right As Integer
            Public Bottom As Integer
        End Structure

        ''' <summary>
        ''' Character positions of a range. cpMax is exclusive.
        ''' </summary>
        Public Structure CharRange
            Public cpMin As Integer
            Public cpMax As Integer
        End Structure

        ''' <summary>
        ''' Sequential layout of CHARFORMAT2. wPad1 keeps dwMask at offset 4, and the face name is
        ''' laid out as 32 inline single-byte fields. The structure's size and every later offset
        ''' depend on these fields keeping this order and count, and cbSize must hold that size
        ''' before a call.
        ''' </summary>
        Public Structure CharFormat2
            Public cbSize As Short
            Public wPad1 As Short
            Public dwMask As Integer
            Public dwEffects As Integer
            Public yHeight As Integer
            Public yOffset As Integer
            Public crTextColor As Integer
            Public bCharSet As Byte
            Public bPitchAndFamily As Byte
            Public szFaceName01 As Byte
            Public szFaceName02 As Byte
            Public szFaceName03 As Byte
            Public szFaceName04 As Byte
            Public szFaceName05 As Byte
            Public szFaceName06 As Byte
            Public szFaceName07 As Byte
            Public szFaceName08 As Byte
            Public szFaceName09 As Byte
            Public szFaceName10 As Byte
            Public szFaceName11 As Byte
            Public szFaceName12 As Byte
            Public szFaceName13 As Byte
            Public szFaceName14 As Byte
            Public szFaceName15 As Byte
            Public szFaceName16 As Byte
            Public szFaceName17 As Byte
            Public szFaceName18 As Byte
            Public szFaceName19 As Byte
            Public szFaceName20 As Byte
            Public szFaceName21 As Byte
            Public szFaceName22 As Byte
            Public szFaceName23 As Byte
            Public szFaceName24 As Byte
            Public szFaceName25 As Byte
            Public szFaceName26 As Byte
            Public szFaceName27 As Byte
            Public szFaceName28 As Byte
            Public szFaceName29 As Byte
            Public szFaceName30 As Byte
            Public szFaceName31 As Byte
            Public szFaceName32 As Byte
            Public wPad2 As Short
            Public wWeight As Short
            Public sSpacing As Short
            Public crBackColor As Integer
            Public lLCID As Integer
            Public dwReserved As Integer
            Public sStyle As Short
            Public wKerning As Short
            Public bUnderlineType As Byte
            Public bAnimation As Byte
            Public bRevAuthor As Byte
            Public bReserved1 As Byte
        End Structure

        ''' <summary>
        ''' Field order of FORMATRANGE: the rendering and target contexts, the drawing and page
        ''' rectangles, then the character range to lay out.
        ''' </summary>
        Public Structure PrintRange
            Public hdc As IntPtr
            Public hdcTarget As IntPtr
            Public rc As NativeRect
            Public rcPage As NativeRect
            Public chrg As CharRange
        End Structure

        ''' <summary>
        ''' PARAFORMAT-style layout. rgxTabs is marshalled inline as exactly 32 entries (SizeConst),
        ''' so its length is part of the structure's size.
        ''' </summary>
        Public Structure ParagraphFormat
            Public cbSize As Integer
            Public dwMask As Integer
            Public wNumbering As Short
            Public wReserved As Short
            Public dxStartIndent As IntPtr
            Public dxRightIndent As IntPtr
            Public dxOffset As IntPtr
            Public wAlignment As Short
            Public cTabCount As Short
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> _
            Public rgxTabs() As IntPtr
            Public dySpaceBefore As IntPtr
            Public dySpaceAfter As IntPtr
            Public dyLineSpacing As IntPtr
            Public sStyle As Short
            Public bLineSpacingRule As Byte
            Public bOutlineLevel As Byte
            Public wShadingWeight As Short
            Public wShadingStyle As Short
            Public wNumberingStart As Short
            Public wNumberingStyle As Short
            Public wNumberingTab As Short
            Public wBorderSpace As Short
            Public wBorderWidth As Short
            Public wBorders As Short
        End Structure

        ''' <summary>
        ''' Flags for dwEffects. With CFE_AUTOCOLOR or CFE_AUTOBACKCOLOR set, the control uses
        ''' system colours and ignores crTextColor or crBackColor.
        ''' </summary>
        Public Enum CharEffects As Integer
            CFE_BOLD = &H1
            CFE_ITALIC = &H2
            CFE_UNDERLINE = &H4
            CFE_STRIKEOUT = &H8
            CFE_AUTOBACKCOLOR = &H4000000
            CFE_AUTOCOLOR = &H40000000
        End Enum

        ''' <summary>
        ''' dwMask selects which fields a get or set uses. Setting CFM_BOLD with CFE_BOLD clear
        ''' removes bold. &amp;H80000000 is the Integer sign bit, so CFM_SIZE is negative as a
        ''' number but combines with Or like the others.
        ''' </summary>
        Public Enum CharMask As Integer
            CFM_BOLD = &H1
            CFM_ITALIC = &H2
            CFM_STRIKEOUT = &H8
            CFM_UNDERLINE = &H4
            CFM_BACKCOLOR = &H4000000
            CFM_COLOR = &H40000000
            CFM_FACE = &H20000000
            CFM_SIZE = &H80000000
        End Enum

    End Class

#End Region

End Class

#End Region
