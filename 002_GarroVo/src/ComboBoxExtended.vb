' Extends the WinForms ComboBox with item entries and with native declarations for reaching the
' window of its drop-down list. ComboEntry holds an entry that is either a label (text and icon)
' or a palette image with an id. MessageWindow is a NativeWindow that raises MessageReceived,
' whose arguments carry the message and an Eat flag. The control keeps one MessageWindow in
' m_objSbcList (WithEvents) and a list-box handle. The rest maps the Win32 structures, messages
' and key codes those windows use. CurrentIndex reports m_iLastValidIndex, not SelectedIndex.
Imports System.Runtime.InteropServices

#Region " CustomCombo's ComboBox"

''' <summary>
'''     ComboBox inherited class.
''' </summary>
Friend Class ComboBoxExtended
    Inherits ComboBox

    ''' <summary>
    '''     Represents an item entry of the combo box.
    ''' </summary>
    Friend Class ComboEntry
        Implements IDisposable

        Public ReadOnly Property IsLabel() As Boolean
            Get
                Return m_bIsLabel
            End Get
        End Property

        Private m_bIsLabel As Boolean

        Public ReadOnly Property LabelText() As String
            Get
                Return m_sLabelText
            End Get
        End Property

        Private m_sLabelText As String

        Public ReadOnly Property LabelIcon() As Image
            Get
                Return m_imgLabelIcon
            End Get
        End Property

        Private m_imgLabelIcon As Image

        Public ReadOnly Property PaletteImage() As Image
            Get
                Return m_imgPaletteImage
            End Get
        End Property

        Private m_imgPaletteImage As Image

        Public ReadOnly Property PaletteId() As Integer
            Get
                Return m_iPaletteId
            End Get
        End Property

        Private m_iPaletteId As Integer


        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' disposedValue makes a second call do nothing. The label icon is disposed only when
            ' disposing is True (through Dispose()), but its reference is dropped on both paths.
            ' PaletteImage is not disposed here.
            If Not Me.disposedValue Then
                If disposing Then
                    If m_imgLabelIcon IsNot Nothing Then
                        m_imgLabelIcon.Dispose()
                    End If
                End If

                m_imgLabelIcon = Nothing
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Do not change or add Overridable to these methods.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean).
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            ' Tells the runtime not to run finalization for an entry that has already released its
            ' icon.
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    Private m_iBorder As Integer

#Region " Message window "

    ''' <summary>
    '''     Native window that reports the messages it receives.
    ''' </summary>
    Private Class MessageWindow
        Inherits NativeWindow

        Public Event MessageReceived As MessageHandler

        Friend Class MessageEventArgs
            Inherits EventArgs

            ''' <summary>
            ''' Message is a structure, so the Message property hands out a copy, and a handler's
            ''' changes to it never reach this field.
            ''' </summary>
            Private m_tMessage As System.Windows.Forms.Message

            ''' <summary>
            ''' The only writable member of the arguments, so it is the one way a MessageReceived
            ''' handler can report back to the code that raised the event.
            ''' </summary>
            Public Eat As Boolean

            Public ReadOnly Property Message() As System.Windows.Forms.Message
                Get
                    Return m_tMessage
                End Get
            End Property

        End Class

        Public Delegate Sub MessageHandler(ByVal sender As Object, ByVal e As MessageEventArgs)

    End Class

#End Region

#Region " Interface "

    ''' <summary>
    ''' Sends a message with a ComboBoxInfo passed by reference, so the native side fills the
    ''' structure in place. The native COMBOBOXINFO call expects Size to hold the structure's byte
    ''' size before the call.
    ''' </summary>
    Private Declare Auto Function GetComboBoxInfo Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef tInfo As ComboBoxInfo) As Boolean
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer

#End Region

#Region " Class Properties "

    ''' <summary>
    ''' Low and High overlay the two 16-bit halves of Number, the way mouse and list messages pack
    ''' two values into one parameter. Example: Number = &amp;H50003 gives Low = 3 and High = 5 on
    ''' little-endian Windows.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)> _
    Public Structure LParamUnion
        <FieldOffset(0)> Public Number As Integer
        <FieldOffset(0)> Public Low As UInt16
        <FieldOffset(2)> Public High As UInt16
    End Structure

    Public ReadOnly Property CurrentIndex() As Integer
        Get
            Return m_iLastValidIndex
        End Get
    End Property

    ''' <summary>
    ''' Starts at 0, so CurrentIndex reads 0 until the field is assigned, even when nothing is
    ''' selected.
    ''' </summary>
    Private m_iLastValidIndex As Integer

    Private WithEvents m_objSbcList As MessageWindow

    ''' <summary>
    ''' IntPtr.Zero until assigned.
    ''' </summary>
    Private m_ptrListBoxHandle As IntPtr

    Private Structure ComboRect

        Dim Left As Int32
        Dim Top As Int32
        Dim Right As Int32
        Dim Bottom As Int32

    End Structure

    ''' <summary>
    ''' Sequential layout in the COMBOBOXINFO order: size, item rectangle, button rectangle, button
    ''' state, then the combo, item and list handles. Reordering fields breaks the marshalling.
    ''' </summary>
    Private Structure ComboBoxInfo

        Dim Size As Int32
        Dim ItemRectangle As ComboRect
        Dim ButtonRectangle As ComboRect
        Dim StateButton As Integer
        Dim ComboboxHandle As IntPtr
        Dim ItemHandle As IntPtr
        Dim ListHanlde As IntPtr

    End Structure

    ''' <summary>
    ''' Asks a combo box to fill a COMBOBOXINFO with its parts' rectangles and handles.
    ''' </summary>
    Private Const CB_GETCOMBOBOXINFO As Int32 = &H164

    ''' <summary>
    ''' Mouse button messages for left, middle and right: up, double-click and down in turn.
    ''' </summary>
    Private Const WM_LBUTTONUP As Int32 = &H202
    Private Const WM_MBUTTONUP As Int32 = &H208
    Private Const WM_RBUTTONUP As Int32 = &H205
    Private Const WM_LBUTTONDBLCLK As Int32 = &H203
    Private Const WM_MBUTTONDBLCLK As Int32 = &H209
    Private Const WM_RBUTTONDBLCLK As Int32 = &H206
    Private Const WM_LBUTTONDOWN As Int32 = &H201
    Private Const WM_MBUTTONDOWN As Int32 = &H207
    Private Const WM_RBUTTONDOWN As Int32 = &H204

    ''' <summary>
    ''' Asks a list box which item lies under a point packed in lParam. The low word of the result
    ''' is the index, and the high word is 1 when the point is outside the client area.
    ''' </summary>
    Private Const LB_ITEMFROMPOINT As Int32 = &H1A9

    Private Const WM_KEYDOWN As Int32 = &H100
    Private Const WM_KEYUP As Int32 = &H101


    ''' <summary>
    ''' Virtual-key codes for the arrows, Home, End, Page Down (NEXT) and Page Up (PRIOR).
    ''' </summary>
    Private Const VK_DOWN As Int32 = &H28
    Private Const VK_UP As Int32 = &H26
    Private Const VK_HOME As Int32 = &H24
    Private Const VK_END As Int32 = &H23
    Private Const VK_NEXT As Int32 = &H22
    Private Const VK_PRIOR As Int32 = &H21

#End Region

End Class

#End Region
