Imports System.Reflection
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite

''' <summary>
''' Module members are shared by the whole application.
''' </summary>
Friend Module LanguageSettings

#Region "Members"

    ''' <summary>
    ''' The interface language currently in effect for the application.
    ''' </summary>
    Private m_eCurrLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
    Private m_oDts As System.Data.DataSet
    ''' <summary> Return true if we loaded the file </summary>
    Private _LanguageIsReady As Boolean
    ''' <summary> Store the language that we already inserted </summary>
    Private m_lstInserted As List(Of String) = Nothing
    ''' <summary> Flag to not add a language </summary>
    Public glb_LanguageDontAdd As Boolean = False

#End Region 'Members

#Region "Properties"

    ''' <summary>
    ''' The flag is Private, so only this module can set it. Callers can only read it.
    ''' </summary>
    Public ReadOnly Property IsLanguageReady As Boolean
        Get
            Return _LanguageIsReady
        End Get
    End Property

#End Region 'Properties

End Module
