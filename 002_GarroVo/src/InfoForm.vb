Friend NotInheritable Class InfoForm
    ''' <summary>
    ''' Single matches the type of Graphics DPI values, which can be fractional.
    ''' </summary>
    Private m_snLastDpi As Single
End Class
