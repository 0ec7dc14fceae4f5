' The jobs "opens, loads the file through DoReady and closes on Esc" and "the toggles change the view and
' are kept". They pass once My.Resources can be read; under Mono its hidden resource names stop PreviewForm's
' Load (StringResources asks for a manifest resource with an empty name, which Mono refuses), so this file
' stays out of the build until that is settled (see App.Tests.vbproj).
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

Partial Public Class PreviewFormTests
    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, Hidden).Invoke(target, New Object() {e})
    End Sub

    Private Shared Sub WaitFor(done As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(40)
        Do Until done() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub OpensLoadsTheFileAndClosesOnEscape()
        Dim form As PreviewForm = NewPreview()
        form.Show()
        Dim loading As Control = form.Controls.Find("lblWait", True)(0)
        WaitFor(Function() Not loading.Visible)
        ' Mono's WebBrowser has no engine: DoReady finds and navigates to the file, then gives up waiting for it.
        Assert.Equal({"File did not load in the allotted time"}, m_lstMessages)
        Raise(form, "OnKeyUp", New KeyEventArgs(Keys.Escape))
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub TogglesChangeTheViewAndAreKept()
        Registry.CurrentUser.DeleteSubKeyTree("Software\App", False)
        Dim form As PreviewForm = NewPreview()
        form.Show()
        WaitFor(Function() m_lstMessages.Count = 1)
        Dim main As Control = form.Controls.Find("pnlMain", True)(0)
        Dim fit As PictureBox = CType(form.Controls.Find("picToggleView", True)(0), PictureBox)
        Dim back As Image = main.BackgroundImage, fitImage As Image = fit.Image
        Raise(form.Controls.Find("picToggleColor", True)(0), "OnClick", EventArgs.Empty)
        Raise(fit, "OnClick", EventArgs.Empty)
        Assert.NotSame(back, main.BackgroundImage)
        Assert.NotSame(fitImage, fit.Image)
        form.Close()
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\App")
        Assert.Equal({"True", "True"}, {key.GetValue("toggle1"), key.GetValue("screen_fit")})
    End Sub
End Class
