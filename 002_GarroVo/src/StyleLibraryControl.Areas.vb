Option Explicit On
Option Strict On

''' <summary>
''' The areas of the control, one for each element kind of its header kind (HeaderType): the libraries'
''' tabs side by side, the styles and the selector one above the other. A click on an area raises
''' StyleClick (styles) or ButtonClick (libraries, selector) with its kind.
''' </summary>
Partial Friend Class StyleLibraryControl

    ''' <summary>The element kinds of the areas, in their order.</summary>
    Friend Function AreaKinds() As ElementKind()
        Select Case HeaderType
            Case HeaderKind.Style
                Return {ElementKind.Newsletter, ElementKind.Block, ElementKind.Cell, ElementKind.Image, ElementKind.Button, ElementKind.Text, ElementKind.Social}
            Case HeaderKind.Selector
                Return {ElementKind.Block, ElementKind.Cell, ElementKind.Image, ElementKind.Button, ElementKind.Social}
            Case Else
                Return {ElementKind.Block, ElementKind.Image, ElementKind.Button, ElementKind.Text, ElementKind.Social}
        End Select
    End Function

    ''' <summary>The bounds of area iIndex of iCount.</summary>
    Private Function AreaBounds(ByVal iIndex As Integer, ByVal iCount As Integer) As Rectangle
        If HeaderType = HeaderKind.Library Then Return New Rectangle(iIndex * Width \ iCount, 0, Width \ iCount, Height)
        Return New Rectangle(0, iIndex * Height \ iCount, Width, Height \ iCount)
    End Function

    ''' <summary>The kind of the area under tPt; None outside the areas.</summary>
    Friend Function HitTest(ByVal tPt As Point) As ElementKind
        Dim aKinds As ElementKind() = AreaKinds()
        For i As Integer = 0 To aKinds.Length - 1
            If AreaBounds(i, aKinds.Length).Contains(tPt) Then Return aKinds(i)
        Next
        Return ElementKind.None
    End Function

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim eKind As ElementKind = HitTest(e.Location)
        If eKind = ElementKind.None OrElse e.Button <> MouseButtons.Left Then Return
        If HeaderType = HeaderKind.Style Then
            RaiseEvent StyleClick(Me, New AreaEventArgs(eKind))
        Else
            RaiseEvent ButtonClick(Me, New AreaEventArgs(eKind))
        End If
    End Sub

    ''' <summary>Frames each area; the selected library tab or the selector's kind (SelectorKind) is filled.</summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim aKinds As ElementKind() = AreaKinds()
        For i As Integer = 0 To aKinds.Length - 1
            Dim tArea As Rectangle = AreaBounds(i, aKinds.Length)
            tArea.Inflate(-2, -2)
            If aKinds(i) = m_eSelection AndAlso HeaderType = HeaderKind.Library OrElse aKinds(i) = SelectorKind AndAlso HeaderType = HeaderKind.Selector Then e.Graphics.FillRectangle(SystemBrushes.Highlight, tArea)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, tArea)
        Next
    End Sub
End Class
