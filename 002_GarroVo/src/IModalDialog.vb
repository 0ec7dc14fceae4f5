' Lets a dialog be shown modally over an owner form and disposed through one interface.
Imports System.Windows.Forms

Friend Interface IModalDialog
    Function ShowDialog(ByVal Owner As Form) As DialogResult
    Sub Dispose()
End Interface
