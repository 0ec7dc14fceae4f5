Imports System.Text

Friend Class LinkStyle

#Region "Members"

    Public BackColor As Color
    Public TextColor As Color
    Public UnderLineStyle As UnderlineMode
    Public FontStyle As FontStyle

    Public Enum UnderlineMode
        [Default]
        Underline
        None
    End Enum

#End Region 'Members

#Region "Properties"

    ''' <summary>
    ''' Reads a four-character code: underline, italic, bold, strikeout. "+" sets a flag and "-"
    ''' clears it. Input that is not exactly 4 characters is ignored and leaves every field
    ''' unchanged. For example, "+-+-" gives Underline with Bold.
    ''' </summary>
    Public WriteOnly Property FontName() As String
        Set
            If String.IsNullOrEmpty(Value) OrElse Value.Length <> 4 Then Exit Property

            ' by default
            UnderLineStyle = UnderlineMode.Default

            Select Case Value.Substring(0, 1)
                Case "+"
                    UnderLineStyle = UnderlineMode.Underline
                Case "-"
                    UnderLineStyle = UnderlineMode.None
            End Select

            ' by default
            FontStyle = Drawing.FontStyle.Regular

            Select Case Value.Substring(1, 1)
                Case "+"
                    FontStyle = FontStyle Or Drawing.FontStyle.Italic
            End Select

            Select Case Value.Substring(2, 1)
                Case "+"
                    FontStyle = FontStyle Or Drawing.FontStyle.Bold
            End Select

            Select Case Value.Substring(3, 1)
                Case "+"
                    FontStyle = FontStyle Or Drawing.FontStyle.Strikeout
                Case "-"
                    FontStyle = FontStyle And Not Drawing.FontStyle.Strikeout
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Builds a five-character code. For example, Underline with Bold gives "+=--=". The initial
    ''' capacity of 4 only sizes the buffer.
    ''' </summary>
    Public ReadOnly Property CssText() As String
        Get
            Dim sName As New StringBuilder(4)
            Select Case UnderLineStyle
                Case UnderlineMode.Underline : sName.Append("+")
                Case UnderlineMode.None : sName.Append("-")
                Case Else : sName.Append("=")
            End Select

            Select Case FontStyle And (Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                Case Drawing.FontStyle.Bold : sName.Append("=")
                Case Drawing.FontStyle.Italic : sName.Append("+")
                ' Bold is 1 and Italic is 2, so adding them gives 3, the same value as Or.
                Case Drawing.FontStyle.Bold + Drawing.FontStyle.Italic : sName.Append("+")
                Case Else : sName.Append("-")
            End Select

            ' "+" if either Strikeout or the FontStyle Underline bit is set. The Underline bit is
            ' separate from UnderLineStyle.
            sName.Append(If((FontStyle And (Drawing.FontStyle.Strikeout Or Drawing.FontStyle.Underline)) > 0, "+", "-"))
            sName.Append("-=")

            Return sName.ToString()
        End Get
    End Property

#End Region 'Properties

End Class
