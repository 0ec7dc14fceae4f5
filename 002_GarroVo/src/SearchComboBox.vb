' A search ComboBox that keeps a cue banner, an image-search flag, an item height and an indent
' for its owner-drawn drop list. Setting the item height re-measures the items through
' RefreshDropDown and OnMeasureItem, and setting the indent widens the drop list through
' RecalculateLayout. After the base commit handling runs, it raises
' SelectionChangeCommittedAfterClose. The rest declares the same Win32 constants, user32 imports
' and structure layouts as the font list combo box, with DropDownListWindow relaying messages
' through CallBackProc and an Eat flag.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing

Friend Class BlockComboBox
	Inherits System.Windows.Forms.ComboBox

	Private m_sCueBanner As String
	Private Const EM_SETCUEBANNER = &H1501
	Private m_ptrEditHandle As IntPtr
	Private WithEvents m_tmrDisableBorder As Timer
	''' <summary>
	''' A public field that stays False until a caller sets it.
	''' </summary>
	Public UseSystemBackcolor As Boolean
	Private m_bIsImageSearch As Boolean

    'NEW Drop list.
	Private m_iLastValidIndex As Integer

	Public Event SelectionChangeCommittedAfterClose As SelectionChangeCommittedAfterCloseHandler
	Private WithEvents m_oTmrCloseDown As Timer

	''' <summary>The grey text shown while the box is empty.</summary>
	Public Property CueBanner As String
		Get
			Return m_sCueBanner
		End Get
		Set(ByVal value As String)
			m_sCueBanner = value
			' The setter only stores the text and asks for a repaint; it sends no message to the
			' native edit box.
			Me.Invalidate()
		End Set
	End Property

	''' <summary>The box searches images (its list holds image categories).</summary>
	Public Property IsImageSearch As Boolean
		Get
			Return m_bIsImageSearch
		End Get
		Set(ByVal value As Boolean)
			m_bIsImageSearch = value
		End Set
	End Property

	''' <summary>
	''' The starting item height in pixels, applied by OnMeasureItem.
	''' </summary>
	Private m_iItemHeight As Integer = 12

	''' <summary>The height of an item of the owner-drawn drop list.</summary>
	Public Property ListItemHeight As Integer
		Get
			Return m_iItemHeight
		End Get
		Set(ByVal value As Integer)
			m_iItemHeight = value
			' RefreshDropDown makes the list measure its items again, so the new height takes
			' effect.
			RefreshDropDown()
		End Set
	End Property

	''' <summary>Hands the committed choice on once the drop list has closed.</summary>
	Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As EventArgs)
		' The base call comes first, so SelectionChangeCommitted handlers run before
		' SelectionChangeCommittedAfterClose handlers, and both receive the same e.
		MyBase.OnSelectionChangeCommitted(e)
		RaiseEvent SelectionChangeCommittedAfterClose(Me, e)
	End Sub

	Protected Overrides Sub OnMeasureItem(ByVal e As MeasureItemEventArgs)
		' Set before the base call, so MeasureItem handlers see 12 (or the height last set) and
		' can still change it.
		e.ItemHeight = m_iItemHeight
		MyBase.OnMeasureItem(e)
	End Sub

