''' <summary>
''' The registration kept on this machine.
''' </summary>
Friend Class RegistrationStore

    ''' <summary>
    ''' The details of the kept registration code: whether there is one, its serial number, the
    ''' key of its user and when it expires. Only the declaration is written so far: nothing fills
    ''' it yet, so HasRegistration stays False and no renewal is requested.
    ''' </summary>
    Friend Class CodeDetails
        Public HasRegistration As Boolean
        Public SerialNumber As String
        Public UserKey As String
        Public ExpiryDate As Date
    End Class
End Class
