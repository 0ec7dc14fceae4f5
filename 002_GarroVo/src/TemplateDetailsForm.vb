Option Strict On
Option Explicit On

''' <summary>
''' Form recording a template's details. Data, preview image and style icon are held as raw byte
''' arrays.
''' </summary>
Friend Class TemplateDetailsForm
    Inherits System.Windows.Forms.Form

#Region "Private variables"
    '--Declaraciones
    Private m_sGuid As String
    Private m_oRow As DataRow
    Private m_oDtsTemplate As DataSet
    Private m_abData As Byte()
    Private m_abImage As Byte()
    Private m_abStyleIcon As Byte()
    Private m_iBackCol As Integer
    Private m_lstCategories As List(Of String)

#End Region 'Private variables

End Class
