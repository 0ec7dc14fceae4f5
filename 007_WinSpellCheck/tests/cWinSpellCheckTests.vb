Imports System.Globalization
Imports System.Threading
Imports Xunit
Imports WinSpellCheck

' Through cWinSpellCheck as the host holds it (IMelroliaSpellCheck), on the system's hunspell
' dictionaries: en_US (hunspell-en-us) is the default, de_DE (hunspell-de-de) the second language.
Public Class cWinSpellCheckTests

    ''' <summary>
    ''' Typed as the interface, so every call goes through IMelroliaSpellCheck as the host makes it.
    ''' </summary>
    Private ReadOnly m_oChecker As msplugin.clsMsPlugin.IMelroliaSpellCheck

    Public Sub New()
        ' The UI culture is set before the checker is built, so each test starts under the same
        ' culture.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        m_oChecker = New cWinSpellCheck()
    End Sub

    <Fact>
    Public Sub GetErrors_GivesOneEntryPerMisspeltWord()
        ' "quikc" and "jumsp" give two entries; the corrected sentence gives none.
        Assert.Equal(2, m_oChecker.GetErrors("The quikc brown fox jumsp over the lazy dog.").Count)
        Assert.Empty(m_oChecker.GetErrors("The quick brown fox jumps over the lazy dog."))
    End Sub

    <Fact>
    Public Sub GetSuggestions_HoldsTheRightWord()
        Assert.Contains("spelling", m_oChecker.GetSuggestions("speling"))
    End Sub

    <Fact>
    Public Sub AddWordAndIgnoreWord_StopTheWordCounting()
        ' Both made-up words count as errors at first; AddWord removes one and IgnoreWord the
        ' other, and each call holds for later checks on the same instance.
        Assert.Equal(2, m_oChecker.GetErrors("Garrovo Zenmex").Count)
        m_oChecker.AddWord("Garrovo")
        Assert.Single(m_oChecker.GetErrors("Garrovo Zenmex"))
        m_oChecker.IgnoreWord("Zenmex")
        Assert.Empty(m_oChecker.GetErrors("Garrovo Zenmex"))
    End Sub

    <Fact>
    Public Sub LanguageTag_SwitchesDictionaries_AndFallsBackToTheDefault()
        ' Filtering keeps the order that SupportedLanguages gives, so de-DE must come before
        ' en-US.
        Assert.Equal({"de-DE", "en-US"}, m_oChecker.SupportedLanguages.Where(Function(t) t = "de-DE" OrElse t = "en-US"))
        m_oChecker.LanguageTag = "de-DE"
        Assert.Equal("de-DE", m_oChecker.LanguageTag)
        Assert.Empty(m_oChecker.GetErrors("Der Hund schläft unter dem Tisch."))
        ' A blank tag, and below it an unknown one, both fall back to en-US, where the German
        ' sentence has errors.
        m_oChecker.LanguageTag = " "
        Assert.Equal("en-US", m_oChecker.LanguageTag)
        Assert.NotEmpty(m_oChecker.GetErrors("Der Hund schläft unter dem Tisch."))
        m_oChecker.LanguageTag = "xx-XX"
        Assert.Equal("en-US", m_oChecker.LanguageTag)
    End Sub

End Class
