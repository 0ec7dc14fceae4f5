Imports mshtml
Imports Microsoft.Win32
Imports MsPlugin.clsMsPlugin
Imports System.Drawing.Imaging
Imports MsPlugin

Partial Friend Class PdfExportForm
    Inherits Form

#Region " DATA-SERVICE LEVEL "

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_sCurrentFile As String

    Private m_oHtml As NewsletterEditor

    Private m_sInitHtml As String
    Private m_sIniTitle As String

    Private m_sInitPreheader As String

    Private m_iPhysicalBodyWidth As Integer

    Private m_bIsRightToLeft As Boolean

    Private m_oHost As IMelroliaExportPluginHost

    Private m_snLastDpi As Single

    Private m_tExportInfo As ExportProgress

    ' Checking link while generating
    Private m_bAutoLinkCheck As Boolean

    ''' <summary>
    ''' A value type, so copying m_tExportInfo into a local gives an independent copy, and progress
    ''' changes must be written back to the field itself.
    ''' </summary>
    Private Structure ExportProgress
        Dim ProgressMax As Integer
        Dim ProgressCur As Integer
    End Structure

#End Region
End Class
