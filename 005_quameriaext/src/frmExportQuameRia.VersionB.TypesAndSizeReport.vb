' Defines plain data classes for a remote campaign service (login, redirect, campaign create and
' update, autoresponder, image upload response), an export item descriptor and progress state,
' plus the form handlers that start an export, prepare images and draw progress. StartExport
' zeroes the shared _exportProgress counters and only then starts RefreshWorker in the background.
' MeasureImageSize runs each image through ProcessImage into the temp folder, adds the output's
' byte length to the totals and deletes the file. DrawProgressBar2 reads _currentImage and
' _totalImages from that same structure to paint the bar and update taskbar progress.
Imports System.IO
Imports Newtonsoft.Json
Imports msplugin
Imports System.Drawing.Imaging
Imports System.Windows.Forms.ToolTip
Imports nQuant


Partial Public Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

#Region "Classes for Serialization"
    ''' <summary>
    ''' Most string fields start as an empty string rather than Nothing, so an unset value reads as
    ''' empty text instead of a null reference.
    ''' </summary>
    <Serializable()> _
    Public Class QuameRiaOneTimeLoginRequest
        Public username As String = ""
        Public password As String = ""
    End Class
    <Serializable()> _
    Public Class QuameRiaOneTimeLoginResponse
        Public status As String = ""
        Public value As String = ""
    End Class
    <Serializable()> _
    Public Class QuameRiaRedirectRequest
        Public token As String = ""
        Public type As String = ""
        Public id As String = ""
    End Class

    <Serializable()> _
    Private Class QuameRiaCampaignStatus
        ''' <summary>
        ''' A new campaign carries the status "draft" unless the caller changes it.
        ''' </summary>
        Public status As String = "draft"
    End Class

    <Serializable()> _
    Private Class QuameRiaNewCampaign
        Public campaign As QuameRiaCampaignStatus = New QuameRiaCampaignStatus()
        Public name As String = ""
        Public html_body As String = ""
        Public type As String = "regular"
    End Class

    ''' <summary>
    ''' Has no members, so an instance is an empty nested object; QuameRiaNewResponder uses one for
    ''' its autoresponder member.
    ''' </summary>
    <Serializable()> _
    Private Class QuameRiaAutoResponderDummy

    End Class

    <Serializable()> _
    Private Class QuameRiaNewResponder
        Public autoresponder As QuameRiaAutoResponderDummy = New QuameRiaAutoResponderDummy
        Public name As String = ""
        Public subject As String = ""
        Public html_body As String = ""
        Public type As String = "followup"
    End Class

    <Serializable()> _
    Private Class QuameRiaCampaignResponse
        Public status As String = ""
        Public id As String = ""
        Public message As String = ""
    End Class

    <Serializable()> _
    Private Class QuameRiaCredentials
        Public username As String = ""
        Public password As String = ""
        Public app_id As String = ""
    End Class

    <Serializable()> _
    Public Class QuameRiaUpdateCampaign
        Public html_body As String = ""
        ''' <summary>
        ''' The update mode defaults to "replace".
        ''' </summary>
        Public mode As String = "replace"
    End Class

    <Serializable()> _
    Public Class QuameRiaCampaign

        Public id As String = ""
        Public sender_id As String = ""
        Public name As String = ""
        Private m_sDate As String = ""
        ''' <summary>
        ''' The setter stores the trimmed text, with Nothing becoming "", and then tries to build
        ''' TextDate from a "yyyy-MM-dd..." prefix. For example, "2015-03-07 10:00" gives Val 2015,
        ''' month "03" and day "07", so TextDate becomes "March 7, 2015". A year outside 2014–2100,
        ''' a month outside 1–12, a day outside 1–31, or text too short for Substring leaves
        ''' TextDate at its previous value; the Substring exception is swallowed.
        ''' </summary>
        Public Property [date] As String
            Get
                Return m_sDate
            End Get
            Set(value As String)
                m_sDate = If(value, "").Trim

                Try
                    If m_sDate = "" Then Exit Property

                    Dim iYear As Integer = Val(m_sDate)
                    If iYear < 2014 OrElse iYear > 2100 Then Exit Property

                    Dim iMonth As Integer = Val(m_sDate.Substring(5, 2))
                    If iMonth < 1 OrElse iMonth > 12 Then Exit Property

                    Dim iDay As Integer = Val(m_sDate.Substring(8, 2))
                    If iDay < 1 OrElse iDay > 31 Then Exit Property

                    ' DateSerial rolls an overlong day into the next month, so "2015-04-31" yields
                    ' "May 1, 2015".
                    Dim dtDate As Date = DateSerial(iYear, iMonth, iDay)
                    ' A fixed en-US culture keeps the month name in English whatever the machine's
                    ' culture is.
                    Dim nfinfo As Globalization.CultureInfo = New Globalization.CultureInfo("en-US")

                    m_sTextDate = dtDate.ToString("MMMM d, yyyy", nfinfo)

                Catch ex As Exception
                End Try

            End Set
        End Property

        Public reason As String = ""
        Public scheduled_time As String = ""
        Public timezone As String = ""
        Public status As String = ""
        Public recipients As String = ""
        Public opened As String = ""
        Public clicked As String = ""
        Public sent As String = ""
        Public has_recipients As String = ""

        Public FillBackground As Boolean = False

        Private m_sTextDate As String = ""
        Public ReadOnly Property TextDate As String
            Get
                Return m_sTextDate
            End Get
        End Property


        Public IsAutoResponder As Boolean = False

        ''' <summary>
        ''' Concatenating with "" turns a Nothing name into an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "" & name
        End Function

    End Class

    <Serializable()> _
    Private Class QuameRiaAutoresponder
        ''' <summary>
        ''' These fields have no initializers, so they stay Nothing until assigned, and ToString
        ''' below can return Nothing.
        ''' </summary>
        Public id As String
        Public name As String
        Public trigger_id As String
        Public active As String
        Public hours_delay As String
        Public sent_count_cache As String
        Public lists As String


        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class

    ''' <summary>
    ''' An immutable descriptor: the constructor sets the name, description and kind once, and the
    ''' read-only properties expose them. Kind is None unless the constructor is given another
    ''' value.
    ''' </summary>
    Private Class ExportItem
        Public Enum ExportKind
            None = 0
            Fit = 1
            Fill = 2
            Stretch = 3
            Crop = 4
        End Enum
        Private _userNameText As String = ""
        Private _passwordText As String = ""
        Private _kindCode As ExportKind = ExportKind.None
        Public Property Title As String
        Public Property Tag As String = ""
        Public CampaignId As String = ""
        Public ReadOnly Property Name As String
            Get
                Return _userNameText
            End Get
        End Property
        Public ReadOnly Property Description As String
            Get
                Return _passwordText
            End Get
        End Property
        Public ReadOnly Property Kind As ExportKind
            Get
                Return _kindCode
            End Get
        End Property
        Public Sub New(ByVal sName As String, sDescription As String, eKind As ExportKind)
            _userNameText = sName
            _passwordText = sDescription
            _kindCode = eKind
        End Sub
    End Class

