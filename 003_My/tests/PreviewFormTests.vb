Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

Partial Public Class PreviewFormTests
    Implements IDisposable
    ''' <summary>
    ''' Combines NonPublic, Instance and Static, so one flags value finds private members, static or
    ''' not, in all of this file's reflection calls.
    ''' </summary>
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' Texts of the message boxes the closer timer has answered, in the order they were closed.
    ''' </summary>
    Private ReadOnly m_lstMessages As New List(Of String)
    ''' <summary>
    ''' Every 200 ms, the timer reads and closes each open form that is not a PreviewForm.
    ''' </summary>
    Private ReadOnly m_oCloser As New Timer With {.Interval = 200}

    ' Makes the window as App.exe does when started with <caller window handle> <html file>.
    ' Message boxes are answered with OK and their texts kept.
    Private Function NewPreview() As PreviewForm
        Dim html As String = Path.ChangeExtension(Path.GetTempFileName(), ".html")
        File.WriteAllText(html, "<html><body><a href=""https://example.com/"">news</a></body></html>")
        ' Gets the My.MyProject.Application instance of the app's assembly by reflection.
        Dim app As Object = GetType(PreviewForm).Assembly.GetType("My.MyProject").GetProperty("Application", Hidden).GetValue(Nothing)
        ' Sets InternalCommandLine so the form sees two arguments: "123" and the HTML file's path.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Hidden).SetValue(app, New ReadOnlyCollection(Of String)({"123", html}))
        AddHandler m_oCloser.Tick, Sub()
                                       ' ToList copies the open forms first, because closing one
                                       ' changes Application.OpenForms during the loop.
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) Not TypeOf f Is PreviewForm).ToList()
                                           ' Each box's text is read from its private msgbox_text
                                           ' field before the box is closed.
                                           m_lstMessages.Add(CStr(box.GetType().GetField("msgbox_text", Hidden).GetValue(box)))
                                           box.Close()
                                       Next
                                   End Sub
        m_oCloser.Start()
        Return New PreviewForm()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oCloser.Dispose()
    End Sub

    <Fact>
    Public Sub ExitsAtOnceWithoutTwoArguments()
        ' Starts the built app under mono with three arguments. The test expects the process to
        ' end within 10 seconds.
        Dim psi As New ProcessStartInfo("mono", """" & GetType(PreviewForm).Assembly.Location & """ 123 page.html 0") With {.UseShellExecute = False}
        Using p As Process = Process.Start(psi)
            Dim exited As Boolean = p.WaitForExit(10000)
            ' A process that did not exit is killed, so it does not outlive the test.
            If Not exited Then p.Kill()
            Assert.True(exited)
        End Using
    End Sub

    <Fact>
    Public Sub WebLinksAreNotFollowedInTheWindow()
        Using form As PreviewForm = NewPreview()
            Dim e As New WebBrowserNavigatingEventArgs(New Uri("https://example.com/"), "")
            ' Raises the WebBrowser's protected OnNavigating with an https link, so the form's
            ' handler can set Cancel, which the test requires.
            GetType(WebBrowser).GetMethod("OnNavigating", Hidden).Invoke(form.Controls.Find("webMain", True)(0), New Object() {e})
            Assert.True(e.Cancel)
        End Using
    End Sub
End Class
