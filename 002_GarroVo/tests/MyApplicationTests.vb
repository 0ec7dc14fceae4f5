Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

' My.MyApplication as the program starts it: its add-ins, its spell checker and its main form.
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
        Assert.Null(oApp.SpellCheck)
        oApp.EnsureInitialized()
        Assert.Single(oApp.SpellCheck.GetErrors("The quikc brown fox"))
        Assert.Empty(oApp.SpellCheck.GetErrors("The quick brown fox"))
        Assert.Contains("spelling", oApp.SpellCheck.GetSuggestions("speling"))
    End Sub

    <Fact>
    Public Sub TheMainFormItMakesListsTheAddInsInItsExportMenu()
        GarroVo.AppUtilities.SilentMode = True ' a fault is logged, not shown in a box that nobody closes
        GarroVo.My.MyProject.Application.LoadPlugins()
        Dim oForm As GarroVo.MelroliaExportForm = GarroVo.My.MyProject.Forms.MelroliaExportForm
        Try
            ' A click on the lower half of the export button opens its menu.
            Dim oPanel As Control = oForm.MenuExportPanel
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oPanel, {New MouseEventArgs(MouseButtons.Left, 1, 1, oPanel.Height - 1, 0)})
            Assert.NotEmpty(GarroVo.My.MyProject.Application.Plugins)
            For Each oPlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin In GarroVo.My.MyProject.Application.Plugins
                Assert.Contains(oForm.PageContextMenu.Items.OfType(Of ToolStripMenuItem)(), Function(i) Equals(i.Tag, oPlugin.PluginId) AndAlso i.Text = oPlugin.MenuText(GarroVo.LocaleSettings.InstallFolder))
            Next
        Finally
            oForm.PageContextMenu.Close()
            oForm.Dispose()
            GarroVo.AppUtilities.SilentMode = False
        End Try
    End Sub

End Class
