' COM import of a command-target interface fixed by its GUID, offering a status query and a
' command execution call.
Imports System.Runtime.InteropServices

<ComImport()> _
<ComVisible(True)> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<Guid("b722bccb-4e68-101b-a2bc-00aa00404770")> _
Friend Interface ICommandTarget
    ''' <summary>
    ''' PreserveSig returns the native integer result directly instead of raising on failure codes,
    ''' so callers must test it themselves.
    ''' </summary>
    <PreserveSig()> _
    Function QueryStatus(<[In](), MarshalAs(UnmanagedType.Struct)> ByRef cmdGroup As Guid, ByVal cmdCount As UInt32, _
            ByRef cmds As CommandEntry, ByRef pCmdText As CommandText) As <MarshalAs(UnmanagedType.I4)> Integer
    ''' <summary>
    ''' pvaIn and pvaOut cross as Object by reference.
    ''' </summary>
    <PreserveSig()> _
    Function Exec(<[In](), MarshalAs(UnmanagedType.Struct)> ByRef cmdGroup As Guid, <MarshalAs(UnmanagedType.U4)> ByVal cmdID As UInt32, _
            <MarshalAs(UnmanagedType.U4)> ByVal cmdexecopt As UInt32, ByRef pvaIn As Object, ByRef pvaOut As Object) As <MarshalAs(UnmanagedType.I4)> Integer
End Interface
