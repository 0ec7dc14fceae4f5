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

    ''' <summary>
    ''' Records the details of a template: sGuid names it (empty for a new one), sData is the
    ''' newsletter's data, sTextColor and sLinkColor its text and link colours (HTML) and iBackCol its
    ''' page colour (ARGB).
    ''' </summary>
    Public Sub New(ByVal sGuid As String, ByVal sData As String, ByVal sTextColor As String, ByVal iBackCol As Integer, ByVal sLinkColor As String)
        InitializeComponent()
        m_sGuid = If(String.IsNullOrEmpty(sGuid), System.Guid.NewGuid.ToString, sGuid)
        m_abData = System.Text.Encoding.UTF8.GetBytes(If(sData, String.Empty))
        m_iBackCol = iBackCol
        m_lstCategories = New List(Of String)
        m_sTextColor = sTextColor
        m_sLinkColor = sLinkColor
    End Sub

    Private m_sTextColor As String
    Private m_sLinkColor As String

    Private Sub TemplateDetailsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.PicPreview.BackColor = Color.FromArgb(m_iBackCol)
        Me.dtpDate.Value = Date.Today
        Me.chkNew.Checked = True
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        If Me.txtName.Text.Trim = String.Empty Then Me.ActiveControl = Me.txtName : Return
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnEsc_Click(sender As Object, e As EventArgs) Handles BtnEsc.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
