Imports msplugin

Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' The host's spell checker: it hands every call on to the checker it is made with (the
        ''' add-in's IMelroliaSpellCheck, 007 cWinSpellCheck) and keeps the language chosen last.
        ''' </summary>
        Partial Private Class SpellChecker

            ''' <summary>
            ''' The checker every call is passed to; it is set once in the constructor and never
            ''' replaced, so one wrapper always talks to the same checker.
            ''' </summary>
            Private ReadOnly m_oChecker As clsMsPlugin.IMelroliaSpellCheck

            ''' <summary>
            ''' Copies the checker's current language at creation; passing Nothing fails here on the
            ''' LanguageTag read.
            ''' </summary>
            Public Sub New(ByVal oChecker As clsMsPlugin.IMelroliaSpellCheck)
                m_oChecker = oChecker
                _LanguageTag = oChecker.LanguageTag
            End Sub

            Public Function GetSuggestions(ByVal Text As String) As IList(Of String) Implements clsMsPlugin.IMelroliaSpellCheck.GetSuggestions
                Return m_oChecker.GetSuggestions(Text)
            End Function

            Public Function GetErrors(ByVal Text As String) As IList(Of String) Implements clsMsPlugin.IMelroliaSpellCheck.GetErrors
                Return m_oChecker.GetErrors(Text)
            End Function

            Public Property LanguageTag As String Implements clsMsPlugin.IMelroliaSpellCheck.LanguageTag
                Get
                    ' Returns the copy kept here rather than asking the inner checker, so a
                    ' language set on that checker directly is not seen.
                    Return _LanguageTag
                End Get
                Set(ByVal value As String)
                    ' The inner checker is set first; if it throws, the kept copy keeps the old
                    ' tag, so the two stay in step.
                    m_oChecker.LanguageTag = value
                    _LanguageTag = value
                End Set
            End Property

            Public ReadOnly Property SupportedLanguages As IList(Of String) Implements clsMsPlugin.IMelroliaSpellCheck.SupportedLanguages
                Get
                    ' Read live from the inner checker on each call, unlike LanguageTag.
                    Return m_oChecker.SupportedLanguages
                End Get
            End Property

            Public Sub AddWord(ByVal Word As String) Implements clsMsPlugin.IMelroliaSpellCheck.AddWord
                m_oChecker.AddWord(Word)
            End Sub

            Public Sub IgnoreWord(ByVal Word As String) Implements clsMsPlugin.IMelroliaSpellCheck.IgnoreWord
                m_oChecker.IgnoreWord(Word)
            End Sub

        End Class

    End Class
End Namespace
