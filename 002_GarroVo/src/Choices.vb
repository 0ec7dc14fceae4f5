''' <summary>
''' The font choices offered in the main window's font list. A list item's Tag holds the number of
''' its choice; Configuration_000 is the plain font with no stored choice.
''' </summary>
Friend Module Choices

    ''' <summary>The value of attribute sName of oElement; empty when it has none.</summary>
    Friend Function GetAttribute(ByVal oElement As HtmlElement, ByVal sName As String) As String
        If oElement Is Nothing Then Return String.Empty
        Return String.Empty & oElement.GetAttribute(sName)
    End Function

    ''' <summary>
    ''' A colour written as a number (ARGB), as rgb(r, g, b), or as HTML (#RRGGBB or a name);
    ''' Color.Empty for empty text.
    ''' </summary>
    Friend Function ParseColor(ByVal sColor As String) As Color
        Dim s As String = (String.Empty & sColor).Trim
        If s = String.Empty Then Return Color.Empty
        Dim iArgb As Integer
        If Integer.TryParse(s, iArgb) Then Return Color.FromArgb(iArgb)
        If s.StartsWith("rgb", StringComparison.OrdinalIgnoreCase) Then
            Dim asPart As String() = s.Substring(s.IndexOf("("c) + 1).TrimEnd(")"c).Split(","c)
            Return Color.FromArgb(CInt(Val(asPart(0))), CInt(Val(asPart(1))), CInt(Val(asPart(2))))
        End If
        Return ColorTranslator.FromHtml(s)
    End Function

    ''' <summary>The colour as HTML writes it, #RRGGBB (the alpha is dropped).</summary>
    Friend Function ToHtmlColor(ByVal tColor As Color) As String
        Return String.Format("#{0:X2}{1:X2}{2:X2}", tColor.R, tColor.G, tColor.B)
    End Function

    ''' <summary>
    ''' The picture of image element oImage (its src: a file, a file:// address or a data: URI)
    ''' at iPercent of its shown size; Nothing when the source cannot be read.
    ''' </summary>
    Friend Function LoadElementImage(ByVal oImage As HtmlElement, ByVal iPercent As Integer) As Image
        Dim sSrc As String = GetAttribute(oImage, "src")
        Dim oSource As Image = Nothing
        If sSrc.StartsWith("data:", StringComparison.OrdinalIgnoreCase) AndAlso sSrc.Contains(";base64,") Then
            Dim abData As Byte() = Convert.FromBase64String(sSrc.Substring(sSrc.IndexOf(";base64,", StringComparison.Ordinal) + 8))
            Using oMs As New IO.MemoryStream(abData), oData As Image = Image.FromStream(oMs)
                oSource = New Bitmap(oData)
            End Using
        Else
            Dim sFile As String = If(sSrc.StartsWith("file:", StringComparison.OrdinalIgnoreCase), New Uri(sSrc).LocalPath, sSrc)
            If sFile = String.Empty OrElse Not IO.File.Exists(sFile) Then Return Nothing
            Using oFile As Image = Image.FromFile(sFile)
                oSource = New Bitmap(oFile)
            End Using
        End If
        Dim iWidth As Integer = CInt(Val(GetAttribute(oImage, "width")))
        Dim iHeight As Integer = CInt(Val(GetAttribute(oImage, "height")))
        If iWidth <= 0 OrElse iHeight <= 0 Then iWidth = oSource.Width : iHeight = oSource.Height
        iWidth = Math.Max(1, iWidth * iPercent \ 100)
        iHeight = Math.Max(1, iHeight * iPercent \ 100)
        If iWidth = oSource.Width AndAlso iHeight = oSource.Height Then Return oSource
        Using oSource
            Return New Bitmap(oSource, iWidth, iHeight)
        End Using
    End Function

    Friend Enum ChoiceKind
        Configuration_000
    End Enum
End Module
