''' <summary>
''' The form's state of its downloads from the product's servers.
''' </summary>
Partial Class MelroliaExportForm

    ''' <summary>
    ''' True while the image library is being downloaded (StartLibraryDownload .. DoDownloadWork).
    ''' </summary>
    Private Property IsLibraryDownloading As Boolean

    ''' <summary>
    ''' True while the program's setup is being downloaded after an update was found.
    ''' </summary>
    Private Property IsSetupDownloading As Boolean

End Class
