' COM-visible structure pairing a command ID with its flags, each marshaled as an unsigned 32-bit
' value.
Imports System.Runtime.InteropServices


<ComVisible(True)> _
Friend Structure CommandEntry
    <MarshalAs(UnmanagedType.U4)> Public cmdID As Integer
    <MarshalAs(UnmanagedType.U4)> Public cmdf As Integer
End Structure
