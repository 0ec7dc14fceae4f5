''' <summary>
''' Passed by reference to QueryStatus: three unsigned 32-bit counters and flags followed by a
''' single Char.
''' </summary>
Friend Structure CommandText
    Public cmdtextf As UInt32
    Public cwActual As UInt32
    Public cwBuf As UInt32
    Public rgwz As Char
End Structure
