''' <summary>
''' What a button panel of the main window's menu shows (its Tag): text, icons and colours, and the
''' part of it the mouse is over.
''' </summary>
Friend Class PanelItem

    ''' <summary>
    ''' UnSelected is 0; a panel starts with no part of it hovered.
    ''' </summary>
    Public Enum PanelSelectState
        UnSelected
        Selected
        TopSelect
    End Enum

    Public txtData As String
    Public imEdit As Image
    ''' <summary>The icon shown while the upper part is hovered; the panel's own icon unless given.</summary>
    Public imSqueeze As Image
    Public imExport As Image
    Public mcText As Color
    Public mcNormal As Color
    Public mcHoverSelected As Color
    Public mcSecondColor As Color
    Public txtExtraAtRight As String = String.Empty
    Public mbAdvanced As Boolean
    Public IsQuickAction As Boolean
    Public mnHover As PanelSelectState

    Public Sub New(ByVal sText As String, ByVal oImage As Image, ByVal cText As Color, ByVal cNormal As Color, ByVal cHoverSelected As Color, ByVal cSecondColor As Color, ByVal bAdvanced As Boolean, ByVal bSelected As Boolean, ByVal bQuickAction As Boolean)
        Me.New(sText, oImage, cText, cNormal, cHoverSelected, cSecondColor, oImage, bAdvanced)
        If bSelected Then mnHover = PanelSelectState.Selected
        IsQuickAction = bQuickAction
    End Sub

    Public Sub New(ByVal sText As String, ByVal oImage As Image, ByVal cText As Color, ByVal cNormal As Color, ByVal cHoverSelected As Color, ByVal cSecondColor As Color, ByVal oTopImage As Image, ByVal bAdvanced As Boolean)
        txtData = sText
        imEdit = oImage
        imSqueeze = oTopImage
        mcText = cText
        mcNormal = cNormal
        mcHoverSelected = cHoverSelected
        mcSecondColor = cSecondColor
        mbAdvanced = bAdvanced
    End Sub

    Public Sub New(ByVal sText As String, ByVal oImage As Image, ByVal cText As Color, ByVal cNormal As Color, ByVal cHoverSelected As Color, ByVal cSecondColor As Color, ByVal sExtraAtRight As String, ByVal bAdvanced As Boolean)
        Me.New(sText, oImage, cText, cNormal, cHoverSelected, cSecondColor, oImage, bAdvanced)
        txtExtraAtRight = sExtraAtRight
    End Sub
End Class
