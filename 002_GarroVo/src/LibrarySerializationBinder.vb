''' <summary>
''' Reads a saved user library whatever assembly wrote it: each type is looked up by its name in
''' this program.
''' </summary>
Friend Class LibrarySerializationBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Return If(GetType(LibrarySerializationBinder).Assembly.GetType(typeName), Type.GetType(typeName & "," & assemblyName))
    End Function
End Class