#Region " GOOD LOOKING DROP LIST "

    Private m_iItemIndent As Integer

	''' <summary>How far (pixels) the items under a group heading are drawn in from the left.</summary>
	Public Property ItemIndent As Integer
		Get
			Return m_iItemIndent
		End Get
		Set(ByVal value As Integer)
			m_iItemIndent = value
			RecalculateLayout()
		End Set
	End Property

	''' <summary>Makes the drop list wide enough for its widest item with the indent.</summary>
	Public Sub RecalculateLayout()
		' Starting from the box's own width means the drop list is never narrower than the box.
		Dim iWidth As Integer = Me.Width
		For Each oItem As Object In Me.Items
			' Example: a box width of 120 with text 90, indent 10 and scroll bar 17 gives 117, so
			' 120 stays; text 100 gives 127, which wins.
			iWidth = Math.Max(iWidth, TextRenderer.MeasureText(Me.GetItemText(oItem), Me.Font).Width + m_iItemIndent + SystemInformation.VerticalScrollBarWidth)
		Next
		Me.DropDownWidth = iWidth
	End Sub

	''' <summary>Measures and draws the items of the drop list anew.</summary>
	Public Sub RefreshDropDown()
		' RefreshItems rebuilds the native list from Items, so an owner-drawn variable list
		' measures its items again.
		Me.RefreshItems()
		Me.Invalidate()
	End Sub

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
	''' WithEvents lets Handles clauses follow whichever DropDownListWindow or timer is assigned.
	''' </summary>
	Private WithEvents m_objSbcList As DropDownListWindow
	Private m_ptrListBoxHandle As IntPtr
	Private WithEvents m_tmrDropDown As Timer

	<DllImport("user32.dll", EntryPoint:="SetScrollInfo", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SetScrollInfo(ByVal hWnd As IntPtr, ByVal fnBar As Integer, ByRef lpsi As ScrollInfo, ByVal fRedraw As Boolean) As Integer
	End Function

	<DllImport("user32.dll", EntryPoint:="GetScrollInfo", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function GetScrollInfo(ByVal hWnd As IntPtr, ByVal fnBar As Integer, ByRef lpsi As ScrollInfo) As Integer
	End Function

	<DllImport("user32.dll", EntryPoint:="UpdateWindow", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function UpdateWindow(ByVal hWnd As Integer) As Integer
	End Function

	''' <summary>
	''' The ComboBoxInfo overload is the one suited to CB_GETCOMBOBOXINFO; Size must be set to the
	''' structure's size before the call.
	''' </summary>
	<DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As ComboBoxInfo) As Boolean
	End Function

	<DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
	End Function

	<DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As Integer
	End Function

	Private Class DropDownListWindow
		Inherits NativeWindow

		Public Event CallBackProc As ComboMessageHandler

		Friend Class ComboMessageEventArgs
			Inherits EventArgs

			Private m_tMessage As Message
			''' <summary>
			''' Starts False; because the same args object goes to every CallBackProc handler, any
			''' of them can set it.
			''' </summary>
			Public Eat As Boolean

		End Class

		Public Delegate Sub ComboMessageHandler(ByVal sender As Object, ByVal e As ComboMessageEventArgs)

	End Class

	Public Delegate Sub SelectionChangeCommittedAfterCloseHandler(ByVal sender As Object, ByVal e As EventArgs)

	''' <summary>
	''' The same COMBOBOXINFO layout as in the font list: 52 bytes in a 32-bit process and 64 in a
	''' 64-bit one.
	''' </summary>
	Private Structure ComboBoxInfo
		Public Size As Integer
		Public ItemRectangle As DropDownRect
		Public ButtonRectangle As DropDownRect
		Public StateButton As Integer
		Public ComboboxHandle As IntPtr
		Public ItemHandle As IntPtr
		Public ListHanlde As IntPtr
	End Structure

	Private Structure DropDownRect
		Public Left As Integer
		Public Top As Integer
		Public Right As Integer
		Public Bottom As Integer
	End Structure

	Private Structure ScrollInfo
		Public cbSize As Integer
		Public fMask As Integer
		Public nMin As Integer
		Public nMax As Integer
		Public nPage As Integer
		Public nPos As Integer
		Public nTrackPos As Integer
	End Structure

	<StructLayout(LayoutKind.Explicit)> _
	Public Structure IntWordUnion
		''' <summary>
		''' Number 196610 reads as Low 2 and High 3 on little-endian Windows.
		''' </summary>
		<FieldOffset(0)> Public Number As Integer
		<FieldOffset(0)> Public Low As UShort
		<FieldOffset(2)> Public High As UShort
	End Structure

#End Region

End Class
