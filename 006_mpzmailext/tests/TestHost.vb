Imports System.Text.RegularExpressions
Imports msplugin.clsMsPlugin

''' <summary>
''' Host for the tests, playing the contract as the editor does: GetProcessedHtml raises
''' ProcessImageDestination once for each image (src="data:..." as Base64, else as a file path)
''' and puts the destination that the add-in sets in its place.
''' </summary>
Friend Class TestHost
    Implements IMelroliaExportPluginHost

    Public Event ProcessImageDestination As IMelroliaExportPluginHost.ProcessImageDestinationEventHandler Implements IMelroliaExportPluginHost.ProcessImageDestination

    ''' <summary>Called with the export form once it is shown; plays the user.</summary>
    Public OnShown As Action(Of Form)
    ''' <summary>What GetProcessedHtml gave back last; Nothing while it was not called.</summary>
    Public LastResult As String

    Public Function GetProcessedHtml(sHtml As String, IsRightToLeft As Boolean, PhysicalBodyWidth As Integer, ePlugin As IMelroliaExportPlugin.MelroliaPluginEnum, DefaultViewonlinHref As String) As String Implements IMelroliaExportPluginHost.GetProcessedHtml
        Dim oImages As MatchCollection = Regex.Matches(sHtml, "src=""([^""]*)""")
        LastResult = sHtml
        For Each m As Match In oImages
            Dim sSrc As String = m.Groups(1).Value
            Dim bData As Boolean = sSrc.StartsWith("data:")
            Dim e As New ImageDestinationEventArgs(oImages.Count, 1, True, ".png", If(bData, sSrc, ""), If(bData, "", sSrc), Color.White, False)
            RaiseEvent ProcessImageDestination(Me, e)
            LastResult = LastResult.Replace(m.Value, "src=""" & If(e.Cancel, "", e.FilePath & e.Base64) & """")
        Next
        Return LastResult
    End Function

    Public Sub ExportFormShown(Owner As Form, ePlugin As IMelroliaExportPlugin.MelroliaPluginEnum) Implements IMelroliaExportPluginHost.ExportFormShown
        OnShown(Owner)
    End Sub

    ''' <summary>Closes the form, so that a failing export ends the test instead of hanging it.</summary>
    Public Function HostMsgBox(Owner As Form, Prompt As String, Style As IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum) As MsgBoxResult Implements IMelroliaExportPluginHost.HostMsgBox
        Owner.Close()
        Return MsgBoxResult.Ok
    End Function

    Public Function ShowCheckLinks(Onwer As Form) As String Implements IMelroliaExportPluginHost.ShowCheckLinks
        Return String.Empty
    End Function
    Public Function HasInvalidLinks() As Boolean Implements IMelroliaExportPluginHost.HasInvalidLinks
        Return False
    End Function
    Public Sub Win7TaskBarProgress(Progress As Integer, Total As Integer) Implements IMelroliaExportPluginHost.Win7TaskBarProgress
    End Sub
    Public Sub Win7TaskBarInit() Implements IMelroliaExportPluginHost.Win7TaskBarInit
    End Sub
    Public Sub Win7TaskBarReset() Implements IMelroliaExportPluginHost.Win7TaskBarReset
    End Sub
    Public Sub Win7TaskBarIndeterminate() Implements IMelroliaExportPluginHost.Win7TaskBarIndeterminate
    End Sub
    Public ReadOnly Property Version As String Implements IMelroliaExportPluginHost.Version
        Get
            Return String.Empty
        End Get
    End Property
    Public Sub CacheClientRects() Implements IMelroliaExportPluginHost.CacheClientRects
    End Sub
    Public Sub TempFileAdd(File As String) Implements IMelroliaExportPluginHost.TempFileAdd
    End Sub
End Class
