''' <summary>
''' The composit images of a custom block, as saved with it, to be put back on the block.
''' </summary>
Friend Class CompositeInfo
    Public Data As Byte()
End Class
