Partial Class PreferencesForm

    ''' <summary>
    ''' Starts at 0 until first assigned.
    ''' </summary>
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    ''' <summary>The dialog edits oPrefs (the document's preferences); NewPrefs gives them as it leaves them.</summary>
    Public Sub New(Optional ByVal oPrefs As NewsletterEditor.EditorPreferences = Nothing)
        NewPrefs = If(oPrefs, New NewsletterEditor.EditorPreferences)
    End Sub

    Friend Property NewPrefs As NewsletterEditor.EditorPreferences

End Class
