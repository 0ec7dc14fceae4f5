Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Screen scaling of the main form's measures and its image helpers. A measure given for 96 dpi
''' is scaled to the dpi that AppUtilities reads for the screen.
''' </summary>
Friend Module DpiScaler

  ''' <summary>
  ''' A length given at 96 dpi in pixels of the current screen: 10 at 144 dpi gives 15.
  ''' </summary>
  Public Function Scale(ByVal iValue As Integer) As Integer
    Return CInt(Math.Round(AppUtilities.ScaleDpi(iValue)))
  End Function

  ''' <summary>
  ''' A copy of the image sized for the current screen; at 96 dpi a plain copy.
  ''' </summary>
  Public Function ScaleImage(ByVal oImage As Image) As Image
    If oImage Is Nothing Then Return Nothing
    Dim oSize As New Size(Math.Max(1, Scale(oImage.Width)), Math.Max(1, Scale(oImage.Height)))
    Dim oBmp As New Bitmap(oSize.Width, oSize.Height)
    Using g As Graphics = Graphics.FromImage(oBmp)
      g.CompositingQuality = CompositingQuality.HighQuality
      g.InterpolationMode = InterpolationMode.HighQualityBicubic
      g.Clear(Color.Transparent)
      g.DrawImage(oImage, New Rectangle(Point.Empty, oSize), New Rectangle(0, 0, oImage.Width, oImage.Height), GraphicsUnit.Pixel)
    End Using
    Return oBmp
  End Function

  Public Function CopyImage(ByVal oImage As Image) As Image
    If oImage Is Nothing Then Return Nothing
    Return New Bitmap(oImage)
  End Function

  ''' <summary>
  ''' A copy of the image no wider than iMaxWidth, keeping its proportions.
  ''' </summary>
  Public Function MakeFullSizeImage(ByVal oImage As Image, ByVal iMaxWidth As Integer) As Image
    If oImage Is Nothing Then Return Nothing
    If oImage.Width <= iMaxWidth Then Return New Bitmap(oImage)
    Dim iHeight As Integer = Math.Max(1, CInt(oImage.Height * iMaxWidth / oImage.Width))
    Return New Bitmap(oImage, iMaxWidth, iHeight)
  End Function

  ''' <summary>
  ''' The image fitted into a square of iSize pixels, centred on the colour.
  ''' </summary>
  Public Function FitImageToSquare(ByVal oImage As Image, ByVal clrBack As Color, ByVal iSize As Integer) As Image
    If oImage Is Nothing Then Return Nothing
    Dim snRatio As Single = Math.Min(CSng(iSize / oImage.Width), CSng(iSize / oImage.Height))
    Dim iW As Integer = Math.Max(1, CInt(oImage.Width * snRatio))
    Dim iH As Integer = Math.Max(1, CInt(oImage.Height * snRatio))
    Dim oBmp As New Bitmap(iSize, iSize)
    Using g As Graphics = Graphics.FromImage(oBmp)
      g.InterpolationMode = InterpolationMode.HighQualityBicubic
      g.Clear(clrBack)
      g.DrawImage(oImage, New Rectangle((iSize - iW) \ 2, (iSize - iH) \ 2, iW, iH))
    End Using
    Return oBmp
  End Function

  ''' <summary>
  ''' An image read from bytes (a Byte() or a data-row value holding one). With bDetach the image
  ''' is copied off its stream, so that it stays valid on its own. Empty or unreadable data gives
  ''' Nothing.
  ''' </summary>
  Public Function ImageFromBytes(ByVal oData As Object, Optional ByVal bDetach As Boolean = True) As Image
    Dim abData() As Byte = TryCast(oData, Byte())
    If abData Is Nothing OrElse abData.Length = 0 Then Return Nothing
    Try
      Dim oStream As New MemoryStream(abData)
      Dim oImage As Image = Image.FromStream(oStream, True)
      If Not bDetach Then Return oImage
      Dim oCopy As New Bitmap(oImage)
      oImage.Dispose() : oStream.Dispose()
      Return oCopy
    Catch ex As ArgumentException
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' The image as PNG bytes; Nothing gives Nothing.
  ''' </summary>
  Public Function ImageToBytes(ByVal oImage As Image) As Byte()
    If oImage Is Nothing Then Return Nothing
    Using oStream As New MemoryStream()
      oImage.Save(oStream, System.Drawing.Imaging.ImageFormat.Png)
      Return oStream.ToArray()
    End Using
  End Function

  ''' <summary>
  ''' The MD5 of the image's PNG bytes, as 32 lower-case hex digits.
  ''' </summary>
  Public Function GetImageMD5(ByVal oImage As Image) As String
    Dim abData() As Byte = ImageToBytes(oImage)
    If abData Is Nothing Then Return String.Empty
    Using oMd5 As MD5 = MD5.Create()
      Return BitConverter.ToString(oMd5.ComputeHash(abData)).Replace("-", String.Empty).ToLowerInvariant()
    End Using
  End Function

  ''' <summary>
  ''' True when the image has an alpha channel and at least one pixel that is not opaque.
  ''' </summary>
  Public Function HasTransparency(ByVal oImage As Image) As Boolean
    Dim oBmp As Bitmap = TryCast(oImage, Bitmap)
    If oBmp Is Nothing OrElse Not Image.IsAlphaPixelFormat(oBmp.PixelFormat) Then Return False
    For y As Integer = 0 To oBmp.Height - 1
      For x As Integer = 0 To oBmp.Width - 1
        If oBmp.GetPixel(x, y).A < 255 Then Return True
      Next
    Next
    Return False
  End Function

  ''' <summary>
  ''' The colour (ARGB) of pixel iX on the image's first row.
  ''' </summary>
  Public Function ImageGetTransparentPixel(ByVal oBmp As Bitmap, ByVal iX As Integer) As Integer
    If oBmp Is Nothing Then Return 0
    Return oBmp.GetPixel(Math.Min(Math.Max(iX, 0), oBmp.Width - 1), 0).ToArgb()
  End Function

  ''' <summary>
  ''' Turns the image as its EXIF orientation tag (274) says and drops the tag, so that the picture
  ''' stands upright on a web page.
  ''' </summary>
  Public Sub ApplyWeb32(ByVal oImage As Image)
    If oImage Is Nothing OrElse Not oImage.PropertyIdList.Contains(274) Then Exit Sub
    Dim oProp As PropertyItem = oImage.GetPropertyItem(274)
    If oProp.Value Is Nothing OrElse oProp.Value.Length <> 2 Then Exit Sub
    Select Case oProp.Value(0)
      Case 2 : oImage.RotateFlip(RotateFlipType.RotateNoneFlipX)
      Case 3 : oImage.RotateFlip(RotateFlipType.Rotate180FlipNone)
      Case 4 : oImage.RotateFlip(RotateFlipType.Rotate180FlipX)
      Case 5 : oImage.RotateFlip(RotateFlipType.Rotate90FlipX)
      Case 6 : oImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
      Case 7 : oImage.RotateFlip(RotateFlipType.Rotate270FlipX)
      Case 8 : oImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
    End Select
    oImage.RemovePropertyItem(274)
  End Sub

  ''' <summary>
  ''' Raises the image's resolution to at least 96 dpi.
  ''' </summary>
  Public Sub NormalizeResolution(ByVal oImage As Image)
    Dim oBmp As Bitmap = TryCast(oImage, Bitmap)
    If oBmp Is Nothing Then Exit Sub
    If oBmp.HorizontalResolution < AppUtilities.DPI_DESIGN OrElse oBmp.VerticalResolution < AppUtilities.DPI_DESIGN Then
      oBmp.SetResolution(Math.Max(oBmp.HorizontalResolution, AppUtilities.DPI_DESIGN), Math.Max(oBmp.VerticalResolution, AppUtilities.DPI_DESIGN))
    End If
  End Sub

  ''' <summary>
  ''' Saves the image by the file's extension: JPEG with the quality (0 to 100), PNG (with 8-bit
  ''' colours for Png8), GIF or BMP.
  ''' </summary>
  Public Sub SaveImageToFile(ByVal oImage As Image, ByVal sFile As String, ByVal sExtension As String, Optional ByVal lQuality As Long = 75, Optional ByVal eFormat As AppUtilities.ImageFormat = AppUtilities.ImageFormat.Png24)
    If oImage Is Nothing Then Exit Sub
    Select Case sExtension.TrimStart("."c).ToLowerInvariant()
      Case "png"
        If eFormat = AppUtilities.ImageFormat.Png8 Then
          Using oCopy As New Bitmap(oImage), oIndexed As Bitmap = oCopy.Clone(New Rectangle(0, 0, oImage.Width, oImage.Height), PixelFormat.Format8bppIndexed)
            oIndexed.Save(sFile, System.Drawing.Imaging.ImageFormat.Png)
          End Using
        Else
          oImage.Save(sFile, System.Drawing.Imaging.ImageFormat.Png)
        End If
      Case "gif"
        oImage.Save(sFile, System.Drawing.Imaging.ImageFormat.Gif)
      Case "bmp"
        oImage.Save(sFile, System.Drawing.Imaging.ImageFormat.Bmp)
      Case Else
        Dim oCodec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().FirstOrDefault(Function(c) c.FormatID = System.Drawing.Imaging.ImageFormat.Jpeg.Guid)
        Using oParams As New EncoderParameters(1)
          oParams.Param(0) = New EncoderParameter(Encoder.Quality, lQuality)
          oImage.Save(sFile, oCodec, oParams)
        End Using
    End Select
  End Sub

  ''' <summary>
  ''' A CSS pixel length: 12 gives "12px".
  ''' </summary>
  Public Function ToPixelString(ByVal iValue As Integer) As String
    Return CStr(iValue) & "px"
  End Function

  ''' <summary>
  ''' The colour as an HTML hex value, #RRGGBB.
  ''' </summary>
  Public Function ColorToHex(ByVal clr As Color) As String
    Return "#" & clr.R.ToString("X2") & clr.G.ToString("X2") & clr.B.ToString("X2")
  End Function

  ''' <summary>
  ''' Draws text with GDI (TextRenderer) laid out as the StringFormat asks. The rendering hint is
  ''' used while drawing when one is given; an empty back colour draws no background.
  ''' </summary>
  Public Sub DrawText(ByVal g As Graphics, ByVal sText As String, ByVal oFont As Font, ByVal clrFore As Color, ByVal rcBounds As Rectangle, ByVal oFormat As StringFormat, Optional ByVal eHint As System.Drawing.Text.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault, Optional ByVal clrBack As Color = Nothing)
    Dim eFlags As TextFormatFlags = TextFormatFlags.Default
    If oFormat IsNot Nothing Then
      If (oFormat.FormatFlags And StringFormatFlags.DirectionRightToLeft) <> 0 Then eFlags = eFlags Or TextFormatFlags.RightToLeft
      If (oFormat.FormatFlags And StringFormatFlags.NoWrap) = 0 Then eFlags = eFlags Or TextFormatFlags.WordBreak
      Select Case oFormat.Trimming
        Case StringTrimming.EllipsisCharacter : eFlags = eFlags Or TextFormatFlags.EndEllipsis
        Case StringTrimming.EllipsisPath : eFlags = eFlags Or TextFormatFlags.PathEllipsis
        Case StringTrimming.EllipsisWord : eFlags = eFlags Or TextFormatFlags.WordEllipsis
      End Select
      Select Case oFormat.Alignment
        Case StringAlignment.Center : eFlags = eFlags Or TextFormatFlags.HorizontalCenter
        Case StringAlignment.Far : eFlags = eFlags Or TextFormatFlags.Right
      End Select
      Select Case oFormat.LineAlignment
        Case StringAlignment.Center : eFlags = eFlags Or TextFormatFlags.VerticalCenter
        Case StringAlignment.Far : eFlags = eFlags Or TextFormatFlags.Bottom
      End Select
    End If
    Dim eOldHint As System.Drawing.Text.TextRenderingHint = g.TextRenderingHint
    If eHint <> System.Drawing.Text.TextRenderingHint.SystemDefault Then g.TextRenderingHint = eHint
    If clrBack.IsEmpty Then
      TextRenderer.DrawText(g, sText, oFont, rcBounds, clrFore, eFlags)
    Else
      TextRenderer.DrawText(g, sText, oFont, rcBounds, clrFore, clrBack, eFlags)
    End If
    g.TextRenderingHint = eOldHint
  End Sub

End Module
