Imports System.Data
Imports System.Drawing
Imports Microsoft.Win32
Imports Xunit

Public Class GarroVoTests

    <Fact>
    Public Sub NamedArtLoadsFromTheEmbeddedResources()
        ' StockImagePickerForm's service buttons take their logos from My.Resources.
        Using oLogo As Bitmap = Global.GarroVo.My.Resources.Resources.UnsplashLogoSmall
            Assert.NotNull(oLogo)
        End Using
    End Sub

    <Fact>
    Public Sub InternetExplorerVersionIsReadFromTheRegistry()
        Const KEY As String = "SOFTWARE\Microsoft\Internet Explorer"
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey(KEY)
            oKey.SetValue("Version", "9.11.9600.19080")
            oKey.SetValue("svcVersion", "11.0.9600.19080")
        End Using
        Try
            Assert.Equal(11, Global.GarroVo.OsVersion.IEVersionNumber)
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(KEY)
        End Try
    End Sub

    <Fact>
    Public Sub DisposingTheUserLibraryDisposesItsData()
        Dim bDisposed As Boolean
        Dim oData As New DataSet()
        AddHandler oData.Disposed, Sub(sender, e) bDisposed = True
        Dim oLibrary As New Global.GarroVo.MelroliaUserLibrary() With {.ImageData = oData}
        oLibrary.Dispose()
        Assert.True(bDisposed)
    End Sub

End Class