#End Region

#Region "Class Declarations"
    <Serializable()> _
    Private Class QuameRiaImageUploadResponse
        Public status As String
        Public url As String
    End Class
#End Region

#Region "Private Fields"

    Private Enum CompressionLevel
        Low = 1
        Normal = 2
        High = 3
    End Enum

    Private Enum ExportStage
        Hidden = 0
        Starting = 1
        Running = 2
        Finishing = 3
        Done = 4
    End Enum

    ''' <summary>
    ''' Shared counters for one export run. Because this is a Structure, _exportProgress is updated
    ''' in place on the form field; copying it into a local would only change the copy.
    ''' </summary>
    Private Structure ExportProgress
        Dim _imagesDone As Integer
        Dim _totalBytes As Integer
        Dim _filesProcessed As Integer
        Dim _progressStep As Integer
        Dim _progressOffset As Integer
        Dim _totalImages As Integer
        Dim _currentImage As Integer
    End Structure

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Hides the previous result labels and locks the inputs before the background run, so the user
    ''' cannot change settings mid-export. If RefreshWorker is already busy, RunWorkerAsync throws,
    ''' and the Catch below restores the cursor and compression panel and reports the message.
    ''' </summary>
    Private Sub StartExport(ByVal sender As Object, ByVal e As EventArgs) Handles btnExport.Click
        Try
            ReportHtmlSize2Label.Visible = False
            ReportHtmlSizeValue2Label.Visible = False
            ReportImages2Label.Visible = False
            ReportImagesValue2Label.Visible = False
            ReportWeightTitle2Label.Visible = False
            ReportTotalSize2Label.Visible = False
            ReportResult2Label.Visible = False
            SiteExportLabel.Enabled = False
            CredentialsExportLabel.Enabled = False
            Compression2Panel.Enabled = False

            Me.Cursor = Cursors.WaitCursor

            LoadingPictureBox.Visible = True

            ' Every counter must be zero before RunWorkerAsync, because the worker and the paint
            ' handler read these values as soon as the run begins.
            _exportProgress._progressStep = 0
            _exportProgress._progressOffset = 0

            _exportProgress._totalImages = 0
            _exportProgress._currentImage = 0

            _exportProgress._totalBytes = 0
            _exportProgress._imagesDone = 0

            _exportProgress._filesProcessed = 0

            _pluginHost.Win7TaskBarInit()

            RefreshWorker.RunWorkerAsync()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Compression2Panel.Enabled = True
            _pluginHost.HostMsgBox(Me, ex.Message, msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.MY_OKOnly Or msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.MY_Critical)
        End Try


    End Sub


    ''' <summary>
    ''' Writes the image into the given directory as "image-N.ext", with N = ImageNumber + 1; for
    ''' example, image 0 with extension "png" becomes image-1.png. It then returns that path. Inline
    ''' Base64 data is decoded and saved with the current quality and encoder settings; a file
    ''' source is re-encoded, copied as-is, or copied and then quantized.
    ''' </summary>
    Private Function ProcessImage(e As msplugin.clsMsPlugin.ImageDestinationEventArgs, ByVal sImageUploadDirectory As String) As String

        Dim sFileName As String = My.Computer.FileSystem.CombinePath(sImageUploadDirectory, "image-" & (e.ImageNumber + 1) & "." & e.Extension)

        ' Under VB string comparison a Nothing Base64 equals String.Empty, so it also takes the
        ' file path branch.
        If e.Base64 <> String.Empty Then
            Dim img As Image = AppHelpers.ImageFromBase64(e.Base64)
            AppHelpers.SaveImage(img, sFileName, e.Extension, _jpegQuality, Me._encoderSettings)
            img.Dispose()
        Else

            ' With _jpegQuality at 75, a JPEG is copied byte for byte; any other value
            ' re-encodes it with its EXIF orientation applied.
            If e.Extension.ToLower = "jpg" AndAlso Me._jpegQuality <> 75 Then
                Using img As Image = Image.FromFile(e.FilePath)
                    ToolTipRenderer.ApplyExifOrientation(img)
                    AppHelpers.SaveImage(img, sFileName, e.Extension, _jpegQuality, Me._encoderSettings)
                End Using
            Else
                FileCopy(e.FilePath, sFileName)

                If e.Extension.ToLower = "png" AndAlso Me._encoderSettings > 0 Then

                    ' Quantizing goes to a separate GUID-named file because Image.FromFile keeps
                    ' sFileName locked until the image is disposed.
                    Dim sFileName_Temp As String = My.Computer.FileSystem.CombinePath(sImageUploadDirectory, Guid.NewGuid.ToString & "." & e.Extension)

                    Using imgSource As Image = Image.FromFile(sFileName)
                        ToolTipRenderer.ApplyExifOrientation(imgSource)

                        If System.IO.File.Exists(sFileName_Temp) = True Then File.Delete(sFileName_Temp)
                        AppHelpers.SaveQuantizedPng(sFileName_Temp, imgSource)
                    End Using

                    ' This runs after the Using block has released the lock on sFileName; only
                    ' then is the original replaced by the quantized copy.
                    File.Delete(sFileName)
                    File.Copy(sFileName_Temp, sFileName)

                    File.Delete(sFileName_Temp)
                End If
            End If

        End If

        GC.Collect()

        Return sFileName

    End Function

    ''' <summary>
    ''' Produces the real output file in the system temp folder only to measure its size, then
    ''' deletes it. ProcessImage reads e.FilePath before the assignment below, so the original
    ''' source is processed.
    ''' </summary>
    Private Sub MeasureImageSize(ByVal e As clsMsPlugin.ImageDestinationEventArgs)
        Dim sFileName As String = ProcessImage(e, My.Computer.FileSystem.SpecialDirectories.Temp)
        Dim fFileInfo As FileInfo = New FileInfo(sFileName)
        e.FilePath = sFileName
        _exportProgress._filesProcessed += 1
        ' _totalBytes is an Integer, so once the running sum passes Integer.MaxValue, converting
        ' the Long sum back raises an OverflowException.
        _exportProgress._totalBytes += fFileInfo.Length
        File.Delete(sFileName)
    End Sub

    ''' <summary>
    ''' Draws a DPI-scaled 3-pixel track across the label's full width in _highlightColor, then a
    ''' fill in the accent color proportional to _currentImage / _totalImages. It exits before
    ''' drawing anything while _totalImages is zero, which also avoids dividing by zero. Any
    ''' exception is swallowed so that a paint failure cannot break the form.
    ''' </summary>
    Private Sub DrawProgressBar2(sender As Object, e As PaintEventArgs) Handles ReportProgress2Label.Paint
        Try

            If _exportProgress._totalImages = 0 Then Exit Sub

            Dim lbl As Label = TryCast(sender, Label)
            If lbl Is Nothing Then Exit Sub

            If _exportProgress._currentImage > _exportProgress._totalImages Then _exportProgress._currentImage = _exportProgress._totalImages

            Dim iheight As Integer = ReportProgress2Label.ClientSize.Height - AppHelpers.ScaleYToDpi(3)
            ' "/" yields a Double that is rounded when it is stored in the Integer. For example, a
            ' width of 300 with 4 of 12 images done gives 100, and a width of 200 with 1 of 3 done
            ' gives 66.67, rounded to 67.
            Dim iLen As Integer = lbl.Width / _exportProgress._totalImages * _exportProgress._currentImage
            If iLen > lbl.Width Then iLen = lbl.Width
            Dim pt1 As New Point(0, iheight)


            Using mypen As New Pen(_highlightColor)

                mypen.Alignment = Drawing2D.PenAlignment.Inset
                mypen.Width = AppHelpers.ScaleYToDpi(3)
                e.Graphics.DrawLine(mypen, pt1, New Point(lbl.Width, iheight))
            End Using

            If iLen = 0 Then Exit Sub

            Using mypen As New Pen(AppHelpers.AccentColor)
                mypen.Alignment = Drawing2D.PenAlignment.Inset
                mypen.Width = AppHelpers.ScaleYToDpi(3)

                ' In right-to-left layouts the fill grows leftward from the right edge instead of
                ' from the left.
                If AppHelpers.IsRightToLeft Then
                    e.Graphics.DrawLine(mypen, New Point(lbl.Width - iLen, iheight), New Point(lbl.Width, iheight))
                Else
                    e.Graphics.DrawLine(mypen, pt1, New Point(iLen, iheight))
                End If

            End Using

            ' Taskbar progress is updated only here, so it advances only when the label repaints.
            _pluginHost.Win7TaskBarProgress(_exportProgress._currentImage, _exportProgress._totalImages)

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Owner-drawn tooltip: the Popup handler below sets the balloon's size, and this handler
    ''' renders it with the form's font.
    ''' </summary>
    Private Sub DrawToolTipBackground(sender As Object, e As DrawToolTipEventArgs) Handles toolTip1.Draw
        ToolTipRenderer.DrawBalloonTip(e, Me.Font, Nothing)
    End Sub

    Private Sub ShowToolTipPopup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles toolTip1.Popup
        ToolTipRenderer.MeasurePopupSize(CType(sender, ToolTip), e, Me.Font, False)

    End Sub

#End Region

End Class
