''' <summary>
''' Lets a type react when the bold state is switched on or off.
''' </summary>
Friend Interface IToggleable

    Sub OnBold(ByVal blnActive As Boolean)

End Interface
