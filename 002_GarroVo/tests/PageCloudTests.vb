Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' The cloud from the running editor: a newsletter opened on its page, saved through the Save menu's
''' cloud item and opened back through the Open menu's, against the local stand-in of the services
''' (stubs/GarroVoServer).
''' </summary>
Public Class PageCloudTests
    Inherits EditorFormTest

    ''' <summary>
    ''' The server is rooted in m_sDir, the folder the EditorFormTest base provides.
    ''' </summary>
    Private ReadOnly m_oServer As Global.GarroVoServer.GarroVoServer

    Public Sub New()
        m_oServer = New Global.GarroVoServer.GarroVoServer(m_sDir)
        ' Setting BackendUrl here, before any menu is clicked, sends the form's cloud dialogs to
        ' this server.
        AppUtilities.SaveSetting("BackendUrl", m_oServer.Address)
    End Sub

    ''' <summary>
    ''' Finish is the base class's cleanup hook. BackendUrl is reset before the server is disposed.
    ''' </summary>
    Protected Overrides Sub Finish()
        AppUtilities.SaveSetting("BackendUrl", Nothing)
        m_oServer.Dispose()
    End Sub

    ''' <summary>Opens the menu of the menu bar button and clicks its item named sItem; the cloud dialog it opens gets fnDialog's hand.</summary>
    Private Sub ClickMenu(ByVal oButton As Control, ByVal sItem As String, ByVal fnDialog As Func(Of FileBrowserForm, Boolean))
        ' Presses near the bottom edge of the menu bar button, at x 1 and Height minus 2. The
        ' wanted item is then looked up in PageContextMenu, and First throws if no item has that
        ' text.
        DialogTests.Press(oButton, 1, oButton.Height - 2)
        Dim oItem As ToolStripItem = m_oForm.PageContextMenu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = sItem)
        ' The menu is closed before its item is clicked.
        m_oForm.PageContextMenu.Close()
        ' If the item shows its dialog modally, PerformClick returns only when the dialog closes.
        ' The 50 ms timer's ticks run inside that dialog's message loop and drive it from there.
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     Dim oDialog As FileBrowserForm = Application.OpenForms.OfType(Of FileBrowserForm)().FirstOrDefault()
                                     If oDialog Is Nothing OrElse Not oDialog.lblOk.Enabled Then Return ' the list is still loading
                                     ' fnDialog returns False to be called again on the next tick,
                                     ' for example while the list is still empty. Returning True
                                     ' stops the timer.
                                     If fnDialog(oDialog) Then tmr.Stop()
                                 End Sub
            tmr.Start()
            oItem.PerformClick()
        End Using
    End Sub

    Private Shared Sub PressOk(ByVal oDialog As FileBrowserForm)
        ' OnOkClick is private, so it is reached by reflection and passed lblOk as the sender.
        GetType(FileBrowserForm).GetMethod("OnOkClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oDialog, {oDialog.lblOk, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SavedToTheCloudFromTheSaveMenuOpensBackFromTheOpenMenu()
        OpenNewsletter("<h1>Spring tulips</h1>")
        ' The save dialog gets a file name and is confirmed on its first tick that finds lblOk
        ' enabled.
        ClickMenu(m_oForm.MenuSavePanel, "MenuSaveCloud", Function(d)
                                                               d.txtFileName.Text = "Tulip news"
                                                               PressOk(d)
                                                               Return True
                                                           End Function)
        ' Kept with the page's thumbnail.
        Using oList As New FileBrowserForm(DialogTests.NewDocument(), Nothing)
            Dim oFile As FileBrowserForm.JsonFileInfoData = Assert.Single(oList.RequestFileList())
            Assert.Equal("Tulip news", oFile.file_name)
            ' The preview URL must return bytes that Image.FromStream can decode, which shows a
            ' thumbnail was stored with the newsletter.
            Using oClient As New Net.WebClient(), oThumb As Image = Image.FromStream(New MemoryStream(oClient.DownloadData(oFile.url_preview)))
                Assert.True(oThumb.Width > 0)
            End Using
        End Using

        ' A different page is opened first, so the final check on "Spring tulips" passes only if
        ' the cloud file replaced it.
        OpenNewsletter("<h1>Roses</h1>")
        ClickMenu(m_oForm.MenuOpenPanel, "MenuOpenCloud", Function(d)
                                                              ' Waits until the list has items, then selects the
                                                              ' first one, the only file on the server.
                                                              If d.MainListView.Items.Count = 0 Then Return False
                                                              d.MainListView.Items(0).Selected = True
                                                              PressOk(d)
                                                              Return True
                                                          End Function)
        ' Reads the text back from the live browser's b1 element, so the check passes only when
        ' the opened file reached the page.
        Assert.Contains("Spring tulips", m_oForm.MainBrowser.Document.GetElementById("b1").InnerText)
    End Sub

End Class
