Imports msplugin.clsMsPlugin

''' <summary>
''' Export dialog of the add-in: saves the newsletter, as the host processes it for MPZMail, to an
''' HTML message file that the user picks; its images go into the folder "name_files" beside it.
''' </summary>
Public Class frmExportMpzMail

    Private ReadOnly m_sHtml As String
    Private ReadOnly m_oHost As IMelroliaExportPluginHost
    Private ReadOnly m_iPhysicalBodyWidth As Integer
    Private m_sImageFolder As String

    Public Sub New(ByVal InitHtml As String, ByVal Host As IMelroliaExportPluginHost, ByVal IsCjkLocale As Boolean, ByVal PhysicalBodyWidth As Integer)
        InitializeComponent()
        m_sHtml = InitHtml
        m_oHost = Host
        m_iPhysicalBodyWidth = PhysicalBodyWidth
        ' The system's message-box font holds the glyphs of a Chinese, Japanese or Korean system
        ' (file names in the path box).
        If IsCjkLocale Then Me.Font = SystemFonts.MessageBoxFont
    End Sub

    Private Sub frmExportMpzMail_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        m_oHost.ExportFormShown(Me, IMelroliaExportPlugin.MelroliaPluginEnum.MPZMail)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        PickFile()
    End Sub

    Private Function PickFile() As Boolean
        dlgSave.FileName = txtFile.Text
        If dlgSave.ShowDialog(Me) <> DialogResult.OK Then Return False
        txtFile.Text = dlgSave.FileName
        Return True
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If txtFile.Text.Trim() = String.Empty AndAlso Not PickFile() Then Return
        Try
            Me.Cursor = Cursors.WaitCursor
            If ExportMessage(txtFile.Text.Trim()) Then Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            m_oHost.HostMsgBox(Me, ex.Message, IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The host raises ProcessImageDestination for each image while GetProcessedHtml runs. It
    ''' reports its own errors and then gives an empty string: nothing is written then.
    ''' </summary>
    Private Function ExportMessage(ByVal sFile As String) As Boolean
        sFile = Path.GetFullPath(sFile)
        m_sImageFolder = Path.Combine(Path.GetDirectoryName(sFile), Path.GetFileNameWithoutExtension(sFile) & "_files")
        Dim sHtml As String
        AddHandler m_oHost.ProcessImageDestination, AddressOf OnProcessImageDestination
        Try
            sHtml = m_oHost.GetProcessedHtml(m_sHtml, False, m_iPhysicalBodyWidth, IMelroliaExportPlugin.MelroliaPluginEnum.MPZMail, String.Empty)
        Finally
            RemoveHandler m_oHost.ProcessImageDestination, AddressOf OnProcessImageDestination
        End Try
        If sHtml = String.Empty Then Return False
        File.WriteAllText(sFile, sHtml, System.Text.Encoding.UTF8)
        Return True
    End Function

    ''' <summary>
    ''' Saves the image into the image folder and hands the host its path relative to the message.
    ''' </summary>
    Private Sub OnProcessImageDestination(ByVal sender As Object, ByVal e As ImageDestinationEventArgs)
        Try
            Directory.CreateDirectory(m_sImageFolder)
            Dim sName As String = e.UniqueImageName & "." & e.Extension
            Dim sDestination As String = Path.Combine(m_sImageFolder, sName)
            If e.Base64 <> String.Empty Then
                ' A data URI: the image bytes follow the comma.
                File.WriteAllBytes(sDestination, Convert.FromBase64String(e.Base64.Substring(e.Base64.IndexOf(","c) + 1)))
            Else
                File.Copy(e.FilePath, sDestination, True)
            End If
            e.FilePath = Uri.EscapeDataString(Path.GetFileName(m_sImageFolder)) & "/" & sName
        Catch ex As Exception
            e.ErrorDescription = ex.Message
            e.Cancel = True
        End Try
    End Sub

End Class
