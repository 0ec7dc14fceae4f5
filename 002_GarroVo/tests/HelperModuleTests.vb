Imports Xunit
Imports GarroVo

Public Class HelperModuleTests

    <Fact>
    Public Sub SettingsAreReadBackInTheTypeOfTheirDefault()
        Const KEY As String = "HelperModuleTests.Setting"
        Try
            ' Each saved value is read back with a default of the wanted type and must come back
            ' in that type: 42 as an Integer and True as a Boolean. After Nothing is saved, the
            ' default "none" is returned, so saving Nothing leaves no value to read.
            AppUtilities.SaveSetting(KEY, 42)
            Assert.Equal(42, AppUtilities.GetSetting(KEY, 0))
            AppUtilities.SaveSetting(KEY, True)
            Assert.Equal(True, AppUtilities.GetSetting(KEY, False))
            AppUtilities.SaveSetting(KEY, Nothing)
            Assert.Equal("none", AppUtilities.GetSetting(KEY, "none"))
        Finally
            ' Saving Nothing again in Finally removes the test's value even when an assertion
            ' above fails.
            AppUtilities.SaveSetting(KEY, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub WithoutALicenceTheProgramIsDemoAndTheLicenceServerRefuses()
        ' ApplyRegistration runs first so that RegistrationState and IsLicensed reflect the
        ' unlicensed state, and both must then report Demo and not licensed.
        AppUtilities.ApplyRegistration()
        Assert.Equal(AppUtilities.MelroliaRegistrationStateEnum.Demo, AppUtilities.RegistrationState)
        Assert.False(AppUtilities.IsLicensed)

        Dim sError As String = String.Empty
        ' Both server calls must fail and still fill their ByRef message strings, so a caller has
        ' text to show for the refusal.
        Assert.Equal(AppUtilities.CodeStatus.Invalid, AppUtilities.LookupSubscription("0000-0000-0000-0000", Nothing, sError))
        Assert.NotEmpty(sError)
        Dim sResult As String = String.Empty
        Assert.Null(AppUtilities.hol("0000-0000-0000-0000", AppUtilities.LicenseAction.Check, sResult, String.Empty, "a@b.c"))
        Assert.NotEmpty(sResult)
    End Sub

    <Fact>
    Public Sub AnExpiryDateInThePastIsExpired()
        ' hot takes a yyyyMMdd string. Yesterday must give False and today True, so the expiry day
        ' itself still counts, while text that is not a date gives False.
        Assert.False(AppUtilities.hot(Date.Today.AddDays(-1).ToString("yyyyMMdd")))
        Assert.True(AppUtilities.hot(Date.Today.ToString("yyyyMMdd")))
        Assert.False(AppUtilities.hot("no date"))
    End Sub

    <Fact>
    Public Sub MeasuresAreScaledByTheScreenDpi()
        ' The expected values are computed from CurrentDpi over DPI_DESIGN, so the test holds on
        ' any screen. At a ratio of 1.5, for example, 10.0 becomes 15.0 and 200 becomes 300.
        Dim snRatio As Single = AppUtilities.CurrentDpi / AppUtilities.DPI_DESIGN
        Assert.Equal(10.0F * snRatio, AppUtilities.ScaleDpi(10.0F), 3)
        Assert.Equal(CInt(Math.Round(200 * snRatio)), DpiScaler.Scale(200))

        ' A form laid out for twice the screen's dpi is scaled down to half its size.
        Using oForm As New Windows.Forms.Form With {.AutoScaleMode = Windows.Forms.AutoScaleMode.None, .ClientSize = New Drawing.Size(400, 300)}
            ' snLastDpi is passed ByRef. RescaleForm scales by the screen dpi over snLastDpi, here
            ' one half, turning 400 by 300 into 200 by 150. It then sets snLastDpi to the screen
            ' dpi, so a second call on the same screen gives a ratio of 1.
            Dim snScreen As Single = AppUtilities.GetDpi(New AppUtilities.BrowserEventSink(oForm))
            Dim snLastDpi As Single = snScreen * 2
            AppUtilities.RescaleForm(oForm, snLastDpi, False)
            Assert.Equal(snScreen, snLastDpi)
            Assert.Equal(New Drawing.Size(200, 150), oForm.ClientSize)
        End Using
    End Sub

    <Fact>
    Public Sub UrlsAndFoldersAreBuiltFromTheirParts()
        ' The leading slash of "/index.xml" is not doubled: the kind crc and that path become
        ' "crc/index.xml" after BackendBaseUrl.
        Assert.Equal(AppUtilities.BackendBaseUrl & "crc/index.xml", AppUtilities.GetBackendUrl(AppUtilities.IdentifierKind.crc, "/index.xml"))
        Assert.Equal("de", LocaleSettings.GetValue(msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.German))
        Assert.Equal("_fr", LocaleSettings.GetColumnSuffix(msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.French))
        ' French gets the column suffix "_fr", while English gets no suffix at all.
        Assert.Equal("", LocaleSettings.GetColumnSuffix(msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English))
        Assert.True(IO.Directory.Exists(AppUtilities.BlockLibraryPath))
        ' BlockLibraryPath must exist and must sit directly in WorkFolder.
        Assert.Equal(AppUtilities.WorkFolder, IO.Path.GetDirectoryName(AppUtilities.BlockLibraryPath))
    End Sub

    <Fact>
    Public Sub DocumentBytesArePackedAndUnpacked()
        ' Five hundred repeats of one letter compress well, so the packed form must be shorter and
        ' must unpack to the same bytes.
        Dim abData() As Byte = Text.Encoding.UTF8.GetBytes(New String("x"c, 500))
        Dim abPacked() As Byte = StringFormatter.CompressBytes(abData)
        Assert.True(abPacked.Length < abData.Length)
        Assert.Equal(abData, StringFormatter.DecompressBytes(abPacked))
    End Sub

End Class
