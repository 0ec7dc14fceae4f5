' Builds an email campaign or autoresponder from the host's processed HTML and sends it to a
' remote campaign service, then reports progress on a custom-drawn label. RunCampaignExport runs
' on MainWorker. It hooks HandleImageDestination into the host's image event, so every image met
' while GetProcessedHtml runs is saved to the temp folder, uploaded through UploadImage, and given
' its remote URL. After that, one JSON request creates or revises the campaign, and any failure
' ends up in CurrentRequest.ErrorMessage. MeasureExportedSize runs on ReportWorker and follows the
' same HTML pass, but only measures the HTML and image sizes into ImageCounters. OnOkClicked
' checks the login with ValidateCredentials before saving it.
Imports Newtonsoft.Json
Imports System.Net
Imports System.IO
Imports System.Text
Imports msplugin.clsMsPlugin
Imports System.ComponentModel
Imports System.Web.Script.Serialization
Partial Public Class frmExportQuameRia
  Inherits System.Windows.Forms.Form


#Region " Delegates  "



  ''' <summary>
  ''' Runs on the MainWorker thread, so the only result handed back is CurrentRequest: CampaignId
  ''' for new items, or ErrorMessage on failure.
  ''' </summary>
  Private Sub RunCampaignExport(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles MainWorker.DoWork

    Dim oExportBackgroundWorker As BackgroundWorker
    oExportBackgroundWorker = sender

    Try

      ' Resets the shared step counter before each export, because this worker and
      ' MeasureExportedSize both set it to 0 at start.
      ProcessingStep = 0

      ' The handler must be attached before GetProcessedHtml, because that call raises
      ' ProcessImageDestination once per image. The Finally block detaches it again, so a later
      ' ReportWorker run does not upload images as well.
      AddHandler _pluginHost.ProcessImageDestination, AddressOf HandleImageDestination
      ' Both counters are cleared here. OnExportProgressChanged then rebuilds them from the
      ' reports this run sends.
      ProgressValue = 0
      ProgressMaximum = 0


      Dim srcHtml As String

      srcHtml = _pluginHost.GetProcessedHtml(SourceDocument,
                                             IsRightToLeftDocument,
                                             PhysicalBodyWidth,
                                             IMelroliaExportPlugin.MelroliaPluginEnum.Infographic,
                                             "QuameRia")

      If srcHtml = String.Empty Then
        Return
      End If

      CurrentRequest.Html = srcHtml

      ' A report of -1 tells OnExportProgressChanged that the HTML pass is over. It counts as the
      ' last step after the image reports, each of which is sent as TotImages + 1.
      oExportBackgroundWorker.ReportProgress(-1)

      Dim myJSON As String = String.Empty
      Dim uriAPI As Uri = Nothing
      Dim apiMethod As String = String.Empty

      ' Each kind builds its own request type, but all four are sent as a POST. New items get a
      ' generated name from BuildCampaignName, while revisions keep the name of _selectedCampaign.
      ' ApiBaseUrl is read again for each URL built here.
      Select Case CurrentRequest.Kind

        Case ExportRequest.ExportKind.NewCampaign
          uriAPI = New Uri(ApiBaseUrl & "/campaigns/" & CurrentRequest.UserName & "/instances/" & CurrentRequest.Password)
          apiMethod = "POST"
          Dim newCampaignRequest As New QuameRiaNewCampaignInstance
          With newCampaignRequest.instance_in
            .name = BuildCampaignName(True)
            .subject = CampaignSubject
            .html_body = srcHtml
            .text_body = PlainTextBody
            .pre_header = PreHeaderText
          End With
          myJSON = JsonConvert.SerializeObject(newCampaignRequest, Formatting.Indented)

        Case ExportRequest.ExportKind.ModifyCampaign
          uriAPI = New Uri(ApiBaseUrl & "/campaigns/" & CurrentRequest.CampaignId & "/latest/" & CurrentRequest.UserName & "/instances/" & CurrentRequest.Password & "/revisions")
          apiMethod = "POST"
          Dim modifyCampaignRequest As New QuameRiaModifyCampaignInstance
          With modifyCampaignRequest.instance_in
            ' CampaignId must hold a numeric id here. CInt throws otherwise, and the Catch turns that
            ' into the ErrorMessage text.
            .id = CInt(CurrentRequest.CampaignId)
            ' A revision sends the current name of the selected campaign, so exporting never
            ' renames an existing item.
            .name = _selectedCampaign.name
            .subject = CampaignSubject
            .html_body = srcHtml
            .text_body = PlainTextBody
            .pre_header = PreHeaderText
            .campaign.id = CInt(CurrentRequest.CampaignId)
          End With
          myJSON = JsonConvert.SerializeObject(modifyCampaignRequest, Formatting.Indented)

        Case ExportRequest.ExportKind.ModifyAutoresponder
          uriAPI = New Uri(ApiBaseUrl & "/campaigns/" & CurrentRequest.CampaignId & "/latest/" & CurrentRequest.UserName & "/instances/" & CurrentRequest.Password & "/revisions")
          apiMethod = "POST"
          Dim modifyAutoresponderRequest As New QuameRiaModifyAutoresponderInstance
          With modifyAutoresponderRequest.instance_in
            ' The same numeric id fills both the instance id and the nested autoresponder id, just
            ' as in the campaign branch above.
            .id = CInt(CurrentRequest.CampaignId)
            .name = _selectedCampaign.name
            .subject = CampaignSubject
            .html_body = srcHtml
            .text_body = PlainTextBody
            .pre_header = PreHeaderText
            .autoresponder.id = CInt(CurrentRequest.CampaignId)
          End With
          myJSON = JsonConvert.SerializeObject(modifyAutoresponderRequest, Formatting.Indented)


        Case ExportRequest.ExportKind.NewAutoreponder
          uriAPI = New Uri(ApiBaseUrl & "/campaigns/" & CurrentRequest.UserName & "/instances/" & CurrentRequest.Password)
          apiMethod = "POST"
          Dim newAutoresponderRequest As New QuameRiaNewAutoresponderInstance
          With newAutoresponderRequest.instance_in
            .name = BuildCampaignName(False)
            .subject = CampaignSubject
            .html_body = srcHtml
            .text_body = PlainTextBody
            .pre_header = PreHeaderText
          End With
          myJSON = JsonConvert.SerializeObject(newAutoresponderRequest, Formatting.Indented)
      End Select


      ' Every kind funnels into this single call. An unmatched Kind would leave uriAPI as Nothing
      ' and myJSON empty.
      Dim strResponse As String = SendRequest(uriAPI, apiMethod, myJSON)

      ' The response is checked separately for each kind. Only the create kinds read an id back
      ' from it. The modify kinds just check the status.
      Select Case CurrentRequest.Kind

        Case ExportRequest.ExportKind.NewCampaign, ExportRequest.ExportKind.NewAutoreponder
          Dim strType = "campaign"

          If CurrentRequest.Kind = ExportRequest.ExportKind.NewAutoreponder Then
            strType = "autoresponder"
          End If

          If strResponse = String.Empty Then
            Throw New Exception(ExportHelpers.GetLocalizedString("There was an error creating QuameRia " & strType & ". Please try again.", New String() {}))
          Else

            Dim oResult As QuameRiaCampaignResponse

            ' The response text is turned back into UTF-8 bytes and read through a stream, so
            ' Json.NET's stream-based Deserialize can be used. NullValueHandling.Ignore leaves
            ' fields that come back as null at their defaults.
            Using mstream As New MemoryStream(Encoding.UTF8.GetBytes(strResponse))
              Using mReader As TextReader = New StreamReader(mstream)
                Dim serializer As JsonSerializer = New JsonSerializer
                serializer.NullValueHandling = NullValueHandling.Ignore
                oResult = serializer.Deserialize(mReader, GetType(QuameRiaCampaignResponse))
              End Using
            End Using

            If oResult Is Nothing Then
              Throw New Exception(ExportHelpers.GetLocalizedString("There was an error creating QuameRia " & strType & ". Please try again.", New String() {}))
            Else
              ' ToUpper makes the status check case-insensitive, so "ok" and "Ok" count as success
              ' too.
              If oResult.status.ToUpper <> "OK" Then

                ' An empty message from the service is replaced with a generic one, so the ErrorMessage
                ' text is never blank.
                If oResult.message = String.Empty Then
                  oResult.message = ExportHelpers.GetLocalizedString("There was an error with the QuameRia API", New String() {})
                End If
                Throw New Exception(oResult.message)

              Else
                ' On success, CampaignId is overwritten with the id the service returned for the new
                ' campaign or autoresponder.
                CurrentRequest.CampaignId = oResult.id
              End If
            End If

          End If

        Case ExportRequest.ExportKind.ModifyCampaign, ExportRequest.ExportKind.ModifyAutoresponder

          Dim strType = "campaign"

          If CurrentRequest.Kind = ExportRequest.ExportKind.ModifyAutoresponder Then
            strType = "autoresponder"
          End If


          If strResponse = String.Empty Then
            Throw New Exception("There was an error modifying the QuameRia " & strType & ExportHelpers.GetLocalizedString(". Please try again.", New String() {}))
          Else

            Dim oResult As QuameRiaCampaignResponse

            Using mstream As New MemoryStream(Encoding.UTF8.GetBytes(strResponse))
              Using mReader As TextReader = New StreamReader(mstream)
                Dim serializer As JsonSerializer = New JsonSerializer
                serializer.NullValueHandling = NullValueHandling.Ignore
                oResult = serializer.Deserialize(mReader, GetType(QuameRiaCampaignResponse))
              End Using
            End Using

            If oResult Is Nothing Then
              Throw New Exception("There was an error modifying the QuameRia " & strType & ExportHelpers.GetLocalizedString(". Please try again.", New String() {}))
            Else
              ' A successful revision changes nothing locally. CurrentRequest.CampaignId already
              ' holds the id used in the URL.
              If oResult.status.ToUpper <> "OK" Then

                If oResult.message = String.Empty Then
                  oResult.message = ExportHelpers.GetLocalizedString("There was an error with the QuameRia API", New String() {})
                End If
                Throw New Exception(oResult.message)

              End If
            End If
          End If

      End Select

    Catch ex As Exception
      ' Failures are not rethrown from the worker thread. The message is kept in
      ' CurrentRequest.ErrorMessage for the caller to read. An empty HTML result returns early and leaves
      ' ErrorMessage unchanged.
      CurrentRequest.ErrorMessage = ex.Message
    Finally
      ' Runs on both success and failure, so the image handler never stays attached to the host
      ' event after the export.
      RemoveHandler _pluginHost.ProcessImageDestination, AddressOf HandleImageDestination
    End Try


  End Sub

  ''' <summary>
  ''' Called by the host once per image during RunCampaignExport. It replaces the image with a
  ''' remote URL, or cancels the image with a description when something fails.
  ''' </summary>
  Private Sub HandleImageDestination(ByVal sender As Object, ByVal e As ImageDestinationEventArgs)

    Try

      'Operation cancelled
      If _cancelRequested Then
        ' Setting Cancel instead of throwing lets the host stop processing images when the user
        ' has asked to cancel.
        e.Cancel = True
        Return
      End If

      ' The maximum is reported as TotImages + 1 to leave room for the -1 HTML step. With 3 images
      ' the maximum becomes 4: the images move ProgressValue to 1, 2 and 3, and the final -1
      ' brings it to 4, which shows "Done!".
      MainWorker.ReportProgress(e.TotImages + 1)

      Dim dstImageFile As String

      ' The image is first written to the temp folder, because UploadImage streams its bytes from
      ' a file path.
      dstImageFile = SaveImageFile(e, My.Computer.FileSystem.SpecialDirectories.Temp)

      dstImageFile = UploadImage(ApiBaseUrl & "/campaigns/" & CurrentRequest.UserName & "/instances/" & CurrentRequest.Password, dstImageFile, "Images." & e.Extension)

      ' UploadImage returns an empty string when reading the response fails, so this check turns
      ' that silent result into a cancelled image.
      If dstImageFile = String.Empty Then Throw New Exception("Upload error")

      If ExportProtocol = IMelroliaExportPlugin.MelroliaExportProtocol.Http Then
        dstImageFile = dstImageFile.Replace("https://", "http://")
      Else
        dstImageFile = dstImageFile.Replace("http://", "https://")
      End If

      e.FilePath = dstImageFile

    Catch ex As Exception
      e.ErrorDescription = ex.Message
      e.Cancel = True
    End Try

  End Sub

#End Region

  ''' <summary>
  ''' A quameria_ext.dll.config file in the application folder overrides the built-in endpoint. Only
  ''' the EndPointAPI value from the first row of the first table is read. The file is read again on
  ''' every access, including once per uploaded image.
  ''' </summary>
  Private ReadOnly Property ApiBaseUrl As String
    Get
      Dim appName As String = My.Computer.FileSystem.CombinePath(My.Application.Info.DirectoryPath, "quameria_ext.dll.config")
      Dim strResult As String
      If IO.File.Exists(appName) Then
        Using ads As DataSet = New DataSet
          ads.ReadXml(appName, XmlReadMode.Auto)
          strResult = ads.Tables(0).Rows(0)("EndPointAPI")
        End Using
      Else
        ' Without the config file, the endpoint comes from ExportHelpers.DecryptString over a
        ' fixed byte table.
        strResult = ExportHelpers.DecryptString(New Byte() {38, 184, 22, 17, 79, 66, 61, 255, 109, 26, 49, 231, 74, 166, 1, 220, 4, 247, 70, 24, 190, 138, 205, 232, 172, 116, 108, 33, 249, 228, 114, 0, 103, 108, 75, 32, 68, 188, 251, 244, 1, 84, 3, 207, 214, 115, 229, 209, 215, 7, 250, 60, 64, 18, 209, 246})
      End If
      Return strResult
    End Get
  End Property

  Private ReadOnly Property ApiKeyName As String
    Get
      Return ExportHelpers.DecryptString(New Byte() {38, 184, 22, 17, 79, 66, 61, 255, 109, 26, 49, 231, 74, 166, 1, 220, 4, 247, 70, 24, 190, 138, 205, 232, 255, 207, 247, 129, 173, 219, 90, 39, 128, 158, 67, 225, 250, 234, 17, 205, 136, 5, 158, 85, 52, 234, 248, 52})
    End Get
  End Property

  Private ReadOnly Property ApiSecretName As String
    Get
      Return ExportHelpers.DecryptString(New Byte() {38, 184, 22, 17, 79, 66, 61, 255, 109, 26, 49, 231, 74, 166, 1, 220, 4, 247, 70, 24, 190, 138, 205, 232, 184, 205, 127, 110, 24, 150, 134, 100, 110, 107, 167, 168, 144, 60, 192, 47, 29, 33, 120, 191, 118, 122, 10, 120})
    End Get
  End Property

  Private ReadOnly Property LoginEndpoint As String
    Get
      ' Used by ValidateCredentials as the address of the JSON login request.
      Return ExportHelpers.DecryptString(New Byte() {38, 184, 22, 17, 79, 66, 61, 255, 109, 26, 49, 231, 74, 166, 1, 220, 4, 247, 70, 24, 190, 138, 205, 232, 130, 191, 193, 9, 90, 87, 199, 146, 16, 243, 153, 179, 11, 76, 242, 49})
    End Get
  End Property


  'Get customized quameria campaign name
  Private Function BuildCampaignName(ByVal newCampaign As Boolean) As String

    ' The name is the application title, the localized word for the item type, and the current
    ' time, joined by hyphens. The time is formatted as day-abbreviated month-two-digit year, then
    ' 12-hour hours.minutes.seconds with no AM/PM marker.
    Select Case newCampaign

      Case True
        Return My.Application.Info.Title & "-" & ExportHelpers.GetLocalizedString("campaign", New String() {}) & "-" & Format(Now, "dd-MMM-yy hh.mm.ss")
      Case Else
        Return My.Application.Info.Title & "-" & ExportHelpers.GetLocalizedString("autoresponder", New String() {}) & "-" & Format(Now, "dd-MMM-yy hh.mm.ss")
    End Select

  End Function

  ''' <summary>
  ''' Stores value in target and returns it in one step. This lets the read loop in UploadImage
  ''' assign and test bytesRead inside a single While condition, which a plain VB assignment cannot
  ''' do.
  ''' </summary>
  Private Function AssignValue(Of T)(ByRef target As T, ByVal value As T) As T
    target = value
    Return value
  End Function

  ''' <summary>
  ''' Posts one file as a multipart/form-data body and returns the url field from the JSON reply. It
  ''' returns an empty string when anything after the request is sent fails. Errors while opening or
  ''' writing the request stream reach the caller.
  ''' </summary>
  Private Function UploadImage(ByVal uploadUrl As String, ByVal pathToFile As String, ByVal uploadName As String) As String

    'Catch the correct path to the uploaded file
    Dim pathToUploadedFile As String = String.Empty

    ' The boundary is "what" plus the current tick count in hex. If Ticks were 255, the boundary
    ' would be "whatff". It only needs to be unlikely to appear inside the image bytes.
    Dim fileNameWithAppendedRandomString = "what" & DateTime.Now.Ticks.ToString("x")

    Dim boundaryText As String = fileNameWithAppendedRandomString

    ' The opening delimiter starts with CRLF and "--", as multipart framing requires. The closing
    ' trailer below adds a final "--" after the same boundary.
    Dim boundaryBytes As Byte() = Encoding.ASCII.GetBytes(vbCrLf + "--" + boundaryText + vbCrLf)

    Dim uploadRequest = CType(WebRequest.Create(uploadUrl), HttpWebRequest)
    uploadRequest.ContentType = "multipart/form-data; boundary=" & boundaryText
    uploadRequest.Method = "POST"
    uploadRequest.KeepAlive = True
    uploadRequest.Credentials = CredentialCache.DefaultCredentials

    Using requestStream As Stream = uploadRequest.GetRequestStream()
      requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)

      ' The filename sent in the part header comes from uploadName, not the local temp path. The
      ' form field name is fixed as "image".
      Dim formitem As String = String.Format("Content-Disposition: form-data; name=""{0}""; filename=""{2}""" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf, "image", pathToFile, uploadName)
      Dim formitembytes As Byte() = Encoding.UTF8.GetBytes(formitem)
      requestStream.Write(formitembytes, 0, formitembytes.Length)


      Using sourceStream As New IO.FileStream(pathToFile, IO.FileMode.Open, IO.FileAccess.Read)
        Const bufferSize As Integer = 4096
        Dim buffer As Byte() = New Byte(bufferSize - 1) {}
        Dim bytesRead As Integer = 0

        ' Copies the file in 4096-byte chunks until Read returns 0. Only bytesRead bytes of each
        ' chunk are written, so a short final read adds no stale buffer data.
        While AssignValue(bytesRead, sourceStream.Read(buffer, 0, buffer.Length)) <> 0
          requestStream.Write(buffer, 0, bytesRead)
        End While
        sourceStream.Close()
      End Using

      Dim trailer As Byte() = Encoding.ASCII.GetBytes(vbCrLf + "--" + boundaryText + "--" + vbCrLf)
      requestStream.Write(trailer, 0, trailer.Length)

      requestStream.Close()
    End Using

    Dim serverResponse As WebResponse = Nothing

    Try

      serverResponse = uploadRequest.GetResponse()

      Dim uploadResponse As HttpWebResponse = TryCast(serverResponse, HttpWebResponse)

      If uploadResponse Is Nothing Then
        Throw New Exception(ExportHelpers.GetLocalizedString("Invalid server response", New String() {}))
      Else
        ' Any status other than 200 is treated as a failure, even other success codes.
        If uploadResponse.StatusCode <> HttpStatusCode.OK Then
          Throw New Exception(ExportHelpers.GetLocalizedString("Unable to retrieve server response. Status Code: ", New String() {"QuameRia"}))
        End If
      End If

      Dim szJson As String = String.Empty

      Using responseStream As Stream = serverResponse.GetResponseStream()
        Using responseReader As New StreamReader(responseStream)
          szJson = responseReader.ReadToEnd()
        End Using
      End Using

      ' The reply is parsed with JavaScriptSerializer into QuameRiaImageUploadResponse, and only
      ' its url field is used.
      Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
      Dim objImageUploadResponse As QuameRiaImageUploadResponse = serializer.Deserialize(Of QuameRiaImageUploadResponse)(szJson)

      'Read the upload file response from the server
      If objImageUploadResponse Is Nothing Then
        Throw New Exception(ExportHelpers.GetLocalizedString("There was an error uploading the file. Please try again.", New String() {"QuameRia"}))
      Else
        pathToUploadedFile = objImageUploadResponse.url
      End If

    Catch ex As Exception

    Finally
      ' The response is closed in every case, so the connection that KeepAlive holds open is
      ' released.
      If Not serverResponse Is Nothing Then
        serverResponse.Close()
        serverResponse = Nothing
      End If
      uploadRequest = Nothing
    End Try

    Return pathToUploadedFile


  End Function

  ''' <summary>
  ''' Runs on the UI thread for each MainWorker report. Every report, whatever its value, moves
  ''' ProgressValue forward by one.
  ''' </summary>
  Private Sub OnExportProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles MainWorker.ProgressChanged

    Try


      Dim loadProgress As Integer = e.ProgressPercentage
      Dim newTextProgress As String = String.Empty

      ''report load html pending
      If loadProgress = -1 Then

        ' When there are no images, no maximum was ever reported, so the HTML step alone sets it
        ' to 1. The single -1 report then takes the value to 1 of 1.
        If ProgressMaximum = 0 Then ProgressMaximum = 1

      Else

        Dim loadSizeProgress As Integer = e.ProgressPercentage

        ' Reports of 0 or less, other than -1, still count as a step but leave the maximum as it
        ' is.
        If loadSizeProgress > 0 Then
          ProgressMaximum = e.ProgressPercentage
        End If

      End If

      ProgressValue += 1
      newTextProgress = ExportHelpers.GetLocalizedString("Processing and uploading", New String() {}) & "... " & ProgressValue & " of " & ProgressMaximum

      ' When the last step is reached, the "n of m" text is replaced by the localized done
      ' message.
      If ProgressValue = ProgressMaximum Then
        newTextProgress = ExportHelpers.GetLocalizedString("Done!", New String() {})
      End If

      UploadProgressLabel.Text = newTextProgress

      ' Refreshing the layout repaints the label, which triggers PaintProgressBar to draw the bar
      ' below the text.
      ButtonLayout.Refresh()

    Catch


    End Try

  End Sub

  ''' <summary>
  ''' Draws a thin progress line at a scaled height of 24 pixels inside the label. An accent-colored
  ''' track spans the full width, with an orange filled part over it.
  ''' </summary>
  Private Sub PaintProgressBar(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles UploadProgressLabel.Paint

    Try

      Dim uControl As Label
      uControl = TryCast(sender, Label)

      If uControl Is Nothing Then Exit Sub

      If ProgressMaximum = 0 Then Exit Sub

      Dim fdone, ftot As Integer

      fdone = ProgressValue
      ftot = ProgressMaximum

      ' If more steps were counted than the maximum allows, ProgressValue is clamped, so the width
      ' below never overshoots.
      If fdone > ftot Then
        ProgressValue = ProgressMaximum
      End If

      ''draw pending background
      Dim yPos As Integer = CInt(ExportHelpers.ToScaledPixels(24))
      Dim controlWidth As Integer = uControl.Width
      ' The filled width is proportional. A 200-pixel label with a maximum of 4 and a value of 3
      ' gives 200 / 4 * 3 = 150 pixels.
      Dim wP As Integer = CInt(controlWidth / ProgressMaximum * ProgressValue)

      If wP > controlWidth Then
        wP = controlWidth
      End If

      Dim ptO As Point = New Point(0, yPos)

      'Aggiorna progress pending
      Using pnPen As Pen = New Pen(_accentColor)
        pnPen.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset
        pnPen.Width = ExportHelpers.ToScaledPixels(1)
        e.Graphics.DrawLine(pnPen, ptO, New Point(controlWidth, yPos))
      End Using

      If wP = 0 Then Return

      'Aggiorna progress load
      Using pn As Pen = New Pen(ExportHelpers.WarningOrange)
        pn.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset
        pn.Width = ExportHelpers.ToScaledPixels(1)

        ' In right-to-left layouts the filled part grows from the right edge, so wP is measured
        ' back from controlWidth.
        If ExportHelpers.IsRightToLeft Then
          e.Graphics.DrawLine(pn, New Point(controlWidth - wP, yPos), New Point(controlWidth, yPos))
        Else
          e.Graphics.DrawLine(pn, ptO, New Point(wP, yPos))
        End If
      End Using

      ' The taskbar progress is only updated when some progress exists, because wP = 0 returns
      ' before this point.
      _pluginHost.Win7TaskBarProgress(ProgressValue, ProgressMaximum)

    Catch

    End Try

  End Sub

  ''' <summary>
  ''' Both boxes must hold text after trimming before any network call is made. Values are trimmed
  ''' again for validation and saving, so surrounding spaces are never stored.
  ''' </summary>
  Private Sub OnOkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles StoreLabel.Click
    'Validate fields
    If LoginUsernameBox.Text.Trim = String.Empty Then
      LoginUsernameBox.Focus()
      _pluginHost.HostMsgBox(Me, ExportHelpers.GetLocalizedString("Please insert your {0} e-mail", New String() {"QuameRia"}), IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Exclamation)
      Exit Sub
    ElseIf LoginPasswordBox.Text.Trim = String.Empty Then
      LoginPasswordBox.Focus()
      _pluginHost.HostMsgBox(Me, ExportHelpers.GetLocalizedString("Please insert your QuameRia password", New String() {}), IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Exclamation)
      Exit Sub
    End If

    If ValidateCredentials(LoginUsernameBox.Text.Trim(),
                           LoginPasswordBox.Text.Trim()) Then
      ' The form fields are set only after the server accepts the login, so SaveCredentials always
      ' works with validated values.
      CredentialsValidated = True
      SavedPassword = LoginPasswordBox.Text.Trim()
      SavedUserName = LoginUsernameBox.Text.Trim()

      Dim ErrorMessage As String = String.Empty

      If SaveCredentials(ErrorMessage) Then
        _pluginHost.HostMsgBox(Me, ExportHelpers.GetLocalizedString("You don't have at least one campaign or autoresponder to export to: please create at least one campaign in your QuameRia panel", New String() {}), IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Information)
        Close()
      Else
        ' SaveCredentials reports its failure through the ByRef ErrorMessage, and the form stays
        ' open.
        _pluginHost.HostMsgBox(Me, ErrorMessage, IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
      End If

    End If
  End Sub

  ''' <summary>
  ''' Posts the username, password and application description as JSON to LoginEndpoint. It returns
  ''' True only for an HTTP 200 reply. Failures are shown in a host message box rather than passed
  ''' to the caller.
  ''' </summary>
  Private Function ValidateCredentials(ByVal email As String, ByVal password As String) As Boolean

    Dim result As Boolean = False

    Dim response As WebResponse = Nothing

    Try

      Cursor = Cursors.WaitCursor

      Dim oldEnable As Boolean = False

      ' The form is disabled during the blocking request to prevent a second click. The Finally
      ' block always enables it again.
      Enabled = oldEnable


      Dim apiURL = New Uri(LoginEndpoint)

      Dim myJSON As String = JsonConvert.SerializeObject(New QuameRiaCredentials With {.username = email, .password = password, .app_id = My.Application.Info.Description})


      Dim encJSON As Byte() = System.Text.Encoding.UTF8.GetBytes(myJSON)
      Dim webReq As WebRequest = WebRequest.Create(apiURL)

      TryCast(webReq, HttpWebRequest).ContentType = "application/json"
      TryCast(webReq, HttpWebRequest).Accept = "application/json"

      webReq.Method = "POST"
      webReq.ContentLength = encJSON.Length

      Using reqStream As IO.Stream = webReq.GetRequestStream()
        reqStream.Write(encJSON, 0, encJSON.Length)
        reqStream.Close()
      End Using

      Dim httpResp As HttpWebResponse = Nothing

      Try

        'This instruction prevent 304 error
        webReq.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.BypassCache)
        response = webReq.GetResponse()

      Catch ex As WebException

        ' GetResponse throws for HTTP error statuses. Taking ex.Response keeps the status code, so
        ' a rejected login gets the credentials message. A network failure with no response gets
        ' "Invalid server response" instead.
        response = ex.Response
        httpResp = TryCast(response, HttpWebResponse)

      End Try

      If httpResp Is Nothing Then
        httpResp = TryCast(response, HttpWebResponse)
      End If

      If httpResp Is Nothing Then
        Throw New Exception(ExportHelpers.GetLocalizedString("Invalid server response", New String() {}))
      End If

      If httpResp.StatusCode <> HttpStatusCode.OK Then
        Throw New Exception(ExportHelpers.GetLocalizedString("Unable to retrieve user data, please check your e-mail or api credentials", New String() {}))
      Else
        result = True
      End If


    Catch ex As Exception
      Cursor = Cursors.Default
      _pluginHost.HostMsgBox(Me, ex.Message, IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
    Finally
      ' The response is closed on every path, including error replies taken from the WebException.
      If Not response Is Nothing Then
        response.Close()
        response = Nothing
      End If


      Cursor = Cursors.Default

      Enabled = True
    End Try

    Return result


  End Function

  ''' <summary>
  ''' Runs on ReportWorker to estimate the export size without uploading anything. Failures go into
  ''' e.Result as the exception instead of being thrown.
  ''' </summary>
  Private Sub MeasureExportedSize(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles ReportWorker.DoWork

    Dim oTempPath As String

    Try

      ProcessingStep = 0

      'Change image destinations
      AddHandler _pluginHost.ProcessImageDestination, AddressOf HandleExternalImage

      Dim srcHtml As String

      srcHtml = _pluginHost.GetProcessedHtml(SourceDocument,
                                             IsRightToLeftDocument,
                                             PhysicalBodyWidth,
                                             IMelroliaExportPlugin.MelroliaPluginEnum.Infographic,
                                             "QuameRia")

      oTempPath = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.Temp, "quameria-campaign.html")
      ' The HTML is written to a temp file only to read its on-disk byte length, which reflects
      ' the encoding WriteAllText uses. The file is then deleted.
      File.WriteAllText(oTempPath, srcHtml)

      Dim fInfo As FileInfo
      fInfo = New FileInfo(oTempPath)

      ImageCounters.HtmlSize = fInfo.Length

      File.Delete(oTempPath)

    Catch ex As Exception
      e.Result = ex
    Finally
      RemoveHandler _pluginHost.ProcessImageDestination, AddressOf HandleExternalImage
    End Try

  End Sub

  ''' <summary>
  ''' Uses the same step counting as OnExportProgressChanged but repaints CompressionPanel instead
  ''' of the label.
  ''' </summary>
  Private Sub OnImageProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles ReportWorker.ProgressChanged
    Try 'it prevents crash if the panel is destroyed when this event is fired causing a crash

      Dim loadProgress As Integer = e.ProgressPercentage
      ''report load html pending
      If loadProgress = -1 Then

        If ProgressMaximum = 0 Then ProgressMaximum = 1

      ElseIf e.ProgressPercentage > 0 Then

        ProgressMaximum = e.ProgressPercentage

      End If

      ProgressValue += 1

      CompressionPanel.Refresh()


    Catch

    End Try
  End Sub

  ''' <summary>
  ''' Called once per image while MeasureExportedSize runs. It updates ImageCounters and uses a temp
  ''' copy of the image to get its size.
  ''' </summary>
  Private Sub HandleExternalImage(sender As Object, e As ImageDestinationEventArgs)


    Try

      ImageCounters.ExternalImageCount = e.TotExternalImages

      ' Extensions are matched with their leading dot and in any case, so ".PNG" counts as PNG.
      ' Other types are not counted here.
      If e.Extension.ToLower = ".png" Then
        ImageCounters.PngCount += 1
      ElseIf e.Extension.ToLower = ".jpg" Then
        ImageCounters.JpegCount += 1
      End If

      'Operation cancelled
      If _cancelRequested Then
        e.Cancel = True
        Return
      End If

      ImageCounters.ProcessedImageCount += 1
      ImageCounters.Depth += 1

      ' Unlike the upload handler, this reports TotImages without the extra HTML step.
      ReportWorker.ReportProgress(e.TotImages)

      Dim dstImageFile As String

      dstImageFile = SaveImageFile(e, My.Computer.FileSystem.SpecialDirectories.Temp)


      Dim fInfo As FileInfo
      fInfo = New FileInfo(dstImageFile)

      ImageCounters.ImagesSize += fInfo.Length

      ' FilePath is set to the temp path even though that file is deleted next, because this pass
      ' only needs the measured size.
      e.FilePath = dstImageFile

      File.Delete(dstImageFile)

    Catch ex As Exception
      e.ErrorDescription = ex.Message
      e.Cancel = True

    End Try

  End Sub
End Class
