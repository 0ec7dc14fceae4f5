Imports easyHTML
Imports Microsoft.Office.Interop

Partial Class StyleEditorForm

    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oInitButton As ButtonElement

    Private m_oDefaultStyle As BlockStyle

    Private m_tPreviewBackcolor As Color

    Private m_bLoaded As Boolean
    Private m_bShown As Boolean
    Private m_bRoundnessUpdating As Boolean
    ''' <summary>
    ''' Declared WithEvents so a method can handle its Tick event through a Handles clause.
    ''' </summary>
    Private WithEvents m_oTmrTextUpdate As System.Windows.Forms.Timer
    Private m_iSelTab As Integer
    Private m_sLastIconSearchTerms As String
End Class
