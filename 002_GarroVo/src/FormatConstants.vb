' Declares a private module-level byte array and a CultureInfo field, both without initializers.
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Web
Imports Microsoft.Office.Interop.Outlook

Friend Module FormatConstants

    Private m_abMs2Signature() As Byte
    Private m_culUs As CultureInfo

End Module
