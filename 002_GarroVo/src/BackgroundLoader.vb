''' <summary>
''' The main window's keyboard hook (its KeyboardHook), installed once the window is built. The
''' window handles no event of it, so Install has nothing to hook yet.
''' </summary>
Friend Class BackgroundLoader
    Public Sub Install()
    End Sub
End Class
