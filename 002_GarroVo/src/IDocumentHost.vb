''' <summary>
''' The main window as the host that opens a newsletter file (MelroliaExportForm.OpenFile).
''' </summary>
Friend Interface IDocumentHost
    Sub OpenFile(ByVal sFilePath As String)
End Interface
