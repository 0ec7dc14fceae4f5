' A dialog that records a newsletter as a library template. The constructor keeps the data as
' UTF-8 bytes along with the colours and a guid, making a new guid when none is given. Load fills
' the version list and collects the existing categories from the shared template library. It also
' proposes the library's row count as the sort order. Save requires a name and then calls
' SaveTemplate. SaveTemplate writes a one-row guid.xml with the data, the chosen preview image and
' the colours. It then adds or updates the template's row in the library, shares the library again
' and writes library.xml.
Option Strict On
Option Explicit On

Friend Class TemplateDetailsForm
    Inherits System.Windows.Forms.Form

#Region "Private variables"
    '--Declaraciones
    Private m_sGuid As String
    ''' <summary>
    ''' The library row for this guid, which SaveTemplate finds or adds.
    ''' </summary>
    Private m_oRow As DataRow
    Private m_oDtsTemplate As DataSet
    Private m_abData As Byte()
    Private m_abImage As Byte()
    Private m_abStyleIcon As Byte()
    Private m_iBackCol As Integer
    ''' <summary>
    ''' Distinct, non-empty categories in the order they first appear in the library.
    ''' </summary>
    Private m_lstCategories As List(Of String)

#End Region 'Private variables

    ''' <summary>
    ''' Records the details of a template: sGuid names it (empty for a new one), sData is the
    ''' newsletter's data, sTextColor and sLinkColor its text and link colours (HTML) and iBackCol its
    ''' page colour (ARGB).
    ''' </summary>
    Public Sub New(ByVal sGuid As String, ByVal sData As String, ByVal sTextColor As String, ByVal iBackCol As Integer, ByVal sLinkColor As String)
        InitializeComponent()
        ' A Nothing or empty guid gets a fresh one, so the template gets its own file. A given
        ' guid reuses that guid's file and row.
        m_sGuid = If(String.IsNullOrEmpty(sGuid), System.Guid.NewGuid.ToString, sGuid)
        ' Nothing is stored as an empty byte array.
        m_abData = System.Text.Encoding.UTF8.GetBytes(If(sData, String.Empty))
        m_iBackCol = iBackCol
        m_lstCategories = New List(Of String)
        m_sTextColor = sTextColor
        m_sLinkColor = sLinkColor
    End Sub

    Private m_sTextColor As String
    Private m_sLinkColor As String

    Private Sub TemplateDetailsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' iBackCol is a packed ARGB value, so its high byte sets the preview's alpha.
        Me.PicPreview.BackColor = Color.FromArgb(m_iBackCol)
        Me.dtpDate.Value = Date.Today
        Me.chkNew.Checked = True
        For Each eVersion As AppUtilities.MelroliaRegistrationStateEnum In {AppUtilities.MelroliaRegistrationStateEnum.Demo, AppUtilities.MelroliaRegistrationStateEnum.Basic, AppUtilities.MelroliaRegistrationStateEnum.Pro, AppUtilities.MelroliaRegistrationStateEnum.Server}
            Me.cboVersion.Items.Add(eVersion)
        Next
        Me.cboVersion.SelectedIndex = 0
        m_oDtsTemplate = AppUtilities.glb_TemplateLibrary
        ' With no library, no table or no Category column, the category list stays empty.
        If m_oDtsTemplate IsNot Nothing AndAlso m_oDtsTemplate.Tables.Count > 0 AndAlso m_oDtsTemplate.Tables(0).Columns.Contains(COL_CATEGORY) Then
            For Each oRow As DataRow In m_oDtsTemplate.Tables(0).Rows
                Dim sCat As String = If(oRow.IsNull(COL_CATEGORY), String.Empty, CStr(oRow(COL_CATEGORY)))
                ' Contains is case-sensitive, so categories that differ only in case are both
                ' listed.
                If sCat <> String.Empty AndAlso Not m_lstCategories.Contains(sCat) Then m_lstCategories.Add(sCat)
            Next
        End If
        Me.cboCategory.Items.AddRange(m_lstCategories.ToArray)
        ' Maximum is raised before Value is set, because NumericUpDown defaults to a maximum of
        ' 100.
        Me.nudSorting.Maximum = 100000
        ' The default order is the current row count. For example, with 12 templates a new one
        ' gets 12, which places it after the rows numbered 0 to 11.
        Me.nudSorting.Value = If(m_oDtsTemplate Is Nothing OrElse m_oDtsTemplate.Tables.Count = 0, 0, m_oDtsTemplate.Tables(0).Rows.Count)
    End Sub

    ''' <summary>A click on the preview picks its image from a file.</summary>
    Private Sub PicPreview_Click(sender As Object, e As EventArgs) Handles PicPreview.Click
        If Me.ofdImage.ShowDialog(Me) <> DialogResult.OK Then Return
        ' The raw file bytes are kept for the template file. The picture box only shows a decoded
        ' copy.
        m_abImage = IO.File.ReadAllBytes(Me.ofdImage.FileName)
        Me.PicPreview.Image = DpiScaler.ImageFromBytes(m_abImage, True)
    End Sub

    ' Columns of the template library (library.xml in the template resources) and of a template's file (guid.xml beside it).
    Private Const COL_GUID As String = "Guid"
    Private Const COL_NAME As String = "Name"
    Private Const COL_CATEGORY As String = "Category"
    Private Const COL_SORTING As String = "DROP_ORDER"

    ''' <summary>
    ''' Writes the template to the library: its file (guid.xml with the data, the preview and the
    ''' colours) in the template resources, and its row (guid, name, category, order, new, date,
    ''' version) in the library, which is saved.
    ''' </summary>
    Private Sub SaveTemplate()
        ' Each template file holds one table with a single row.
        Using oFile As New DataSet("Template")
            Dim oTable As DataTable = oFile.Tables.Add("Template")
            For Each sCol As String In {COL_GUID, COL_NAME, "Description", "Keywords", "TextColor", "LinkColor"}
                oTable.Columns.Add(sCol, GetType(String))
            Next
            oTable.Columns.Add("Backcolor", GetType(Integer))
            ' DataSet.WriteXml writes the byte-array columns as base64 text.
            oTable.Columns.Add("Data", GetType(Byte())) : oTable.Columns.Add("Image", GetType(Byte())) : oTable.Columns.Add("StyleIcon", GetType(Byte()))
            oTable.Rows.Add(m_sGuid, Me.txtName.Text.Trim, Me.txtDescription.Text, Me.txtKeyWords.Text, m_sTextColor, m_sLinkColor, m_iBackCol, m_abData, m_abImage, m_abStyleIcon)
            ' WriteSchema stores the column types, so Backcolor and the byte arrays read back with
            ' their types. Saving the same guid again overwrites its file.
            oFile.WriteXml(IO.Path.Combine(AppUtilities.TemplateResourcesPath, m_sGuid & ".xml"), XmlWriteMode.WriteSchema)
        End Using
        ' A library that was never loaded, or that has no table, is created here so the row can be
        ' written.
        If m_oDtsTemplate Is Nothing Then m_oDtsTemplate = New DataSet
        If m_oDtsTemplate.Tables.Count = 0 Then m_oDtsTemplate.Tables.Add()
        Dim oLibrary As DataTable = m_oDtsTemplate.Tables(0)
        For Each sCol As String In {COL_GUID, COL_NAME, COL_CATEGORY, COL_SORTING, "IsNew", "Date", "Version"}
            ' Only missing columns are added: DROP_ORDER as Integer, IsNew as Boolean, Date as
            ' Date and the rest as String. Existing columns keep their types.
            If Not oLibrary.Columns.Contains(sCol) Then oLibrary.Columns.Add(sCol, If(sCol = COL_SORTING, GetType(Integer), If(sCol = "IsNew", GetType(Boolean), If(sCol = "Date", GetType(Date), GetType(String)))))
        Next
        ' An existing row with this guid is updated in place; otherwise a new row is appended.
        ' This way re-saving a template does not add a duplicate row.
        m_oRow = oLibrary.Select(COL_GUID & " = '" & m_sGuid & "'").FirstOrDefault
        If m_oRow Is Nothing Then m_oRow = oLibrary.Rows.Add()
        m_oRow(COL_GUID) = m_sGuid
        m_oRow(COL_NAME) = Me.txtName.Text.Trim
        m_oRow(COL_CATEGORY) = Me.cboCategory.Text.Trim
        m_oRow(COL_SORTING) = CInt(Me.nudSorting.Value)
        m_oRow("IsNew") = Me.chkNew.Checked
        ' Only the date part is stored, with the time of day dropped.
        m_oRow("Date") = Me.dtpDate.Value.Date
        m_oRow("Version") = If(Me.cboVersion.SelectedItem Is Nothing, String.Empty, Me.cboVersion.SelectedItem.ToString)
        ' The shared library gets the updated DataSet, so later dialogs list this template's
        ' category.
        AppUtilities.glb_TemplateLibrary = m_oDtsTemplate
        m_oDtsTemplate.WriteXml(IO.Path.Combine(AppUtilities.TemplateResourcesPath, "library.xml"), XmlWriteMode.WriteSchema)
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' An empty name keeps the dialog open and moves focus to the name box.
        If Me.txtName.Text.Trim = String.Empty Then Me.ActiveControl = Me.txtName : Return
        ' The template is saved before DialogResult is set, so an exception while saving leaves
        ' the dialog open.
        SaveTemplate()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnEsc_Click(sender As Object, e As EventArgs) Handles BtnEsc.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
