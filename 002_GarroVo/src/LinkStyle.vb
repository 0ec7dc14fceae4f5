' Keeps how a link looks (back and text colours, underline mode and font style flags) and turns it
' to and from text. LinkMode writes a four-character code for underline, italic, bold and
' strikeout, then the text and back colours as ARGB. The LinkStyle setter splits that text and
' hands the code to the FontName setter, which rebuilds UnderLineStyle and FontStyle from it. Name
' returns the same text as LinkMode, and CopyFrom and AssignFrom copy all four fields.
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

    Public WriteOnly Property FontName() As String
        Set
            ' Only a four-character code is read. Nothing, an empty string or any other length
            ' leaves both UnderLineStyle and FontStyle unchanged.
            If String.IsNullOrEmpty(Value) OrElse Value.Length <> 4 Then Exit Property

            ' by default
            UnderLineStyle = UnderlineMode.Default

            ' First character: "+" means underline and "-" means no underline. Anything else, such
            ' as the "=" that LinkMode writes, keeps Default.
            Select Case Value.Substring(0, 1)
                Case "+"
                    UnderLineStyle = UnderlineMode.Underline
                Case "-"
                    UnderLineStyle = UnderlineMode.None
            End Select

            ' by default
            FontStyle = Drawing.FontStyle.Regular

            ' FontStyle has just restarted from Regular, so only a "+" at positions two to four
            ' adds italic, bold or strikeout.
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
                Case Drawing.FontStyle.Bold + Drawing.FontStyle.Italic : sName.Append("+")
                Case Else : sName.Append("-")
            End Select

            sName.Append(If((FontStyle And (Drawing.FontStyle.Strikeout Or Drawing.FontStyle.Underline)) > 0, "+", "-"))
            sName.Append("-=")

            Return sName.ToString()
        End Get
    End Property


    ''' <summary>
    ''' The style as one line of text, which LinkStyle reads back: the four-character code that
    ''' FontName reads (underline, italic, bold, strikeout), then the text and back colours as
    ''' ARGB, separated by ";". Two styles with the same settings have the same Name.
    ''' </summary>
    Public ReadOnly Property LinkMode() As String
        Get
            ' Underline with bold only gives the code "+-+-". With black text and a white back
            ' (ARGB -16777216 and -1), the whole text is "+-+-;-16777216;-1".
            Dim sCode As String = If(UnderLineStyle = UnderlineMode.Underline, "+", If(UnderLineStyle = UnderlineMode.None, "-", "=")) &
                If((FontStyle And Drawing.FontStyle.Italic) <> 0, "+", "-") &
                If((FontStyle And Drawing.FontStyle.Bold) <> 0, "+", "-") &
                If((FontStyle And Drawing.FontStyle.Strikeout) <> 0, "+", "-")
            Return sCode & ";" & CStr(TextColor.ToArgb) & ";" & CStr(BackColor.ToArgb)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return LinkMode
        End Get
    End Property

    ''' <summary>Takes the settings from text that LinkMode gave; text of another form leaves them as they are.</summary>
    Public WriteOnly Property LinkStyle() As String
        Set(ByVal value As String)
            Dim asPart As String() = If(value, String.Empty).Split(";"c)
            ' The text must split into exactly three parts with a four-character code, or nothing
            ' changes. A colour part that is not an integer makes CInt throw after FontName has
            ' already been applied.
            If asPart.Length <> 3 OrElse asPart(0).Length <> 4 Then Exit Property
            FontName = asPart(0)
            TextColor = Color.FromArgb(CInt(asPart(1)))
            BackColor = Color.FromArgb(CInt(asPart(2)))
        End Set
    End Property

    ''' <summary>Takes every setting of oSource (AssignFrom does the same).</summary>
    Public Sub CopyFrom(ByVal oSource As LinkStyle)
        ' Nothing leaves this style unchanged. Color and the enums are value types, so each field
        ' is copied rather than shared with oSource.
        If oSource Is Nothing Then Return
        BackColor = oSource.BackColor
        TextColor = oSource.TextColor
        UnderLineStyle = oSource.UnderLineStyle
        FontStyle = oSource.FontStyle
    End Sub

    Public Sub AssignFrom(ByVal oSource As LinkStyle)
        CopyFrom(oSource)
    End Sub

#End Region 'Properties

End Class
