' A ComboBox for a font list that holds its header entries in a dictionary, colours for those
' headers, a style choice, and the captions of the list's two parts. It also declares the Win32
' constants, user32 imports and structure layouts needed to reach the native drop list.
' CB_GETCOMBOBOXINFO fills a FontComboBoxInfo, and the scroll-info calls read or set a
' FontScrollInfo. FontListWindow, a NativeWindow, relays messages through its CallBackProc event
' with an Eat flag, and FontIntWordUnion splits an Integer into its two 16-bit halves.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Friend Class FontListComboBox
	Inherits System.Windows.Forms.ComboBox

#Region " GOOD LOOKING FONT LIST "

	''' <summary>
	''' Returns the live dictionary rather than a copy, so callers add and remove headers on it
	''' directly.
	''' </summary>
	Public ReadOnly Property Headers() As Dictionary(Of Integer, FontListItem)
		Get
			Return Me._Headers
		End Get
	End Property

	Public Property HeaderBackcolor() As System.Drawing.Color
		Get
			Return Me._HeaderBackcolor
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._HeaderBackcolor = value
		End Set
	End Property

	Private m_iFontListItemHgt As Integer
	''' <summary>
	''' Created together with the field, so Headers never returns Nothing.
	''' </summary>
	Private _Headers As New Dictionary(Of Integer, FontListItem)
	Private _HeaderBackcolor As System.Drawing.Color
	Private _HeaderForecolor As System.Drawing.Color
	''' <summary>
	''' Starts as None (0), the enum's zero value.
	''' </summary>
	Private _FontListStyle As FontListStyleType

	Public Property HeaderForecolor() As System.Drawing.Color
		Get
			Return Me._HeaderForecolor
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._HeaderForecolor = value
		End Set
	End Property

	Public Property FontListStyle() As FontListStyleType
		Get
			Return Me._FontListStyle
		End Get
		Set(ByVal value As FontListStyleType)
			Me._FontListStyle = value
		End Set
	End Property

	''' <summary>The captions of the list's two parts: all fonts, and the fonts that the file uses.</summary>
	Public Property AllItems As String
	Public Property FontsUsedInFile As String

#End Region

	Private m_iLastValidIndex As Integer

	''' <summary>
	''' Win32 numbers written in decimal: for example, WM_VSCROLL 277 is &amp;H115,
	''' CB_GETCOMBOBOXINFO 356 is &amp;H164 and LB_ITEMFROMPOINT 425 is &amp;H1A9.
	''' </summary>
	Private Const SB_VERT As Integer = 1
	Private Const SIF_POS As Integer = 4
	Private Const APITRUE As Integer = 1
	Private Const WM_VSCROLL As Integer = 277
	Private Const SB_TOP As Integer = 6
	Private Const CB_GETCOMBOBOXINFO As Integer = 356
	Private Const WM_LBUTTONUP As Integer = 514
	Private Const WM_MBUTTONUP As Integer = 520
	Private Const WM_RBUTTONUP As Integer = 517
	Private Const WM_LBUTTONDBLCLK As Integer = 515
	Private Const WM_MBUTTONDBLCLK As Integer = 521
	Private Const WM_RBUTTONDBLCLK As Integer = 518
	Private Const WM_LBUTTONDOWN As Integer = 513
	Private Const WM_MBUTTONDOWN As Integer = 519
	Private Const WM_RBUTTONDOWN As Integer = 516
	Private Const LB_ITEMFROMPOINT As Integer = 425
	Private Const WM_KEYDOWN As Integer = 256
	Private Const WM_KEYUP As Integer = 257
	Private Const VK_DOWN As Integer = 40
	Private Const VK_UP As Integer = 38
	Private Const VK_HOME As Integer = 36
	Private Const VK_END As Integer = 35
	Private Const VK_NEXT As Integer = 34
	Private Const VK_PRIOR As Integer = 33
	Private Const SW_ERASE As Integer = 4

	''' <summary>
	''' WithEvents lets Handles clauses follow whichever FontListWindow is assigned here.
	''' </summary>
	Private WithEvents m_objSbcList As FontListWindow
	Private m_ptrListBoxHandle As IntPtr

	''' <summary>
	''' The scroll structure is passed ByRef so the API reads and writes the caller's copy; its
	''' cbSize must first be set to the structure's 28 bytes.
	''' </summary>
	<DllImport("user32.dll", EntryPoint:="SetScrollInfo", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SetScrollInfo(ByVal hWnd As IntPtr, ByVal fnBar As Integer, ByRef lpsi As FontScrollInfo, ByVal fRedraw As Boolean) As Integer
	End Function

	<DllImport("user32.dll", EntryPoint:="GetScrollInfo", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function GetScrollInfo(ByVal hWnd As IntPtr, ByVal fnBar As Integer, ByRef lpsi As FontScrollInfo) As Integer
	End Function

	<DllImport("user32.dll", EntryPoint:="UpdateWindow", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function UpdateWindow(ByVal hWnd As Integer) As Integer
	End Function

	''' <summary>
	''' The three SendMessage overloads differ only in how lParam is passed: as a structure the call
	''' fills, as a raw pointer, or as a string.
	''' </summary>
	<DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As FontComboBoxInfo) As Boolean
	End Function

	<DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
	End Function

	<DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As Integer
	End Function

	Private Class FontListWindow
		Inherits NativeWindow

		Public Event CallBackProc As FontListMessageHandler

		Friend Class FontListMessageEventArgs
			Inherits EventArgs

			Private m_tMessage As Message
			''' <summary>
			''' Starts False; because the same args object goes to every CallBackProc handler, any
			''' of them can set it.
			''' </summary>
			Public Eat As Boolean

		End Class

		Public Delegate Sub FontListMessageHandler(ByVal sender As Object, ByVal e As FontListMessageEventArgs)

	End Class

	Public Enum FontListStyleType As Integer
		None = 0
		Standard = 1
		MainForm = 2
	End Enum

	''' <summary>
	''' Field order and sizes must match the native COMBOBOXINFO: 4 + 16 + 16 + 4 bytes followed by
	''' three handles, so Size is 52 in a 32-bit process and 64 in a 64-bit one.
	''' </summary>
	Private Structure FontComboBoxInfo
		Public Size As Integer
		Public ItemRectangle As FontRect
		Public ButtonRectangle As FontRect
		Public StateButton As Integer
		Public ComboboxHandle As IntPtr
		Public ItemHandle As IntPtr
		Public ListHanlde As IntPtr
	End Structure

	Private Structure FontRect
		Public Left As Integer
		Public Top As Integer
		Public Right As Integer
		Public Bottom As Integer
	End Structure

	''' <summary>
	''' Seven Integers, so Marshal.SizeOf gives 28, the value cbSize needs.
	''' </summary>
	Private Structure FontScrollInfo
		Public cbSize As Integer
		Public fMask As Integer
		Public nMin As Integer
		Public nMax As Integer
		Public nPage As Integer
		Public nPos As Integer
		Public nTrackPos As Integer
	End Structure

	<StructLayout(LayoutKind.Explicit)> _
	Public Structure FontIntWordUnion
		''' <summary>
		''' Low and High overlay the two halves of Number; on little-endian Windows, Number 196610
		''' (3 * 65536 + 2) reads as Low 2 and High 3.
		''' </summary>
		<FieldOffset(0)> Public Number As Integer
		<FieldOffset(0)> Public Low As UShort
		<FieldOffset(2)> Public High As UShort
	End Structure

End Class
