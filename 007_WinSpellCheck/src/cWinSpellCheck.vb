' Exposes the platform spell checker through the plugin's spell-check interface. One checker
' instance, held in m_Checker, is created with the default language by the constructor and
' replaced whenever LanguageTag is set. Every method and the LanguageTag getter first check for a
' missing checker and return an empty list, an empty string or nothing at all. Results are copied
' into new lists before they are returned.
Imports System.Collections.Generic
Imports PlatformSpellCheck

Public Class cWinSpellCheck
Implements msplugin.clsMsPlugin.IMelroliaSpellCheck

#Region " Private Variables "

  ''' <summary>
  ''' Shared by every member; it is swapped for a new instance on a language change rather than
  ''' reconfigured.
  ''' </summary>
  Private m_Checker As PlatformSpellCheck.SpellChecker = Nothing

#End Region

#Region " Constructor "

  Public Sub New()
    Me.m_Checker = New PlatformSpellCheck.SpellChecker
  End Sub

#End Region

#Region " Public Methods "

  Public Function GetSuggestions(ByVal Text As String) As System.Collections.Generic.IList(Of String) Implements msplugin.clsMsPlugin.IMelroliaSpellCheck.GetSuggestions
    Dim l_Suggestions As New List(Of String)

    If (Me.m_Checker Is Nothing) = True Then
      Return l_Suggestions
    End If

    For Each l_Suggestion As String In Me.m_Checker.Suggestions(Text)
      l_Suggestions.Add(l_Suggestion)
    Next

    Return l_Suggestions
  End Function

  Public Function GetErrors(ByVal Text As String) As System.Collections.Generic.IList(Of String) Implements msplugin.clsMsPlugin.IMelroliaSpellCheck.GetErrors
    Dim l_Errors As New List(Of String)

    If (Me.m_Checker Is Nothing) = True Then
      Return l_Errors
    End If

    ' Each spelling error adds its recommended replacement, not the misspelled text, so the list
    ' holds one entry per error in checker order.
    For Each l_Error As PlatformSpellCheck.SpellingError In Me.m_Checker.Check(Text)
      l_Errors.Add(l_Error.RecommendedReplacement)
    Next

    Return l_Errors
  End Function

  Public Sub AddWord(ByVal Word As String) Implements msplugin.clsMsPlugin.IMelroliaSpellCheck.AddWord
    If (Me.m_Checker Is Nothing) = True Then
      Return
    End If

    Me.m_Checker.Add(Word)
  End Sub

  Public Sub IgnoreWord(ByVal Word As String) Implements msplugin.clsMsPlugin.IMelroliaSpellCheck.IgnoreWord
    If (Me.m_Checker Is Nothing) = True Then
      Return
    End If

    Me.m_Checker.Ignore(Word)
  End Sub

#End Region

#Region " Public Properties "

  Public Property LanguageTag As String Implements msplugin.clsMsPlugin.IMelroliaSpellCheck.LanguageTag
    Get
      Dim l_AssemblyName As String = String.Empty

      If (Me.m_Checker Is Nothing) = False Then
        l_AssemblyName = Me.m_Checker.LanguageTag
      End If

      Return l_AssemblyName
    End Get
    Set(value As String)


      ' The old checker is disposed and cleared first, so if a constructor below throws, the other
      ' members see Nothing and return empty results.
      If (Not Me.m_Checker Is Nothing) = True Then
        Me.m_Checker.Dispose()
        Me.m_Checker = Nothing
      End If

      ' A blank or whitespace-only tag such as "  " falls back to the default-language checker.
      If value.Trim = String.Empty Then
        Me.m_Checker = New PlatformSpellCheck.SpellChecker
        Return
      End If

      ' An unsupported tag also falls back to the default checker instead of raising an error.
      If PlatformSpellCheck.SpellChecker.IsLanguageSupported(value) = False Then
        Me.m_Checker = New PlatformSpellCheck.SpellChecker
        Return
      End If

      Me.m_Checker = New PlatformSpellCheck.SpellChecker(value)
    End Set
  End Property

  Public ReadOnly Property SupportedLanguages As IList(Of String) Implements msplugin.clsMsPlugin.IMelroliaSpellCheck.SupportedLanguages
    Get
      Dim l_List As New List(Of String)

      ' Read from the static list, so the result does not depend on the current checker or its
      ' language.
      For Each l_Item As String In PlatformSpellCheck.SpellChecker.SupportedLanguages
        l_List.Add(l_Item)
      Next

      Return l_List
    End Get
  End Property

#End Region

End Class
