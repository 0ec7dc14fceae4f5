' Holds a private nested serializable response type with status and url string fields.
Imports System.Drawing.Imaging
Imports System.Web

Friend Class ImageUploader

    <Serializable()> _
    Private Class MailCabImageUploadResponse
        Public status As String
        Public url As String
    End Class

End Class
