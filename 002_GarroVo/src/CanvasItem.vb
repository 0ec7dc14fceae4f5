''' <summary>
''' One element (an image or a text) of a composit, held by ElementCollection.
''' </summary>
Friend Class CanvasItem
End Class
