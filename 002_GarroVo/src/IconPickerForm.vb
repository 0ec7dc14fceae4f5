' Holds a DataSet and declares an ANSI SendMessage import with the Win32 list-view message for
' setting icon spacing.
Imports System.Runtime.InteropServices

Friend Class IconPickerForm

    ' Constants
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' List-view messages are numbered upward from the LVM_FIRST base.
    ''' </summary>
    Private Const LVM_SETICONSPACING As Integer = LVM_FIRST + 53

    ' Class Members
    Private m_oDtsFactory As DataSet

    ' Methods
    <DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function SendMessage(hWnd As Integer, msg As Integer, wParam As Integer, lParam As Integer) As Integer
    End Function

End Class
