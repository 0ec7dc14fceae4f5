''' <summary>
''' A window's rectangle in screen coordinates, as the Win32 RECT: left, top, right, bottom.
''' </summary>
Friend Structure ScreenRect
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer
End Structure
