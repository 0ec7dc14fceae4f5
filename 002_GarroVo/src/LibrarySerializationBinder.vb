''' <summary>
''' Reads a saved user library whatever assembly wrote it: each type is looked up by its name in
''' this program, and only the library's own types and the DataSets it carries are read; any other
''' type stops the read.
''' </summary>
Friend Class LibrarySerializationBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim oType As Type = GetType(LibrarySerializationBinder).Assembly.GetType(typeName)
        If oType Is Nothing AndAlso (typeName = GetType(DataSet).FullName OrElse typeName = GetType(SerializationFormat).FullName) Then oType = GetType(DataSet).Assembly.GetType(typeName)
        If oType Is Nothing Then Throw New System.Runtime.Serialization.SerializationException(typeName)
        Return oType
    End Function
End Class
