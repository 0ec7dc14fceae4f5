Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' The block jobs of the running editor: the main form loaded as in EditorPageTests, a newsletter of
''' three blocks opened into its page.
''' </summary>
Public Class EditorBlockTests
    Inherits EditorFormTest

    ''' <summary>
    ''' A block dragged from the library: the drag image follows the mouse and letting the mouse go over
    ''' the page drops it (DragStop), which ends the library operation.
    ''' </summary>
    <Fact>
    Public Sub LettingGoOfALibraryBlockDropsIt()
        OpenNewsletter("<p>Text b1.</p>", "<p>Text b2.</p>", "<p>Text b3.</p>")
        Dim oImage As Form = CType(Field("_BlockDragHandler"), Form)
        Invoke("BeginBlockDrag", 1000001, New Drawing.Bitmap(40, 20), Drawing.Point.Empty, LibraryOperation.BlockLibrary, False, Nothing)
        Assert.Equal(LibraryOperation.BlockLibrary, CType(Field("m_eLibraryOperation"), LibraryOperation))
        Assert.True(oImage.Visible)
        GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oImage, {New MouseEventArgs(MouseButtons.Left, 0, 5, 5, 0)})
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oImage, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Assert.False(oImage.Visible)
        Assert.Equal(LibraryOperation.None, CType(Field("m_eLibraryOperation"), LibraryOperation))
    End Sub

End Class
