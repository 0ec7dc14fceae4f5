Option Strict On
Option Explicit On

Imports Rectangle = System.Drawing.Rectangle

''' <summary>
''' Dialog for editing a hyperlink of several kinds on text, an image or a button.
''' </summary>
Friend Class LinkEditorForm
    Inherits System.Windows.Forms.Form
#Region "DPI Variables"
    ''' <summary>Variable to save last DPI of screen</summary>
    Private m_snLastDpi As Single

#End Region 'DPI Variables

#Region "Monitor/tooltip variables and enums"
    '--Para control de tirar y redimensionar ventana
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_bLoaded As Boolean

#End Region 'Monitor/tooltip variables and enums

#Region "Private Variables"
    Private m_eLinkType As LinkContentType
    Private m_sText As String
    Private m_sLink As String
    Private m_sTitle As String
    Private m_sId As String
    Private m_bTargetBlank As Boolean
#End Region 'Private Variables

#Region "Row heights"
    Private m_iRowSingleHgt As Integer
    Private m_iRowDoubleHgt As Integer
#End Region 'Row heights

#Region "Private variables"
    ''' <summary>
    ''' One remembered entry per group of link kinds, kept apart so that input for one kind is held
    ''' separately from another.
    ''' </summary>
    Private m_sLastEnteredUrl As String
    Private m_sLastEnteredMail As String
    Private m_sLastEnteredPhone As String
    Private m_sLastEnteredSkype As String
    Private m_sLastEnteredWhatsapp As String
    Private m_sLastEnteredOther As String

    ''' <summary>Variable para guardar el ancho del texto de los protocolos 'iProtocoWidth%'</summary>
    Private m_iProtocoWidth As Integer

    ''' <summary>Timer used to activate locks on Skype Or Whatsapp action change</summary>
    Private WithEvents m_tmrTextChange As Timer

    ''' <summary>
    ''' None is zero, so an unset LinkKind value is None.
    ''' </summary>
    Private Enum LinkKind
        [None] = 0
        Http = 1
        Https = 2
        Email = 3
        Phone = 4
        Sms = 5
        Skype = 6
        Whatsapp = 7
        ViewOnCloud = 8
        Other = 9
    End Enum

    Friend Enum LinkContentType
        Text = 0
        Image = 1
        Button = 2
    End Enum

    ''' <summary>
    ''' Auto-property; it reads LinkKind.None until something assigns it.
    ''' </summary>
    Private Property SelectedLinkKind As LinkKind

#End Region 'Private variables


#Region "Public Properties"
    ''' <summary>Gets the object that contains the link values</summary>
    Public ReadOnly Property Data() As LinkData
        Get
            ' Builds a new LinkData on every read from the current text boxes, so it reflects
            ' edits up to that moment. The new-window flag comes from m_bTargetBlank, not directly
            ' from chkNewWindow.
            Dim bMail As Boolean = (Me.SelectedLinkKind = LinkKind.Email)
            Dim oLink As New LinkData(Me.txtText.Text, Me.BuildLink(), Me.txtTitle.Text, If(bMail, Me.txtMsgSubject.Text, Nothing), If(bMail, Me.txtMsgBody.Text, Nothing), Me.m_bTargetBlank)
            oLink.Id = m_sId
            Return oLink
        End Get
    End Property

    ''' <summary>The link as OK left it (ResultLink reads the same).</summary>
    Public ReadOnly Property Properties() As LinkData
        Get
            Return Me.Data
        End Get
    End Property

    Public ReadOnly Property ResultLink() As LinkData
        Get
            Return Me.Data
        End Get
    End Property
#End Region 'Public Properties

