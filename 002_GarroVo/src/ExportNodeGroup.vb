''' <summary>
''' The user library folders offered in the main window's library menus.
''' </summary>
Friend Class ExportNodeGroup

    ''' <summary>
    ''' One user library folder: its name in the menu and its path.
    ''' </summary>
    Friend Class ExportNode
        Public Name As String
        Public Path As String
    End Class
End Class
