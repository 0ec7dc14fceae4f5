Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    ' The parts of My.MyApplication that reach the main form.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GarroVo.MelroliaExportForm
        End Sub

        ''' <summary>
        ''' A second start hands its command line to the running window and brings it forward.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Dim oForm As MelroliaExportForm = TryCast(MainForm, MelroliaExportForm)
            If oForm Is Nothing OrElse Not IsLoaded Then Return
            BringWindowToTop(oForm.Handle)
            If e.CommandLine.Count > 0 Then oForm.HandleCommandLine(StringFormatter.SafeString(e.CommandLine(0)))
        End Sub

        ''' <summary>
        ''' Shows a step of the start on the main form's loading indicator; bShow makes it visible.
        ''' </summary>
        Public Sub SetLoadingStatus(ByVal sText As String, ByVal bShow As Boolean)
            Dim oForm As MelroliaExportForm = TryCast(MainForm, MelroliaExportForm)
            If oForm Is Nothing Then Return
            If bShow Then oForm.LoadingIndicator.Visible = True
            oForm.LoadingIndicator.Text = sText
            oForm.LoadingIndicator.Refresh()
        End Sub

    End Class
End Namespace
