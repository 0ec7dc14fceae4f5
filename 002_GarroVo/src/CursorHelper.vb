Imports System.IO
Imports System.Net.Mail

''' <summary>
''' The mouse cursors of the main form's drag and drop, the busy state of a control, and two
''' small helpers the same callers use (the version text, saving a mail message as .eml).
''' </summary>
Friend Module CursorHelper

  ''' <summary>
  ''' The cursor over an item that can be picked up (the open hand).
  ''' </summary>
  Public Function CreateOpenHandCursor(ByVal oCurrent As Cursor) As Cursor
    Return Cursors.Hand
  End Function

  ''' <summary>
  ''' The cursor while an item is held for dragging.
  ''' </summary>
  Public Function CreateGrabCursor(ByVal oCurrent As Cursor) As Cursor
    Return Cursors.SizeAll
  End Function

  ''' <summary>
  ''' The cursor over a link or a button.
  ''' </summary>
  Public Function GetHandCursor(ByVal oCurrent As Cursor) As Cursor
    Return Cursors.Hand
  End Function

  ''' <summary>
  ''' The cursor once a drag has ended.
  ''' </summary>
  Public Function GetDefaultCursor(ByVal oCurrent As Cursor) As Cursor
    Return Cursors.Default
  End Function

  ''' <summary>
  ''' The innermost visible control of the program's open forms under the mouse pointer; Nothing
  ''' when the pointer is over none of them.
  ''' </summary>
  Public Function GetControlUnderCursor(ByVal oCurrent As Cursor) As Control
    Dim ptScreen As Point = Cursor.Position
    For Each oForm As Form In Application.OpenForms
      If Not oForm.Visible OrElse Not oForm.Bounds.Contains(ptScreen) Then Continue For
      Dim oControl As Control = oForm
      Do
        Dim oChild As Control = oControl.GetChildAtPoint(oControl.PointToClient(ptScreen), GetChildAtPointSkip.Invisible)
        If oChild Is Nothing Then Exit Do
        oControl = oChild
      Loop
      Return oControl
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Shows the wait cursor over the control while bBusy is True and the default cursor after.
  ''' </summary>
  Public Sub SetBusy(ByVal oControl As Control, ByVal bBusy As Boolean)
    If oControl Is Nothing Then Exit Sub
    oControl.UseWaitCursor = bBusy
    If Not TypeOf oControl Is WebBrowserBase Then oControl.Cursor = If(bBusy, Cursors.WaitCursor, Cursors.Default) ' a WebBrowser's Cursor setter throws NotSupportedException
  End Sub

  ''' <summary>
  ''' Puts the default cursor back on the control and, with bApplication, on the whole program.
  ''' </summary>
  Public Sub ResetCursor(ByVal oControl As Control, ByVal bApplication As Boolean)
    SetBusy(oControl, False)
    If bApplication Then Application.UseWaitCursor = False : Cursor.Current = Cursors.Default
  End Sub

  ''' <summary>
  ''' The version as major.minor.build.
  ''' </summary>
  Public Function FormatVersion(ByVal oVersion As Version) As String
    If oVersion Is Nothing Then Return String.Empty
    Return oVersion.ToString(3)
  End Function

  ''' <summary>
  ''' Writes the message as an .eml file at sPath (replacing a file there): the mail client drops
  ''' it into an empty temporary folder, and the file is moved from there.
  ''' </summary>
  Public Sub SaveMailMessage(ByVal oMessage As MailMessage, ByVal sPath As String)
    Dim sDrop As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Directory.CreateDirectory(sDrop)
    Try
      Using oClient As New SmtpClient("localhost")
        oClient.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
        oClient.PickupDirectoryLocation = sDrop
        oClient.Send(oMessage)
      End Using
      If File.Exists(sPath) Then File.Delete(sPath)
      File.Move(Directory.GetFiles(sDrop)(0), sPath)
    Finally
      Directory.Delete(sDrop, True)
    End Try
  End Sub

End Module
