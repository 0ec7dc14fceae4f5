Imports System.IO
Imports System.Reflection

Friend NotInheritable Class StringResources
    Public Shared Function Decode(o As String, x As Integer) As String
        Return String.Intern(XorDecoder.Instance.Decode(o, x))
    End Function
    Public Shared Function GetResourceName() As String
        Dim y As Char() = "".ToCharArray()
        For x As Integer = y.Length - 1 To 0 Step -1
            y(x) = ChrW(AscW(y(x)) Xor 93)
        Next

        Return New String(y)
    End Function
    Private NotInheritable Class XorDecoder
        Private Shared ReadOnly ResourceNameProvider As New KeyProvider(AddressOf GetResourceName)
        Public Shared ReadOnly Instance As New XorDecoder()

        Private key As Byte()
        Private Sub New()
            Dim x As Assembly = Assembly.GetExecutingAssembly()
            Dim y As Stream = x.GetManifestResourceStream(ResourceNameProvider.Invoke())
            If y IsNot Nothing Then
                key = New Byte(15) {}
                y.Read(key, 0, key.Length)
            End If
        End Sub
        Public Function Decode(o As String, x As Integer) As String
            Dim y As Char() = o.ToCharArray()
            For index As Integer = y.Length - 1 To 0 Step -1
                y(index) = ChrW(AscW(y(index)) Xor (key(x And 15) Or x))
            Next
            Return String.Intern(New String(y))
        End Function
    End Class
    Private Delegate Function KeyProvider() As String
End Class
