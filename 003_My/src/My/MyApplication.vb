' Gates startup on the command line: the program runs only with exactly two arguments, then
' silences browser navigation click sounds process-wide; unhandled exceptions appear as critical
' message boxes.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Security.Permissions


Namespace My

    Partial Class MyApplication

        ''' <summary>
        ''' Feature index and scope flag for urlmon; the flag limits the setting to this process.
        ''' </summary>
        Private Const FEATURE_DISABLE_NAVIGATION_SOUNDS As Integer = 21
        Private Const SET_FEATURE_ON_PROCESS As Integer = 2

        <DllImport("urlmon.dll", EntryPoint:="CoInternetSetFeatureEnabled", ExactSpelling:=True)> _
        <SuppressUnmanagedCodeSecurity()> _
        <SecurityCritical()> _
        Private Shared Function CoInternetSetFeatureEnabled(ByVal FeatureEntry As Integer, ByVal dwFlags As Integer, ByVal fEnable As Boolean) As Integer
        End Function

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' CommandLine excludes the executable path, so two user arguments are required;
            ' cancelling ends startup before any form opens.
            If e.CommandLine.Count <> 2 Then
                e.Cancel = True
                Return
            End If
            ' Passing True enables the feature, which silences the sounds.
            CoInternetSetFeatureEnabled(FEATURE_DISABLE_NAVIGATION_SOUNDS, SET_FEATURE_ON_PROCESS, True)
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' Only the message text is shown, not the stack trace.
            MsgBox(e.Exception.Message, MsgBoxStyle.Critical)
        End Sub

    End Class
End Namespace
