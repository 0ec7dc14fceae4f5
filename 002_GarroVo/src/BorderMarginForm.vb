Option Strict On
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Web
Imports System.Threading.Thread

''' <summary>
''' Dialog for border and margin settings with a preview. The chosen settings are read back through
''' PreviewStyle.
''' </summary>
Friend Class BorderMarginForm
    Inherits System.Windows.Forms.Form

#Region "DPI Variables"
    ''' <summary>Variable to save last DPI of screen</summary>
    Private m_snLastDpi As Single

#End Region 'DPI Variables

#Region "Monitor/tooltip variables and enums"
    '--Para control de tirar y redimensionar ventana
    Private bDrag As Boolean
    ''' <summary>
    ''' Mouse position kept while the window is being dragged.
    ''' </summary>
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
#End Region 'Monitor/tooltip variables and enums

#Region "Private Variables"
    Private m_bLoaded As Boolean
    Private m_oImgStyle As BorderSettings2

    'Tooltips
    Private ttpBorders As ToolTip

    'String to set the border warning
    Private m_sBorderWarning As String
#End Region 'Private Variables

#Region "Public Properties"
    ''' <summary>Gets the object that contains the selected style</summary>
    Public ReadOnly Property PreviewStyle() As BorderSettings2
        Get
            Return Me.m_oImgStyle
        End Get
    End Property

#End Region 'Public Properties

#Region "Event Handlers"
#Region "Resources"
    ''' <summary>
    ''' Selected shade for the preview background, chosen from the three rectangles below.
    ''' </summary>
    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade

    ''' <summary>
    ''' One rectangle per shade: dark, normal and lite.
    ''' </summary>
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle
#End Region 'Resources
#End Region 'Event Handlers

#Region "Constructor"
    ''' <summary>Edits a copy of the image style oStyle: its border and margins. OK hands the copy back (ResultStyle).</summary>
    Public Sub New(ByVal oStyle As BorderSettings2)
        InitializeComponent()
        m_oImgStyle = New BorderSettings2
        m_oImgStyle.CopyFrom(oStyle)
    End Sub

    Private m_oResult As BorderSettings2

    ''' <summary>The image style OK took; Nothing after Cancel.</summary>
    Public ReadOnly Property ResultStyle() As BorderSettings2
        Get
            Return m_oResult
        End Get
    End Property
#End Region 'Constructor

#Region "Dialog"
    Private Sub BorderMarginForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        For Each eStyle As BorderSettings.BorderLineStyle In {BorderSettings.BorderLineStyle.Hidden, BorderSettings.BorderLineStyle.Solid, BorderSettings.BorderLineStyle.Dotted, BorderSettings.BorderLineStyle.Dashed}
            Me.ImcBorderStyle.Items.Add(New FontListItem(eStyle.ToString) With {.Tag = eStyle})
        Next
        Me.ImcBorderStyle.DropDownStyle = ComboBoxStyle.DropDownList
        For Each oNud As NumericUpDown In {Me.NudBorderSize, Me.NudMarginTop, Me.NudMarginLeft, Me.NudMarginBottom, Me.NudMarginRight}
            oNud.Maximum = 100
        Next
        With m_oImgStyle
            For Each oItem As FontListItem In Me.ImcBorderStyle.Items
                If CType(oItem.Tag, BorderSettings.BorderLineStyle) = .BorderStyle Then Me.ImcBorderStyle.SelectedItem = oItem
            Next
            Me.BorderColorBox.SelectedColor = .BorderColor
            Me.NudBorderSize.Value = Math.Min(100, Math.Max(0, .BorderSize))
            Me.NudMarginTop.Value = Math.Min(100, Math.Max(0, .Margins.Top))
            Me.NudMarginLeft.Value = Math.Min(100, Math.Max(0, .Margins.Left))
            Me.NudMarginBottom.Value = Math.Min(100, Math.Max(0, .Margins.Bottom))
            Me.NudMarginRight.Value = Math.Min(100, Math.Max(0, .Margins.Right))
            ' One margin for all sides while they are equal.
            Me.ChkMargin.Checked = (.Margins.All >= 0)
        End With
        m_bLoaded = True
    End Sub

    ''' <summary>With one margin for all sides, the top margin sets the others.</summary>
    Private Sub NudMarginTop_ValueChanged(sender As Object, e As EventArgs) Handles NudMarginTop.ValueChanged, ChkMargin.CheckedChanged
        If Not m_bLoaded OrElse Not Me.ChkMargin.Checked Then Return
        AppUtilities.CopyValue(Me.NudMarginTop, Me.NudMarginLeft, Me.NudMarginBottom, Me.NudMarginRight)
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        With m_oImgStyle
            Dim oItem As FontListItem = TryCast(Me.ImcBorderStyle.SelectedItem, FontListItem)
            If oItem IsNot Nothing Then .BorderStyle = CType(oItem.Tag, BorderSettings.BorderLineStyle)
            .BorderColor = Me.BorderColorBox.SelectedColor
            .BorderSize = CInt(Me.NudBorderSize.Value)
            .Margins = New Padding(CInt(Me.NudMarginLeft.Value), CInt(Me.NudMarginTop.Value), CInt(Me.NudMarginRight.Value), CInt(Me.NudMarginBottom.Value))
        End With
        m_oResult = m_oImgStyle
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region 'Dialog

End Class
