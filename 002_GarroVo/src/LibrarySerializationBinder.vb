''' <summary>
''' Reads a saved user library whatever assembly wrote it: each type is looked up by its name in
''' this program, and only the library's own types and the DataSets it carries (with their format and
''' version) are read; any other type stops the read.
''' </summary>
Friend Class LibrarySerializationBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim oType As Type = If(GetType(LibrarySerializationBinder).Assembly.GetType(typeName), {GetType(DataSet), GetType(SerializationFormat), GetType(Version)}.FirstOrDefault(Function(t) t.FullName = typeName))
        If oType Is Nothing Then Throw New System.Runtime.Serialization.SerializationException(typeName)
        Return oType
    End Function
End Class