#Region "Constructors"
    ''' <summary>Edits the link of a text: its text, address, title and target.</summary>
    Public Sub New(ByVal oLink As LinkData)
        Me.New(LinkContentType.Text, If(oLink, New LinkData()))
    End Sub

    ''' <summary>Edits the link of an image.</summary>
    Public Sub New(ByVal oImage As ElementContent)
        Me.New(LinkContentType.Image, oImage.GetLink())
    End Sub

    ''' <summary>Edits the link of a button; its title is the button's title text.</summary>
    Public Sub New(ByVal oButton As ButtonElement)
        Me.New(LinkContentType.Button, New LinkData(String.Empty, oButton.Link, oButton.TextTitle, Nothing, Nothing, oButton.TargetBlank))
    End Sub

    Private Sub New(ByVal eType As LinkContentType, ByVal oLink As LinkData)
        InitializeComponent()
        m_eLinkType = eType
        m_sText = oLink.Text
        m_sLink = oLink.Url
        m_sTitle = If(oLink.Title, String.Empty)
        m_sId = oLink.Id
        m_bTargetBlank = oLink.TargetBlank
    End Sub
#End Region 'Constructors

#Region "Link kinds"
    ''' <summary>The start of the address of each kind; a View online link is its address alone.</summary>
    Private Shared Function PrefixOf(ByVal eKind As LinkKind) As String
        Select Case eKind
            Case LinkKind.Http : Return "http://"
            Case LinkKind.Https : Return "https://"
            Case LinkKind.Email : Return "mailto:"
            Case LinkKind.Phone : Return "tel:"
            Case LinkKind.Sms : Return "sms:"
            Case LinkKind.Skype : Return "skype:"
            Case LinkKind.Whatsapp : Return "https://wa.me/"
            Case LinkKind.ViewOnCloud : Return NewsletterEditor.VIEWONLINE_HREF
        End Select
        Return String.Empty
    End Function

    ''' <summary>The kind whose start sLink has (WhatsApp before the plain https); Other for any other address.</summary>
    Private Shared Function KindOf(ByVal sLink As String) As LinkKind
        For Each eKind As LinkKind In {LinkKind.Whatsapp, LinkKind.Https, LinkKind.Http, LinkKind.Email, LinkKind.Phone, LinkKind.Sms, LinkKind.Skype, LinkKind.ViewOnCloud}
            If sLink.StartsWith(PrefixOf(eKind), StringComparison.OrdinalIgnoreCase) Then Return eKind
        Next
        Return LinkKind.Other
    End Function

    ''' <summary>The address from the kind, the box and, for Skype, the action.</summary>
    Private Function BuildLink() As String
        Select Case Me.SelectedLinkKind
            Case LinkKind.None : Return String.Empty
            Case LinkKind.ViewOnCloud : Return PrefixOf(LinkKind.ViewOnCloud)
            Case LinkKind.Skype
                Return PrefixOf(LinkKind.Skype) & Me.LinkBox.Text.Trim & "?" & If(Me.SkypeActionCombo.SelectedItem, "call").ToString
        End Select
        Return PrefixOf(Me.SelectedLinkKind) & Me.LinkBox.Text.Trim
    End Function

    ''' <summary>The group of kinds whose entries the box remembers together.</summary>
    Private Shared Function GroupOf(ByVal eKind As LinkKind) As Integer
        Select Case eKind
            Case LinkKind.Http, LinkKind.Https : Return 1
            Case LinkKind.Email : Return 2
            Case LinkKind.Phone, LinkKind.Sms : Return 3
            Case LinkKind.Skype : Return 4
            Case LinkKind.Whatsapp : Return 5
        End Select
        Return 6
    End Function

    ''' <summary>The box's last entry for the group of kinds eKind belongs to.</summary>
    Private Property LastEntered(ByVal eKind As LinkKind) As String
        Get
            Select Case GroupOf(eKind)
                Case 1 : Return m_sLastEnteredUrl
                Case 2 : Return m_sLastEnteredMail
                Case 3 : Return m_sLastEnteredPhone
                Case 4 : Return m_sLastEnteredSkype
                Case 5 : Return m_sLastEnteredWhatsapp
            End Select
            Return m_sLastEnteredOther
        End Get
        Set(ByVal value As String)
            Select Case GroupOf(eKind)
                Case 1 : m_sLastEnteredUrl = value
                Case 2 : m_sLastEnteredMail = value
                Case 3 : m_sLastEnteredPhone = value
                Case 4 : m_sLastEnteredSkype = value
                Case 5 : m_sLastEnteredWhatsapp = value
                Case Else : m_sLastEnteredOther = value
            End Select
        End Set
    End Property

    ''' <summary>Switches the dialog to eKind: the protocol, the box's entry for its group and the rows that kind uses.</summary>
    Private Sub ShowKind(ByVal eKind As LinkKind)
        Dim eOld As LinkKind = Me.SelectedLinkKind
        If m_bLoaded AndAlso eOld <> LinkKind.None Then Me.LastEntered(eOld) = Me.LinkBox.Text
        Me.SelectedLinkKind = eKind
        Me.ProtocolBox.Text = If(eKind = LinkKind.ViewOnCloud, String.Empty, PrefixOf(eKind))
        If m_bLoaded AndAlso GroupOf(eKind) <> GroupOf(eOld) Then Me.LinkBox.Text = If(Me.LastEntered(eKind), String.Empty)
        Dim bMail As Boolean = (eKind = LinkKind.Email)
        Me.lblMsgSubject.Visible = bMail : Me.txtMsgSubject.Visible = bMail
        Me.lblMsgBody.Visible = bMail : Me.txtMsgBody.Visible = bMail
        Me.SkypeActionLabel.Visible = (eKind = LinkKind.Skype) : Me.SkypeActionCombo.Visible = (eKind = LinkKind.Skype)
        Me.ViewOnlinePanel.Visible = (eKind = LinkKind.ViewOnCloud)
        Me.LinkBox.Enabled = (eKind <> LinkKind.ViewOnCloud)
        For Each oItem As FontListItem In Me.LinkTypeImages.Items
            If CType(oItem.Tag, LinkKind) = eKind Then Me.LinkTypeImages.SelectedItem = oItem
        Next
    End Sub
#End Region 'Link kinds

#Region "Events"
    Private Sub LinkEditorForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.SuspendLayout()
        For Each eK As LinkKind In [Enum].GetValues(GetType(LinkKind))
            If eK <> LinkKind.None Then Me.LinkTypeImages.Items.Add(New FontListItem(eK.ToString) With {.Tag = eK})
        Next
        Me.txtText.Text = m_sText
        Me.txtTitle.Text = m_sTitle
        Me.chkNewWindow.Checked = m_bTargetBlank
        ' Only a text link has a text of its own.
        Me.lblText.Visible = (m_eLinkType = LinkContentType.Text)
        Me.txtText.Visible = (m_eLinkType = LinkContentType.Text)

        ' The kind comes from the address; a new link starts as https.
        Dim sLink As String = If(m_sLink, String.Empty)
        Dim eKind As LinkKind = If(sLink = String.Empty, LinkKind.Https, KindOf(sLink))
        Dim sRest As String = If(eKind = LinkKind.Other, sLink, sLink.Substring(Math.Min(sLink.Length, PrefixOf(eKind).Length)))
        If eKind = LinkKind.Email AndAlso sRest.Contains("?") Then
            ' subject and body come back out of the address.
            Dim sQuery As String = sRest.Substring(sRest.IndexOf("?"c) + 1)
            sRest = sRest.Substring(0, sRest.IndexOf("?"c))
            For Each sPart As String In sQuery.Split("&"c)
                Dim asKV As String() = sPart.Split({"="c}, 2)
                If asKV.Length < 2 Then Continue For
                If asKV(0) = "subject" Then Me.txtMsgSubject.Text = Uri.UnescapeDataString(asKV(1))
                If asKV(0) = "body" Then Me.txtMsgBody.Text = Uri.UnescapeDataString(asKV(1))
            Next
        ElseIf eKind = LinkKind.Skype AndAlso sRest.Contains("?") Then
            Me.SkypeActionCombo.SelectedItem = sRest.Substring(sRest.IndexOf("?"c) + 1)
            sRest = sRest.Substring(0, sRest.IndexOf("?"c))
        End If
        If Me.SkypeActionCombo.SelectedIndex < 0 Then Me.SkypeActionCombo.SelectedIndex = 0
        ShowKind(eKind)
        Me.LinkBox.Text = If(eKind = LinkKind.ViewOnCloud, String.Empty, sRest)
        Me.LastEntered(eKind) = Me.LinkBox.Text
        Me.ResumeLayout(True)
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        m_bLoaded = True
        Me.ActiveControl = Me.LinkBox
    End Sub

    Private Sub LinkTypeImages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LinkTypeImages.SelectedIndexChanged
        Dim oItem As FontListItem = TryCast(Me.LinkTypeImages.SelectedItem, FontListItem)
        If m_bLoaded AndAlso oItem IsNot Nothing AndAlso CType(oItem.Tag, LinkKind) <> Me.SelectedLinkKind Then ShowKind(CType(oItem.Tag, LinkKind))
    End Sub

    ''' <summary>An address typed or pasted with its protocol switches to that kind and keeps the rest.</summary>
    Private Sub LinkBox_TextChanged(sender As Object, e As EventArgs) Handles LinkBox.TextChanged
        If Not m_bLoaded Then Return
        Dim eKind As LinkKind = KindOf(Me.LinkBox.Text.Trim)
        If eKind = LinkKind.Other OrElse eKind = LinkKind.ViewOnCloud Then Return
        Dim sRest As String = Me.LinkBox.Text.Trim.Substring(PrefixOf(eKind).Length)
        If eKind <> Me.SelectedLinkKind Then ShowKind(eKind)
        Me.LinkBox.Text = sRest
    End Sub

    ''' <summary>Try opens the link as it stands.</summary>
    Private Sub TryLabel_Click(sender As Object, e As EventArgs) Handles TryLabel.Click
        If Me.SelectedLinkKind = LinkKind.None OrElse Me.SelectedLinkKind = LinkKind.ViewOnCloud OrElse Me.LinkBox.Text.Trim = String.Empty Then Return
        AppUtilities.OpenUrl(BuildLink())
    End Sub

    Private Sub chkNewWindow_CheckedChanged(sender As Object, e As EventArgs) Handles chkNewWindow.CheckedChanged
        m_bTargetBlank = Me.chkNewWindow.Checked
    End Sub

    ''' <summary>OK takes a link of a kind with an address; an empty one keeps the dialog open.</summary>
    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        If Me.SelectedLinkKind = LinkKind.None Then Return
        If Me.SelectedLinkKind <> LinkKind.ViewOnCloud AndAlso Me.LinkBox.Text.Trim = String.Empty Then
            Me.ActiveControl = Me.LinkBox
            Return
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LinkEditorForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            lblEsc_MouseDown(Me.lblEsc, Nothing)
        ElseIf e.KeyCode = Keys.Enter AndAlso Not Me.txtMsgBody.Focused Then
            lblOk_MouseDown(Me.lblOk, Nothing)
        End If
    End Sub
#End Region 'Events

End Class
