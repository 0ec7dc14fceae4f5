Imports System.Reflection
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite

''' <summary>
''' Module members are shared by the whole application.
''' </summary>
Friend Module LocaleSettings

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
    ''' <summary> The document's dlgInLineTextEditRefreshBehaviour: no page refresh after an inline text edit </summary>
    Public Const DoNotRefresh As Boolean = False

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

    ''' <summary>
    ''' The interface language: the add-in menus and the web links follow it.
    ''' </summary>
    Public Property InstallFolder As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
        Get
            Return m_eCurrLang
        End Get
        Set(value As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            m_eCurrLang = value
        End Set
    End Property

    ''' <summary>
    ''' True while the interface language is written right to left (Arabic, Hebrew): menus,
    ''' panels and their texts are then mirrored.
    ''' </summary>
    Public ReadOnly Property IsRightToLeft As Boolean
        Get
            Return GetCulture(m_eCurrLang).TextInfo.IsRightToLeft
        End Get
    End Property

    ''' <summary>
    ''' The user's choice to keep the side panels at the right-hand side.
    ''' </summary>
    Public glb_bRightHandInterface As Boolean

    ''' <summary>
    ''' The settings key under which the map view's visibility is kept.
    ''' </summary>
    Public Const ShowMapViewKey As String = "ShowMapView"

    ''' <summary>
    ''' The library tables' columns: the category names and the sort priority (library entries of
    ''' the user count from 1000000 up).
    ''' </summary>
    Public ReadOnly Property CategoryColumn As String
        Get
            Return "Category" & GetColumnSuffix(m_eCurrLang)
        End Get
    End Property

    Public Const PriorityColumn As String = "Priority"

    ''' <summary>
    ''' The rows of a library that are shown (all) and their order.
    ''' </summary>
    Public Const LibraryFilter As String = ""

    Public ReadOnly Property LibrarySortOrder As String
        Get
            Return CategoryColumn & " ASC"
        End Get
    End Property

    ''' <summary>
    ''' The blank between the words of a category name, which its image name replaces.
    ''' </summary>
    Public Const ImageCategoryToken As String = " "

    ''' <summary>
    ''' Texts of the string table that is not part of this build: nothing is decoded, so they are
    ''' empty.
    ''' </summary>
    Public ReadOnly Property AllCategoriesText As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property UpgradePrompt As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The two-letter ISO code of a language (English gives "en"), as web addresses take it.
    ''' </summary>
    Public Function GetValue(ByVal eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String
        Return GetCulture(eLang).TwoLetterISOLanguageName
    End Function

    ''' <summary>
    ''' The suffix of the library columns in a language: none for English, else _ and its code.
    ''' </summary>
    Public Function GetColumnSuffix(ByVal eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String
        If eLang = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English Then Return String.Empty
        Return "_" & GetValue(eLang)
    End Function

    ''' <summary>
    ''' The address of a help topic in the interface language: the help site of the product, the
    ''' language code, then the topic (a page name or a full address after the site).
    ''' </summary>
    Public Function GetHelpUrl(ByVal sTopic As String) As String
        Return AppUtilities.GetBackendUrl("help/" & GetValue(m_eCurrLang) & "/" & If(sTopic, String.Empty).TrimStart("/"c))
    End Function

    ''' <summary>
    ''' The neutral culture whose English name is the language's name; the invariant culture for
    ''' one that has none.
    ''' </summary>
    Private Function GetCulture(ByVal eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As Globalization.CultureInfo
        Dim sName As String = eLang.ToString()
        For Each oCulture As Globalization.CultureInfo In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.NeutralCultures)
            If oCulture.EnglishName = sName Then Return oCulture
        Next
        Return Globalization.CultureInfo.InvariantCulture
    End Function

#End Region 'Properties

End Module
