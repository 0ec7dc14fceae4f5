' Module declaring a GDI+ path-outline entry point and private enums for the image orientation
' property.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Security.Permissions

Friend Module ImageInterop

    ''' <summary>
    ''' Result is the GDI+ status code; HandleRef keeps the path's owner alive for the call.
    ''' </summary>
    <DllImport("gdiplus.dll", EntryPoint:="GdipWindingModeOutline")> _
    Private Function GdipWindingModeOutline(ByVal _
    nativePath As HandleRef, _
    ByVal nativeMatrix As IntPtr, _
    ByVal flatness As Single) As Integer
    End Function


    Private Enum OrientationTag As Integer
        ''' <summary>
        ''' Standard EXIF Orientation tag ID.
        ''' </summary>
        PropertyTagOrientation = &H112
    End Enum


    ''' <summary>
    ''' Orientation values 1 to 8; 1 needs no transform.
    ''' </summary>
    Private Enum ImageOrientation
        None = 1
        XFlip = 2
        Rotate180 = 3
        YFlip = 4
        Rotate270FlipY = 5
        Rotate90 = 6
        Rotate90FlipY = 7
        Rotate270 = 8
    End Enum

End Module
