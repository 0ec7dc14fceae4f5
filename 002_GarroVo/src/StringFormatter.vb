Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Text helpers of the main form. Format looks a text up in the program's string table, which is
''' not part of this build, so nothing is decoded: the text is given back as it stands, with the
''' values put in its placeholders ({0}, {1} ...). The other members escape, clean and pack text.
''' </summary>
Friend Module StringFormatter

  ''' <summary>
  ''' The text with placeholder {i} replaced by values(i). Unknown placeholders stay as they are.
  ''' </summary>
  Public Function Format(ByVal sText As String, ByVal ParamArray values() As Object) As String
    Dim sResult As String = If(sText, String.Empty)
    If values Is Nothing Then Return sResult
    For i As Integer = 0 To values.Length - 1
      sResult = sResult.Replace("{" & CStr(i) & "}", If(values(i) Is Nothing, String.Empty, values(i).ToString()))
    Next
    Return sResult
  End Function

  ''' <summary>
  ''' Doubles the single quotes of a value that goes into a DataTable.Select filter between quotes.
  ''' </summary>
  Public Function EscapeFilterValue(ByVal sValue As String) As String
    If String.IsNullOrEmpty(sValue) Then Return String.Empty
    Return sValue.Replace("'", "''")
  End Function

  ''' <summary>
  ''' The key form of a name: trimmed and lower case, so that names that differ only in case or
  ''' surrounding blanks compare equal.
  ''' </summary>
  Public Function Normalize(ByVal sText As String) As String
    If sText Is Nothing Then Return String.Empty
    Return sText.Trim().ToLowerInvariant()
  End Function

  ''' <summary>
  ''' One line of text: line breaks, tabs and runs of blanks become one blank; trimmed.
  ''' </summary>
  Public Function NormalizeText(ByVal sText As String) As String
    If sText Is Nothing Then Return String.Empty
    Return Regex.Replace(sText, "\s+", " ").Trim()
  End Function

  ''' <summary>
  ''' The text without markup tags, trimmed.
  ''' </summary>
  Public Function StripTag(ByVal sText As String) As String
    If sText Is Nothing Then Return String.Empty
    Return Regex.Replace(sText, "<[^>]*>", String.Empty).Trim()
  End Function

  ''' <summary>
  ''' A local file path as a file URL for a page's src attribute; other text with its back
  ''' slashes turned and its blanks escaped.
  ''' </summary>
  Public Function EncodePath(ByVal sPath As String) As String
    If String.IsNullOrEmpty(sPath) Then Return String.Empty
    If Path.IsPathRooted(sPath) AndAlso Not sPath.Contains("://") Then Return New Uri(sPath).AbsoluteUri
    Return sPath.Replace("\", "/").Replace(" ", "%20")
  End Function

  ''' <summary>
  ''' Letters, digits and underscores only: any other character becomes an underscore.
  ''' </summary>
  Public Function ToIdentifier(ByVal sText As String) As String
    If sText Is Nothing Then Return String.Empty
    Return Regex.Replace(sText, "[^A-Za-z0-9_]", "_")
  End Function

  ''' <summary>
  ''' A command-line argument without its enclosing quotes and blanks; Nothing gives "".
  ''' </summary>
  Public Function SafeString(ByVal sText As String) As String
    If sText Is Nothing Then Return String.Empty
    Return sText.Trim().Trim(""""c).Trim()
  End Function

  ''' <summary>
  ''' A name without control characters and menu accelerators (&amp;), trimmed.
  ''' </summary>
  Public Function CleanName(ByVal sName As String) As String
    If sName Is Nothing Then Return String.Empty
    Return Regex.Replace(sName, "[\p{Cc}&]", String.Empty).Trim()
  End Function

  ''' <summary>
  ''' The command of a command line: its first word, lower case, without a leading / or -.
  ''' An empty command line gives "".
  ''' </summary>
  Public Function GetCommand(ByVal sCmdLine As String) As String
    Dim sArgs As String = SafeString(sCmdLine)
    If sArgs.Length = 0 Then Return String.Empty
    Dim sFirst As String = sArgs.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)(0)
    Return sFirst.TrimStart("/"c, "-"c).ToLowerInvariant()
  End Function

  ''' <summary>
  ''' Bytes as text: UTF-8 unless a byte order mark names another encoding.
  ''' </summary>
  Public Function BytesToText(ByVal abData() As Byte) As String
    If abData Is Nothing OrElse abData.Length = 0 Then Return String.Empty
    Using oReader As New StreamReader(New MemoryStream(abData), Encoding.UTF8, True)
      Return oReader.ReadToEnd()
    End Using
  End Function

  ''' <summary>
  ''' Packs a document's bytes (GZip). Nothing gives Nothing.
  ''' </summary>
  Public Function CompressBytes(ByVal abData() As Byte) As Byte()
    If abData Is Nothing Then Return Nothing
    Using oOut As New MemoryStream()
      Using oZip As New GZipStream(oOut, CompressionMode.Compress, True)
        oZip.Write(abData, 0, abData.Length)
      End Using
      Return oOut.ToArray()
    End Using
  End Function

  ''' <summary>
  ''' Unpacks bytes that CompressBytes packed. Nothing gives Nothing; bytes that are no GZip data throw.
  ''' </summary>
  Public Function DecompressBytes(ByVal abPacked() As Byte) As Byte()
    If abPacked Is Nothing Then Return Nothing
    Using oIn As New GZipStream(New MemoryStream(abPacked), CompressionMode.Decompress)
      Using oOut As New MemoryStream()
        oIn.CopyTo(oOut)
        Return oOut.ToArray()
      End Using
    End Using
  End Function

End Module
