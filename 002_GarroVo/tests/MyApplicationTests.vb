Imports System.Globalization
Imports System.Threading
Imports Xunit

' My.MyApplication as the program starts it. Creating the main form (OnCreateMainForm) is tried
' once the form's pieces are in the build.
Public Class MyApplicationTests

    <Fact>
    Public Sub TheAddInsBesideTheProgramAreLoaded()
        Dim oApp As New GarroVo.My.MyApplication()
        oApp.LoadPlugins()
        ' 006's mpzmail_ext.dll lies beside GarroVo.exe; msplugin.dll and the others hold no add-in.
        Dim oPlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin = Assert.Single(oApp.Plugins, Function(p) p.GetType().Assembly.GetName().Name = "mpzmail_ext")
        Assert.False(String.IsNullOrEmpty(oPlugin.Name))
    End Sub

    <Fact>
    Public Sub TheSpellCheckerItHandsOutChecksText()
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Dim oApp As New GarroVo.My.MyApplication()
        Assert.Null(oApp.hua)
        oApp.EnsureInitialized()
        Assert.Single(oApp.hua.GetErrors("The quikc brown fox"))
        Assert.Empty(oApp.hua.GetErrors("The quick brown fox"))
        Assert.Contains("spelling", oApp.hua.GetSuggestions("speling"))
    End Sub

End Class
