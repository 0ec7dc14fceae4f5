''' <summary>
''' The main window's ClipboardChanged event, raised with no arguments.
''' </summary>
Friend Delegate Sub ClipboardChangedHandler()
