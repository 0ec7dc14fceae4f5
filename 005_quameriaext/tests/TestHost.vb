Imports System.Text.RegularExpressions
Imports msplugin.clsMsPlugin

''' <summary>
''' Plays the editor's part for the add-in: the host services of IMelroliaExportPluginHost, with
''' GetProcessedHtml handing each image of the HTML to the add-in (ProcessImageDestination) and
''' writing the destination it chose into the HTML, and a user who clicks through the wizard.
''' </summary>
Friend Class TestHost
    Implements IMelroliaExportPluginHost

    ''' <summary>
    ''' Records the style of each HostMsgBox call in call order, so tests can assert which kind of
    ''' box was shown and how many.
    ''' </summary>
    Public ReadOnly Messages As New List(Of IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum)

    Public Event ProcessImageDestination As IMelroliaExportPluginHost.ProcessImageDestinationEventHandler Implements IMelroliaExportPluginHost.ProcessImageDestination

    Public Function GetProcessedHtml(sHtml As String, IsRightToLeft As Boolean, PhysicalBodyWidth As Integer, ePlugin As IMelroliaExportPlugin.MelroliaPluginEnum, DefaultViewonlinHref As String) As String Implements IMelroliaExportPluginHost.GetProcessedHtml
        ' Only double-quoted src values are matched. The matches are taken from the HTML as passed
        ' in, before any replacement.
        Dim oImages = Regex.Matches(sHtml, "src=""([^""]+)""").Cast(Of Match)().ToList()
        For Each oImage In oImages
            Dim sFile As String = oImage.Groups(1).Value
            Dim e As New ImageDestinationEventArgs(oImages.Count, oImages.Count, False, Path.GetExtension(sFile), "", sFile, Color.White, False)
            ' Handlers may set e.FilePath to the image's new destination or set e.Cancel.
            RaiseEvent ProcessImageDestination(Me, e)
            ' One cancelled image discards the whole HTML, not just that image.
            If e.Cancel Then Return String.Empty
            ' Replace changes every occurrence of the same src. For example, two tags with
            ' src="a.png" both get the first chosen path, and the second match then finds nothing
            ' left to replace.
            sHtml = sHtml.Replace(oImage.Value, "src=""" & e.FilePath & """")
        Next
        Return sHtml
    End Function

    Public Function HostMsgBox(Owner As Form, Prompt As String, Style As IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum) As MsgBoxResult Implements IMelroliaExportPluginHost.HostMsgBox
        Messages.Add(Style)
        ' No dialog is shown, so the add-in never blocks waiting for a user, and Ok is always
        ' returned.
        Return MsgBoxResult.Ok
    End Function

    Public Function ShowCheckLinks(Onwer As Form) As String Implements IMelroliaExportPluginHost.ShowCheckLinks
        Return String.Empty
    End Function

    Public Function HasInvalidLinks() As Boolean Implements IMelroliaExportPluginHost.HasInvalidLinks
        Return False
    End Function

    Public ReadOnly Property Version As String = "1.0" Implements IMelroliaExportPluginHost.Version
    Public Sub Win7TaskBarProgress(Progress As Integer, Total As Integer) Implements IMelroliaExportPluginHost.Win7TaskBarProgress
    End Sub
    Public Sub Win7TaskBarInit() Implements IMelroliaExportPluginHost.Win7TaskBarInit
    End Sub
    Public Sub Win7TaskBarReset() Implements IMelroliaExportPluginHost.Win7TaskBarReset
    End Sub
    Public Sub Win7TaskBarIndeterminate() Implements IMelroliaExportPluginHost.Win7TaskBarIndeterminate
    End Sub
    Public Sub ExportFormShown(Owner As Form, ePlugin As IMelroliaExportPlugin.MelroliaPluginEnum) Implements IMelroliaExportPluginHost.ExportFormShown
    End Sub
    Public Sub CacheClientRects() Implements IMelroliaExportPluginHost.CacheClientRects
    End Sub
    Public Sub TempFileAdd(File As String) Implements IMelroliaExportPluginHost.TempFileAdd
    End Sub

    ''' <summary>
    ''' Opens the wizard through the add-in's IMelroliaExportPlugin, as the editor's export menu
    ''' does, and runs the user's steps on it in turn; a step that returns False is tried again a
    ''' moment later. The wizard is cancelled after the last step if it is still open. Returns what
    ''' ShowExportForm returns.
    ''' </summary>
    Public Function Export(sHtml As String, ParamArray steps() As Func(Of Form, Boolean)) As Boolean
        Dim iStep As Integer = 0
        Dim oError As Exception = Nothing
        ' The timer is started before ShowExportForm, so its ticks can reach the wizard while that
        ' call is still running.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    ' Ticks that come before the wizard is visible return early
                                    ' and leave the timer running, so polling continues every 100
                                    ' ms.
                                    Dim oForm = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "frmExportQuameRia" AndAlso f.Visible)
                                    If oForm Is Nothing Then Return
                                    ' Stopping the timer during a step keeps a slow step from
                                    ' being entered again by the next tick; it restarts once the
                                    ' step returns.
                                    oTimer.Stop()
                                    Try
                                        ' After the last step the timer is not restarted, so no
                                        ' more ticks act on the wizard.
                                        If iStep = steps.Length Then oForm.Close() : Return
                                        ' A step that returns False leaves iStep unchanged, so the
                                        ' same step runs again on the next tick.
                                        If steps(iStep)(oForm) Then iStep += 1
                                    Catch ex As Exception
                                        ' The exception is kept and the wizard is closed so
                                        ' ShowExportForm returns. The error is rethrown once that
                                        ' call is over.
                                        oError = ex : oForm.Close() : Return
                                    End Try
                                    oTimer.Start()
                                End Sub
        oTimer.Start()
        Dim oPlugin As IMelroliaExportPlugin = New quameria_ext.MelroliaExportPlugin()
        Dim bResult = oPlugin.ShowExportForm(Nothing, Me, IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English, sHtml, "text", "Subject", "Preheader", 600,
                                             IMelroliaExportPlugin.MelroliaExportProtocol.Http, 96, 1)
        oTimer.Dispose()
        If oError IsNot Nothing Then Throw oError
        Return bResult
    End Function

    Public Shared Function Find(oForm As Form, sName As String) As Control
        ' The search takes in nested containers. A name that matches no control throws
        ' IndexOutOfRangeException at (0).
        Return oForm.Controls.Find(sName, True)(0)
    End Function

    Public Shared Function Member(oForm As Form, sName As String) As Object
        Const FLAGS = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim oField = oForm.GetType().GetField(sName, FLAGS)
        ' A field is tried before a property. If neither exists, GetProperty returns Nothing and
        ' the call throws.
        Return If(oField IsNot Nothing, oField.GetValue(oForm), oForm.GetType().GetProperty(sName, FLAGS).GetValue(oForm))
    End Function

    Public Shared Sub Click(oControl As Control)
        ' Calling the protected OnClick raises the control's Click event as a real click would,
        ' without moving the mouse.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControl, {EventArgs.Empty})
    End Sub

    ''' <summary>The user types the account in and clicks Next.</summary>
    Public Shared Function SignIn(sUser As String, sPassword As String) As Func(Of Form, Boolean)
        ' The step always returns True, so it runs once and is never retried.
        Return Function(f)
                   Find(f, "LoginUsernameBox").Text = sUser
                   Find(f, "LoginPasswordBox").Text = sPassword
                   Click(Find(f, "NextLabel"))
                   Return True
               End Function
    End Function
End Class
