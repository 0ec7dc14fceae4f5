' Shows a document file as a zoomed preview in a borderless, themed window that can be owned by
' another program's window. The first command-line argument is read as the owner's window handle
' and the second as the path of the file to show. The load handler themes the controls, centres
' the form over the owner and lays out the panels. Then the tmrReady timer runs DoReady, which
' loads the file into the browser, sets its optical zoom to fit the content panel and sizes the
' browser. Two toggle buttons switch the background and the fit mode, and both choices are kept in
' the current user's registry.
Imports System.Runtime.InteropServices

Public Class PreviewForm
    Public Enum OleCmdId As Integer
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum
    Public Enum OleCmdExecOpt As Integer
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum

    Private Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer
    Private Declare Function GetDesktopWindow Lib "user32.dll" () As IntPtr
    Private Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" (ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As Integer
    Private Declare Function IsWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer

    Private Declare Function GetWindowPlacement Lib "user32.dll" (ByVal Hwnd As IntPtr, ByRef Pointer As NativeWindowPlacement) As Integer

    Private Structure NativeWindowPlacement
        Public Length As Integer
        Public flags As Integer
        Public showCmd As Integer
        Public ptMinPosition As NativePoint
        Public ptMaxPosition As NativePoint
        Public rcNormalPosition As NativeRect
    End Structure
    Private Structure NativePoint
        Public x As Integer
        Public y As Integer
    End Structure
    Private Structure NativeRect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Private Const GWL_HWNDPARENT = (-8)

    Public Const DPI_DESIGN As Integer = 96 'Pixels Per Inch
    Private m_iDpiX As Integer
    Private m_iDpiY As Integer

    ''' <summary>
    ''' Owner window handle parsed from the first command-line argument. A zero value means the form
    ''' has no owner, so the close handler skips the detach step.
    ''' </summary>
    Private m_iHwndParent As IntPtr
    ''' <summary>
    ''' True while DoReady is loading the file. While it is set, webMain_Navigating lets navigations
    ''' through; afterwards every navigation is cancelled.
    ''' </summary>
    Private m_bLoadingFile As Boolean
    Private m_bDocComplete As Boolean
    ''' <summary>
    ''' Animation step for the "Loading" label, cycling 1, 2, 3, 0.
    ''' </summary>
    Private m_iAni As Integer
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An owned form is hidden and re-parented to the desktop before it closes, and the owner
        ' is then brought to the foreground again.
        If Not m_iHwndParent.Equals(New IntPtr(0)) Then
            Me.Hide()
            SetWindowLong(Me.Handle, GWL_HWNDPARENT, GetDesktopWindow())
            SetForegroundWindow(m_iHwndParent)
        End If

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pnt As New NativeWindowPlacement
        Dim screen_width, screen_height, x, y As Integer
        Dim wr As NativeRect

        '
        'colors
        '
        ColorizeControls(Me.Controls)
        Me.BackColor = ViewBackground
        Me.ForeColor = ViewFore
        tlpTop.BackColor = ViewEven
        AddHandler picTitleClose.Click, AddressOf picTitleClose_Click

        AddHandler tlpTop.MouseDown, AddressOf pnlTitle_MouseDown
        AddHandler lblTitle.MouseDown, AddressOf pnlTitle_MouseDown
        AddHandler tlpTop.MouseMove, AddressOf pnlTitle_MouseMove
        AddHandler lblTitle.MouseMove, AddressOf pnlTitle_MouseMove
        AddHandler tlpTop.MouseUp, AddressOf pnlTitle_MouseUp
        AddHandler lblTitle.MouseUp, AddressOf pnlTitle_MouseUp

        AddHandler HelpButton.Click, AddressOf Me.picHelpCenter_Click

        'Title gradient
        tlpTop.BackColor = ViewEven
        lblTitle.ForeColor = ViewText
        lblWait.ForeColor = ViewEven

        pnlLeft.BackgroundImage = ScaleImage(My.Resources.BitmapOne)
        picWatermark.Image = ScaleImage(My.Resources.BitmapSix)
        Me.Icon = My.Resources.ResourceIcon

        ' Val reads the leading number of the argument, so text that is not numeric gives a zero
        ' handle. If the argument is missing, reading it throws.
        m_iHwndParent = CType(Val(My.Application.CommandLineArgs(0)), IntPtr)
        ' Integer Nothing is 0, so this tests whether IsWindow returned a nonzero value.
        If IsWindow(m_iHwndParent) <> Nothing Then
            SetWindowLong(Me.Handle, GWL_HWNDPARENT, m_iHwndParent)

            ' GetWindowPlacement needs Length set to the structure size before the call.
            pnt.Length = Marshal.SizeOf(pnt)
            If GetWindowPlacement(m_iHwndParent, pnt) <> Nothing Then
                wr = pnt.rcNormalPosition
                ' Any nonzero flags value swaps the owner's normal rectangle for the working area
                ' of the owner's screen.
                If pnt.flags Then wr = GetScreen(m_iHwndParent)

                screen_width = wr.Right - wr.Left
                ' The / operator gives a Double that is rounded when assigned to the Integer. For
                ' example, a 1920-wide area and an 800-wide form give x = 560 before Left is
                ' added.
                x = ((screen_width - Me.Width) / 2)
                x = x + wr.Left
                screen_height = wr.Bottom - wr.Top
                y = ((screen_height - Me.Height) / 2)
                y = y + wr.Top
                Me.Location = New Point(x, y)
            End If
            Me.ShowInTaskbar = False
        End If

        Dim img1 As Image = ScaleImage(My.Resources.BitmapThree)
        ' The content panel is centred on the size of the background bitmap, then moved by scaled
        ' offsets (16, 47) and given a scaled 242 x 428 size.
        x = (pnlMain.ClientRectangle.Width - img1.Width) / 2
        y = (pnlMain.ClientRectangle.Height - img1.Height) / 2
        x = x + ScaleHeight(16)
        y = y + ScaleHeight(47)
        pnlCont.Bounds = New Rectangle(x, y, ScaleWidth(242), ScaleHeight(428))

        Dim imgSWF As Image = ScaleImage(My.Resources.BitmapSeven)
        x = (pnlLeft.ClientRectangle.Width - imgSWF.Width) / 2
        ' The color toggle sits just under pnlLeft's background image and is centred horizontally
        ' using the width of its icon bitmap.
        y = pnlLeft.BackgroundImage.Height
        ToggleColorButton.Location = New Point(x, y)

        ' The stored toggle is written by WriteRegistryValue as a Boolean, so it is stored as text
        ' that CBool reads back. A missing value gives False.
        SetPnlColorBackcolor(CBool(ReadRegistryValue("toggle1", False)))

        Dim imgView As Image = ScaleImage(My.Resources.BitmapFour)
        x = (pnlLeft.ClientRectangle.Width - imgView.Width) / 2
        y = ToggleColorButton.Top + ToggleColorButton.Height + ScaleHeight(8)
        ToggleViewButton.Location = New Point(x, y)

        m_bScreenFit = CBool(ReadRegistryValue("screen_fit", False))
        SetViewFit()
    End Sub

    Private Function GetScreen(ByVal hwnd As IntPtr) As NativeRect
        Dim scrn As Screen

        Try
            scrn = Screen.FromHandle(hwnd)
            GetScreen.Left = scrn.WorkingArea.Left
            GetScreen.Top = scrn.WorkingArea.Top
            GetScreen.Right = scrn.WorkingArea.Right
            GetScreen.Bottom = scrn.WorkingArea.Bottom
        Catch
        End Try
    End Function

    Private Sub tmrReady_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrReady.Tick
        ' Disabling the timer first makes this a one-shot, so DoReady runs once per timer start.
        tmrReady.Enabled = False
        DoReady()

    End Sub

    ''' <summary>
    ''' Also called again from picToggleView_Click to reload and re-zoom after the fit mode changes.
    ''' Any exception hides the wait UI and is shown in a message box.
    ''' </summary>
    Private Sub DoReady()
        Try
            Cursor = Cursors.WaitCursor
            MainBrowser.Visible = False
            WaitTimer.Enabled = True
            Dim fn As String
            m_bLoadingFile = True
            ' The file path is the second command-line argument, trimmed.
            fn = My.Application.CommandLineArgs(1).Trim

            If Not My.Computer.FileSystem.FileExists(fn) Then
                Throw New Exception(CStr("File not found"))
            End If

            m_bDocComplete = False
            MainBrowser.Navigate(fn)

            ' Pumps messages for up to 20 seconds (20000 ms) so the DocumentCompleted handler can
            ' set m_bDocComplete while this loop spins.
            Dim tStart As Integer = Environment.TickCount + 1000 * 20
            While (Not m_bDocComplete)
                Application.DoEvents()
                If Environment.TickCount > tStart Then Exit While
            End While
            If Not m_bDocComplete Then Throw New Exception(CStr("File did not load in the allotted time"))

            Dim ieInst As Object = MainBrowser.ActiveXInstance
            If Not ieInst Is Nothing Then
                ' IOleCommandTarget.Exec() 
                ieInst.Exec(OleCmdId.OLECMDID_OPTICAL_ZOOM, OleCmdExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, 100, IntPtr.Zero)
                My.Application.DoEvents()

                Dim scroll_width As Integer = MainBrowser.Document.Body.ScrollRectangle.Width

                Dim min_width As Integer = ScaleWidth(384)
                ' The fit toggle is shown only for pages wider than the scaled minimum width of
                ' 384.
                Dim show_toggle As Boolean = (scroll_width > min_width)
                ToggleViewButton.Visible = show_toggle

                Dim actual_width As Integer = min_width
                If m_bScreenFit And show_toggle Then actual_width = ScaleWidth(scroll_width)

                ' Zoom derivation example: at 96 DPI with a 242-pixel client width and a 384
                ' minimum, view_percent = 242 / 384 * 100 = 63.02, which rounds to 63, and both
                ' DPI steps keep dpi = 63. At 144 DPI, 363 / 576 gives 63, then 144 * 63 / 96 =
                ' 94.5 rounds to 94, then 144 * 94 / 96 = 141.
                Dim view_percent As Integer = pnlCont.ClientRectangle.Width / actual_width * 100
                Dim dpi As Integer = DpiX * view_percent / DPI_DESIGN
                dpi = DpiX * dpi / DPI_DESIGN

                ieInst.Exec(OleCmdId.OLECMDID_OPTICAL_ZOOM, OleCmdExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, dpi, IntPtr.Zero)

                Dim doc_height As Integer = MainBrowser.Document.Body.ScrollRectangle.Height
                ' Estimates the zoomed page height. For example, a 1000-pixel body at dpi 63 gives
                ' 630. When this exceeds the panel height, the browser is widened by a scrollbar
                ' width so the vertical bar falls outside the visible panel.
                doc_height = doc_height / 100 * dpi

                If doc_height > pnlCont.ClientRectangle.Height Then
                    MainBrowser.Size = New Size(pnlCont.ClientRectangle.Width + SystemInformation.VerticalScrollBarWidth, pnlCont.ClientRectangle.Height)
                Else
                    MainBrowser.Size = New Size(pnlCont.ClientRectangle.Width, pnlCont.ClientRectangle.Height)
                End If
            End If

            WaitTimer.Enabled = False
            lblWait.Visible = False
            MainBrowser.Visible = True

            'IE 9 has veritical scollbar, move the scoll to the top of the page
            MainBrowser.Document.GetElementsByTagName("html")(0).ScrollLeft = 0
            MainBrowser.Document.GetElementsByTagName("html")(0).ScrollTop = 0
            MainBrowser.Focus()

            MainBrowser.Document.Focus()
            m_bLoadingFile = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            WaitTimer.Enabled = False
            lblWait.Visible = False
            MessageBox.Show(Me, ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the flag that the wait loop in DoReady polls.
    ''' </summary>
    Private Sub webMain_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles MainBrowser.DocumentCompleted
        m_bDocComplete = True
    End Sub
    Private Sub tmrWait_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles WaitTimer.Tick
        Try
            m_iAni += 1
            If m_iAni > 3 Then m_iAni = 0
            ' Builds "Loading" followed by zero to three dots.
            lblWait.Text = "Loading" & New String("."c, m_iAni)
        Catch
        End Try
    End Sub
    Private Sub webMain_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles MainBrowser.Navigating
        Try
            If m_bLoadingFile = True Then
                Return
            End If
            ' Once loading is done, every navigation is cancelled in the browser. Only http, https
            ' and mailto addresses are handed to the shell to open outside the form.
            e.Cancel = True
            If Not IsExternalLink(e.Url) Then
                Return
            End If
            Using proc As New Process()
                With proc.StartInfo
                    .FileName = e.Url.ToString
                    .UseShellExecute = True
                    .Verb = "open"
                End With
                proc.Start()
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function IsExternalLink(ByVal url As Uri) As Boolean
        ' Relative or missing URLs are never treated as external.
        If url Is Nothing OrElse Not url.IsAbsoluteUri Then Return False
        Return String.Equals(url.Scheme, Uri.UriSchemeHttp, StringComparison.OrdinalIgnoreCase) OrElse _
            String.Equals(url.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) OrElse _
            String.Equals(url.Scheme, Uri.UriSchemeMailto, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The passed image is rotated in place. When the DPI differs from 96, the image is disposed
    ''' and a new bitmap sized by ScaleWidth and ScaleHeight is returned, so callers must use only
    ''' the return value. At 96 DPI, the same image object is returned.
    ''' </summary>
    Public Function ScaleImage(ByVal img As Image, Optional ByVal rf As RotateFlipType = RotateFlipType.RotateNoneFlipNone) As Image
        Dim bmp As Bitmap
        If img Is Nothing Then Return Nothing
        img.RotateFlip(rf)
        If DpiY <> DPI_DESIGN OrElse DpiX <> DPI_DESIGN Then
            Dim sz As New Size(ScaleWidth(img.Width), ScaleHeight(img.Height))
            bmp = New Bitmap(sz.Width, sz.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g.InterpolationMode = Drawing2D.InterpolationMode.Default
                g.Clear(Color.Transparent)
                g.DrawImage(img, New Rectangle(0, 0, sz.Width, sz.Height), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
            End Using
            img.Dispose()
            img = Nothing
            img = bmp
            Return bmp
        End If
        Return img
    End Function
    ''' <summary>
    ''' Scale width
    ''' </summary>
    ''' <param name="w"></param>
    ''' <returns></returns>
    Public Function ScaleWidth(ByVal w As Integer) As Integer
        ' For example, a width of 242 at DpiX 144 gives 242 / 96 * 144 = 363.
        Return CInt((w / DPI_DESIGN) * DpiX)
    End Function
    ''' <summary>
    ''' Scale height
    ''' </summary>
    ''' <param name="h"></param>
    ''' <returns></returns>
    Public Function ScaleHeight(ByVal h As Integer) As Integer
        Return CInt((h / DPI_DESIGN) * DpiY)
    End Function
    ''' <summary>
    ''' DPI height
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property DpiY() As Integer
        Get
            ' Zero means the DPI is not read yet. Both axes are filled together from a Graphics on
            ' a small bitmap and then cached in the fields.
            If m_iDpiY = 0 Then
                Using b As New Bitmap(10, 10)
                    Using g As Graphics = Graphics.FromImage(b)
                        m_iDpiY = g.DpiY
                        m_iDpiX = g.DpiX
                    End Using
                End Using
            End If
            Return m_iDpiY
        End Get
    End Property
    ''' <summary>
    ''' DPI width
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property DpiX() As Integer
        Get
            If m_iDpiX = 0 Then
                Using b As New Bitmap(10, 10)
                    Using g As Graphics = Graphics.FromImage(b)
                        m_iDpiY = g.DpiY
                        m_iDpiX = g.DpiX
                    End Using
                End Using
            End If
            Return m_iDpiX
        End Get
    End Property

    Private Sub picTitleClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoClose()
    End Sub

    Private Sub DoClose()
        ' Cancel is the result the form reports to whoever showed it.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub pnlTitle_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        bDrag = True
        ' Stores the cursor's offset from the form's top-left corner. MouseMove keeps that offset
        ' so the form follows the cursor while bDrag is set.
        m_iMouseX = Cursor.Position.X - Me.Left
        m_iMouseY = Cursor.Position.Y - Me.Top
    End Sub

    Private Sub pnlTitle_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If bDrag Then
            'This is where we check the bDrag variable
            Me.Location = New Point(Cursor.Position.X - m_iMouseX, _
            Cursor.Position.Y - m_iMouseY)
        End If
    End Sub

    Private Sub pnlTitle_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        bDrag = False
    End Sub

    ''' <summary>
    ''' Fixed grey palette used by the load handler, ColorizeControls and the title bar.
    ''' </summary>
    Private ReadOnly Property ViewBackground() As Color
        Get
            Return Color.FromArgb(255, 116, 116, 116)
        End Get
    End Property
    Private ReadOnly Property ViewFore() As Color
        Get
            Return Color.White
        End Get
    End Property
    Private ReadOnly Property ViewOdd() As Color
        Get
            Return Color.FromArgb(255, 131, 131, 131)
        End Get
    End Property
    Private ReadOnly Property ViewEven() As Color
        Get
            Return Color.FromArgb(255, 204, 204, 204)
        End Get
    End Property
    Private ReadOnly Property ViewText() As Color
        Get
            Return Color.FromArgb(255, 51, 51, 51)
        End Get
    End Property

    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER that is shared by ReadRegistryValue and
    ''' WriteRegistryValue.
    ''' </summary>
    Private m_sRegSection As String = "Software\" & My.Application.Info.AssemblyName
    ''' <summary>
    ''' Recursive theming by control name. pnlLeft gets the odd shade without recursion.
    ''' pnlbottombar gets the even shade and its children are themed. Controls whose names start
    ''' with "lbl" become white on transparent. Other panels are searched for children.
    ''' </summary>
    Private Sub ColorizeControls(ByVal collection As Control.ControlCollection)
        For Each ctrl As Control In collection
            If ctrl.Name = "pnlLeft" Then
                ctrl.BackColor = ViewOdd
            ElseIf ctrl.Name = "pnlbottombar" Then
                ctrl.BackColor = ViewEven
                ColorizeControls(ctrl.Controls)
            ElseIf ctrl.Name Like "lbl*" Then
                ctrl.BackColor = Color.Transparent
                ctrl.ForeColor = Color.White
            Else
                If TypeOf ctrl Is Panel Then
                    Dim p As Panel = ctrl
                    ColorizeControls(p.Controls)
                Else
                    If TypeOf ctrl Is TableLayoutPanel Then
                        Dim p As TableLayoutPanel = ctrl
                        ColorizeControls(p.Controls)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns dflt when the key is missing, the value is absent or the read throws. The key is
    ''' closed in every case.
    ''' </summary>
    Public Function ReadRegistryValue(ByVal valueName As String, Optional ByVal dflt As Object = Nothing) As Object
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            ' OpenSubKey opens the key read-only and returns Nothing when it does not exist.
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_sRegSection)

            If Not regKey Is Nothing Then
                Return regKey.GetValue(valueName, dflt, Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames)
            End If

            Return dflt

        Catch ex As Exception
            Return dflt
        Finally
            If regKey IsNot Nothing Then
                regKey.Close()
                regKey = Nothing
            End If
        End Try

    End Function

    Public Sub WriteRegistryValue(ByVal valueName As String, ByVal value As Object)
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(m_sRegSection)
            ' Integer values are stored as DWORD. Everything else uses the default kind, so a
            ' Boolean is stored as its text. Errors, including a Nothing value, are swallowed by
            ' the empty Catch.
            If value.GetType.ToString = GetType(Integer).ToString Then
                regKey.SetValue(valueName, value, Microsoft.Win32.RegistryValueKind.DWord)
            Else
                regKey.SetValue(valueName, value)
            End If
        Catch ex As Exception
        Finally
            If regKey IsNot Nothing Then
                regKey.Close()
                regKey = Nothing
            End If
        End Try
    End Sub

    Private Sub picToggleColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToggleColorButton.Click
        Try
            ' Flips the stored value, not the current image, so the registry is the source of
            ' truth for the toggle.
            Dim bol As Boolean = CBool(ReadRegistryValue("toggle1", False))
            bol = Not bol
            SetPnlColorBackcolor(bol)
            WriteRegistryValue("toggle1", bol)
        Catch
        End Try
    End Sub

    Private Sub SetPnlColorBackcolor(ByVal value As Boolean)
        Dim cBack As Image = Nothing
        Dim cBackIcon As Image = Nothing
        ' True selects the BitmapTwo and BitmapEight pair, and False selects BitmapThree and
        ' BitmapSeven. The same False pair is used for layout in the load handler.
        Select Case value
            Case True
                cBack = ScaleImage(My.Resources.BitmapTwo)
                cBackIcon = ScaleImage(My.Resources.BitmapEight)
            Case Else
                cBack = ScaleImage(My.Resources.BitmapThree)
                cBackIcon = ScaleImage(My.Resources.BitmapSeven)
        End Select

        pnlMain.BackgroundImage = cBack
        ToggleColorButton.Image = cBackIcon
    End Sub

    ''' <summary>
    ''' Fit mode read by DoReady. When set, and the page is wider than the minimum, the zoom fits
    ''' the page's own width.
    ''' </summary>
    Private m_bScreenFit As Boolean

    Private Sub picToggleView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToggleViewButton.Click
        Try
            Dim bol As Boolean = CBool(ReadRegistryValue("screen_fit", False))
            ' The mode is set before DoReady reloads, and written to the registry only afterwards.
            ' A failure in between leaves the field and the registry out of step until the next
            ' click.
            m_bScreenFit = Not bol
            SetViewFit()
            DoReady()
            WriteRegistryValue("screen_fit", m_bScreenFit)
        Catch
        End Try
    End Sub
    Private Sub SetViewFit()
        Dim img As Image = Nothing

        If m_bScreenFit Then
            img = ScaleImage(My.Resources.BitmapFive)
        Else
            img = ScaleImage(My.Resources.BitmapFour)
        End If
        ToggleViewButton.Image = img

    End Sub
    Private Sub frmMain_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' F1 opens the help page and Escape closes the form.
        Select Case e.KeyCode
            Case Keys.F1
                DoHelp()
            Case Keys.Escape
                DoClose()
        End Select
    End Sub

    Private Sub picHelpCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DoHelp()
    End Sub

    ''' <summary>
    ''' Opens the help web page through the shell. Failures are shown in a message box instead of
    ''' propagating.
    ''' </summary>
    Private Sub DoHelp()
        Try
            Using p As New Process()
                With p.StartInfo
                    .FileName = "http://www.beltato.com/lss.html"
                    .UseShellExecute = True
                    .Verb = "open"
                End With
                p.Start()
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
End Class
