''' <summary>
''' The objects the pages of the main window's browsers reach as window.external: one for the
''' title and preheader fields, one for the newsletter page. The pages call no member of them.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class ObjectForScriptingTitlePreheader
End Class

<System.Runtime.InteropServices.ComVisible(True)>
Public Class ObjectForScriptingMainBrowser
End Class
