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
        ' Both Version and svcVersion are written, and the expected result is 11, the major part
        ' of svcVersion. So where both values exist, IEVersionNumber must be taken from
        ' svcVersion.
        Const KEY As String = "SOFTWARE\Microsoft\Internet Explorer"
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey(KEY)
            oKey.SetValue("Version", "9.11.9600.19080")
            oKey.SetValue("svcVersion", "11.0.9600.19080")
        End Using
        Try
            Assert.Equal(11, Global.GarroVo.OsVersion.IEVersionNumber)
        Finally
            ' The whole key tree is deleted in Finally, so the written values are removed even
            ' when the assertion fails.
            Registry.LocalMachine.DeleteSubKeyTree(KEY)
        End Try
    End Sub

    <Fact>
    Public Sub DisposingTheUserLibraryDisposesItsData()
        ' Disposed is raised by the DataSet itself, so the flag shows that the library's Dispose
        ' reached the ImageData it holds.
        Dim bDisposed As Boolean
        Dim oData As New DataSet()
        AddHandler oData.Disposed, Sub(sender, e) bDisposed = True
        Dim oLibrary As New Global.GarroVo.MelroliaUserLibrary() With {.ImageData = oData}
        oLibrary.Dispose()
        Assert.True(bDisposed)
    End Sub

    <Fact>
    Public Sub AUserLibraryFileIsReadBackAndAFileOfAnotherTypeIsRefused()
        ' The formatter as the form's LoadLibraryFile sets it up.
        Dim oFormatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter() With {.Binder = New Global.GarroVo.LibrarySerializationBinder()}
        ' A data set of one table and one row gives a known value, "Mine", to check after the
        ' round trip through the formatter with its binder.
        Dim oData As New DataSet()
        oData.Tables.Add().Columns.Add("Category", GetType(String))
        oData.Tables(0).Rows.Add("Mine")
        Using oStream As New IO.MemoryStream()
            oFormatter.Serialize(oStream, New Global.GarroVo.MelroliaUserLibrary() With {.ImageData = oData, .ImageCount = 1})
            oStream.Position = 0
            Assert.Equal("Mine", CType(oFormatter.Deserialize(oStream), Global.GarroVo.MelroliaUserLibrary).ImageData.Tables(0).Rows(0)(0))
        End Using
        Using oStream As New IO.MemoryStream()
            ' A Hashtable serializes without complaint, but deserializing it must throw, so the
            ' binder refuses at least this type.
            oFormatter.Serialize(oStream, New Collections.Hashtable())
            oStream.Position = 0
            Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() oFormatter.Deserialize(oStream))
        End Using
    End Sub

End Class
