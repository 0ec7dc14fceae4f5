''' <summary>
''' Reads the id of an element of the edited page, the key under which the main form finds,
''' compares and records the page's blocks and cells.
''' </summary>
Friend Module ElementHelper

  ''' <summary>
  ''' The element's id; an element without one, or Nothing, gives "".
  ''' </summary>
  Public Function GetElementId(ByVal oElement As HtmlElement) As String
    If oElement Is Nothing Then Return String.Empty
    Return If(oElement.Id, String.Empty)
  End Function

  ''' <summary>
  ''' Whether an image placed at iPosition starts on the left: the start side is the left one
  ''' unless the interface reads right to left; a negative position puts it on the other side.
  ''' </summary>
  Public Function GetInfluenced_StartAlignDirectionByImagePosition(ByVal iPosition As Integer) As Boolean
    Dim bStartIsLeft As Boolean = Not LocaleSettings.IsRightToLeft
    Return If(iPosition >= 0, bStartIsLeft, Not bStartIsLeft)
  End Function

End Module
