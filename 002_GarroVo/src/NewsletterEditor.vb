' Declares the state, types and Win32 calls for an editor that shows HTML in a hosted WebBrowser
' and edits its blocks, cells, images, buttons and social elements. Selections are held as
' SelectionTarget objects in SelectionCollection, which is a one-based VB Collection exposed
' through ICollection and walked by SelectionEnumerator. Changes reach listeners through the
' SelectionChanged and ItemSelected events. Resize, drag and image-rectangle work each keep their
' progress in a single structure field, and long runs report counts through the progress event
' argument classes. Dispose releases the owned block collection and element registry once.
Option Strict Off
Option Explicit On

Imports msplugin
Imports System.Drawing.Imaging
Imports Newtonsoft.Json

Partial Friend Class NewsletterEditor
    Implements IDisposable

    ''' <summary>
    ''' Declared WithEvents, so any method of this class with a Handles clause for this field is
    ''' attached whenever the field is assigned and detached when it is reassigned or set to
    ''' Nothing.
    ''' </summary>
    Private WithEvents m_oWebBrowser As WebBrowser
        ' Private objects
    Friend Composits As ElementRegistry
    ''' <summary>
    ''' Owned by the editor: Dispose calls its Dispose once, before the Composits registry, and the
    ''' m_bDisposed flag guards the call.
    ''' </summary>
    Private m_oBlocks As BlockCollection
    Private _SerializeImageSource As Boolean
    Private _FileInfo As String
    Private _FileGuid As String
    Private m_bShowRuler As Boolean
    Private m_eSelectionBlockColor As ThemeColor
    Private m_eSelectionCellColor As ThemeColor
    Private m_eSelectionContentsColor As ThemeColor
    Private m_clrSelectionBlockColorDark As Color
    Private m_clrSelectionCellColorDark As Color
    Private m_clrSelectionContentsColorDark As Color
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class receive ItemSelected. Replacing the field
    ''' moves those handlers to the new collection, so a selection held elsewhere in a variable no
    ''' longer raises into this class.
    ''' </summary>
    Private WithEvents m_oSelColl As SelectionCollection

    ''' <summary>
    ''' Handlers get a SelectionEventArgs whose SelectedId is never Nothing, so an empty string is
    ''' the only "nothing selected" value they need to test for.
    ''' </summary>
    Public Event SelectionChanged As SelectionChangedHandler

    ''' <summary>
    ''' Fills the NativePoint passed ByRef with the cursor position in screen coordinates and
    ''' returns nonzero on success. The point must be mapped to client coordinates before it is
    ''' compared with control or element rectangles.
    ''' </summary>
    Private Declare Function GetCursorPos Lib "user32.dll" (ByRef lpPoint As NativePoint) As Integer
    ''' <summary>
    ''' The ANSI alias takes wParam and lParam as plain 32-bit Integers, so only messages whose
    ''' arguments fit in that form, such as WM_SETREDRAW with 0 or 1, can go through this
    ''' declaration.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' Passing 0 for lpRect invalidates the whole client area, and a nonzero bErase also asks for
    ''' the background to be erased. UpdateWindow then paints any invalid region at once instead of
    ''' waiting for the message queue.
    ''' </summary>
    Private Declare Function InvalidateRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal lpRect As Integer, ByVal bErase As Integer) As Integer
    Private Declare Function UpdateWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer

    ''' <summary>
    ''' These are the MSHTML command identifiers, and the browser reads them by value, so no number
    ''' may change. The list is not sorted by value and some names share a value, so converting a
    ''' number back to a name with ToString can give either name.
    ''' </summary>
    Private Enum MshtmlCommand As UInteger
        IDM_UNKNOWN = 0
        IDM_ALIGNBOTTOM = 1
        IDM_ALIGNHORIZONTALCENTERS = 2
        IDM_ALIGNLEFT = 3
        IDM_ALIGNRIGHT = 4
        IDM_ALIGNTOGRID = 5
        IDM_ALIGNTOP = 6
        IDM_ALIGNVERTICALCENTERS = 7
        IDM_ARRANGEBOTTOM = 8
        IDM_ARRANGERIGHT = 9
        IDM_BRINGFORWARD = 10
        IDM_BRINGTOFRONT = 11
        IDM_CENTERHORIZONTALLY = 12
        IDM_CENTERVERTICALLY = 13
        IDM_CODE = 14
        IDM_DELETE = 17
        IDM_FONTNAME = 18
        IDM_FONTSIZE = 19
        IDM_GROUP = 20
        IDM_HORIZSPACECONCATENATE = 21
        IDM_HORIZSPACEDECREASE = 22
        IDM_HORIZSPACEINCREASE = 23
        IDM_HORIZSPACEMAKEEQUAL = 24
        IDM_INSERTOBJECT = 25
        IDM_MULTILEVELREDO = 30
        IDM_SENDBACKWARD = 32
        IDM_SENDTOBACK = 33
        IDM_SHOWTABLE = 34
        IDM_SIZETOCONTROL = 35
        IDM_SIZETOCONTROLHEIGHT = 36
        IDM_SIZETOCONTROLWIDTH = 37
        IDM_SIZETOFIT = 38
        IDM_SIZETOGRID = 39
        IDM_SNAPTOGRID = 40
        IDM_TABORDER = 41
        IDM_TOOLBOX = 42
        IDM_MULTILEVELUNDO = 44
        IDM_UNGROUP = 45
        IDM_VERTSPACECONCATENATE = 46
        IDM_VERTSPACEDECREASE = 47
        IDM_VERTSPACEINCREASE = 48
        IDM_VERTSPACEMAKEEQUAL = 49
        IDM_JUSTIFYFULL = 50
        IDM_BACKCOLOR = 51
        IDM_BOLD = 52
        IDM_BORDERCOLOR = 53
        IDM_FLAT = 54
        IDM_FORECOLOR = 55
        IDM_ITALIC = 56
        IDM_JUSTIFYCENTER = 57
        IDM_JUSTIFYGENERAL = 58
        IDM_JUSTIFYLEFT = 59
        IDM_JUSTIFYRIGHT = 60
        IDM_RAISED = 61
        IDM_SUNKEN = 62
        IDM_UNDERLINE = 63
        IDM_CHISELED = 64
        IDM_ETCHED = 65
        IDM_SHADOWED = 66
        IDM_FIND = 67
        IDM_SHOWGRID = 69
        IDM_OBJECTVERBLIST0 = 72
        IDM_OBJECTVERBLIST1 = 73
        IDM_OBJECTVERBLIST2 = 74
        IDM_OBJECTVERBLIST3 = 75
        IDM_OBJECTVERBLIST4 = 76
        IDM_OBJECTVERBLIST5 = 77
        IDM_OBJECTVERBLIST6 = 78
        IDM_OBJECTVERBLIST7 = 79
        IDM_OBJECTVERBLIST8 = 80
        IDM_OBJECTVERBLIST9 = 81
        ''' <summary>
        ''' Repeats the value of IDM_OBJECTVERBLIST9, so the verb slots run inclusively from 72 to
        ''' 81, which is ten identifiers.
        ''' </summary>
        IDM_OBJECTVERBLISTLAST = 81
        IDM_CONVERTOBJECT = 82
        IDM_CUSTOMCONTROL = 83
        IDM_CUSTOMIZEITEM = 84
        IDM_RENAME = 85
        IDM_IMPORT = 86
        IDM_NEWPAGE = 87
        IDM_MOVE = 88
        IDM_CANCEL = 89
        IDM_FONT = 90
        IDM_STRIKETHROUGH = 91
        IDM_DELETEWORD = 92
        IDM_EXECPRINT = 93
        IDM_JUSTIFYNONE = 94
        IDM_TRISTATEBOLD = 95
        IDM_TRISTATEITALIC = 96
        IDM_TRISTATEUNDERLINE = 97
        IDM_FOLLOW_ANCHOR = 2008
        IDM_INSINPUTIMAGE = 2114
        IDM_INSINPUTBUTTON = 2115
        IDM_INSINPUTRESET = 2116
        IDM_INSINPUTSUBMIT = 2117
        IDM_INSINPUTUPLOAD = 2118
        IDM_INSFIELDSET = 2119
        IDM_PASTEINSERT = 2120
        IDM_REPLACE = 2121
        IDM_EDITSOURCE = 2122
        IDM_BOOKMARK = 2123
        IDM_HYPERLINK = 2124
        IDM_UNLINK = 2125
        IDM_BROWSEMODE = 2126
        IDM_EDITMODE = 2127
        IDM_UNBOOKMARK = 2128
        IDM_TOOLBARS = 2130
        IDM_STATUSBAR = 2131
        IDM_FORMATMARK = 2132
        IDM_TEXTONLY = 2133
        IDM_OPTIONS = 2135
        IDM_FOLLOWLINKC = 2136
        IDM_FOLLOWLINKN = 2137
        IDM_VIEWSOURCE = 2139
        IDM_ZOOMPOPUP = 2140
        IDM_BASELINEFONT1 = 2141
        IDM_BASELINEFONT2 = 2142
        IDM_BASELINEFONT3 = 2143
        IDM_BASELINEFONT4 = 2144
        IDM_BASELINEFONT5 = 2145
        IDM_HORIZONTALLINE = 2150
        IDM_LINEBREAKNORMAL = 2151
        IDM_LINEBREAKLEFT = 2152
        IDM_LINEBREAKRIGHT = 2153
        IDM_LINEBREAKBOTH = 2154
        IDM_NONBREAK = 2155
        IDM_SPECIALCHAR = 2156
        IDM_HTMLSOURCE = 2157
        IDM_IFRAME = 2158
        IDM_HTMLCONTAIN = 2159
        IDM_TEXTBOX = 2161
        IDM_TEXTAREA = 2162
        IDM_CHECKBOX = 2163
        IDM_RADIOBUTTON = 2164
        IDM_DROPDOWNBOX = 2165
        IDM_LISTBOX = 2166
        IDM_BUTTON = 2167
        IDM_IMAGE = 2168
        IDM_OBJECT = 2169
        IDM_1D = 2170
        IDM_IMAGEMAP = 2171
        IDM_FILE = 2172
        IDM_COMMENT = 2173
        IDM_SCRIPT = 2174
        IDM_JAVAAPPLET = 2175
        IDM_PLUGIN = 2176
        IDM_PAGEBREAK = 2177
        IDM_HTMLAREA = 2178
        IDM_PARAGRAPH = 2180
        IDM_FORM = 2181
        IDM_MARQUEE = 2182
        IDM_LIST = 2183
        IDM_ORDERLIST = 2184
        IDM_UNORDERLIST = 2185
        IDM_INDENT = 2186
        IDM_OUTDENT = 2187
        IDM_PREFORMATTED = 2188
        IDM_ADDRESS = 2189
        IDM_BLINK = 2190
        IDM_DIV = 2191
        IDM_TABLEINSERT = 2200
        IDM_RCINSERT = 2201
        IDM_CELLINSERT = 2202
        IDM_CAPTIONINSERT = 2203
        IDM_CELLMERGE = 2204
        IDM_CELLSPLIT = 2205
        IDM_CELLSELECT = 2206
        IDM_ROWSELECT = 2207
        IDM_COLUMNSELECT = 2208
        IDM_TABLESELECT = 2209
        IDM_TABLEPROPERTIES = 2210
        IDM_CELLPROPERTIES = 2211
        IDM_ROWINSERT = 2212
        IDM_COLUMNINSERT = 2213
        IDM_HELP_CONTENT = 2220
        IDM_HELP_ABOUT = 2221
        IDM_HELP_README = 2222
        IDM_REMOVEFORMAT = 2230
        IDM_PAGEINFO = 2231
        IDM_TELETYPE = 2232
        IDM_GETBLOCKFMTS = 2233
        IDM_BLOCKFMT = 2234
        IDM_SHOWHIDE_CODE = 2235
        IDM_TABLE = 2236
        IDM_COPYFORMAT = 2237
        IDM_PASTEFORMAT = 2238
        IDM_GOTO = 2239
        IDM_CHANGEFONT = 2240
        IDM_CHANGEFONTSIZE = 2241
        IDM_CHANGECASE = 2246
        IDM_SHOWSPECIALCHAR = 2249
        IDM_SUBSCRIPT = 2247
        IDM_SUPERSCRIPT = 2248
        IDM_CENTERALIGNPARA = 2250
        IDM_LEFTALIGNPARA = 2251
        IDM_RIGHTALIGNPARA = 2252
        IDM_REMOVEPARAFORMAT = 2253
        IDM_APPLYNORMAL = 2254
        IDM_APPLYHEADING1 = 2255
        IDM_APPLYHEADING2 = 2256
        IDM_APPLYHEADING3 = 2257
        IDM_DOCPROPERTIES = 2260
        IDM_ADDFAVORITES = 2261
        IDM_COPYSHORTCUT = 2262
        IDM_SAVEBACKGROUND = 2263
        IDM_SETWALLPAPER = 2264
        IDM_COPYBACKGROUND = 2265
        IDM_CREATESHORTCUT = 2266
        IDM_PAGE = 2267
        IDM_SAVETARGET = 2268
        IDM_SHOWPICTURE = 2269
        IDM_SAVEPICTURE = 2270
        IDM_DYNSRCPLAY = 2271
        IDM_DYNSRCSTOP = 2272
        IDM_PRINTTARGET = 2273
        IDM_IMGARTPLAY = 2274
        IDM_IMGARTSTOP = 2275
        IDM_IMGARTREWIND = 2276
        IDM_PRINTQUERYJOBSPENDING = 2277
        IDM_SETDESKTOPITEM = 2278
        IDM_CONTEXTMENU = 2280
        IDM_GOBACKWARD = 2282
        IDM_GOFORWARD = 2283
        IDM_PRESTOP = 2284
        IDM_MP_MYPICS = 2287
        IDM_MP_EMAILPICTURE = 2288
        IDM_MP_PRINTPICTURE = 2289
        IDM_CREATELINK = 2290
        IDM_COPYCONTENT = 2291
        IDM_LANGUAGE = 2292
        IDM_GETPRINTTEMPLATE = 2295
        IDM_SETPRINTTEMPLATE = 2296
        IDM_TEMPLATE_PAGESETUP = 2298
        IDM_REFRESH = 2300
        IDM_STOPDOWNLOAD = 2301
        IDM_ENABLE_INTERACTION = 2302
        IDM_LAUNCHDEBUGGER = 2310
        IDM_BREAKATNEXT = 2311
        IDM_INSINPUTHIDDEN = 2312
        IDM_INSINPUTPASSWORD = 2313
        IDM_OVERWRITE = 2314
        IDM_PARSECOMPLETE = 2315
        IDM_HTMLEDITMODE = 2316
        IDM_REGISTRYREFRESH = 2317
        IDM_COMPOSESETTINGS = 2318
        IDM_SHOWALLTAGS = 2327
        IDM_SHOWALIGNEDSITETAGS = 2321
        IDM_SHOWSCRIPTTAGS = 2322
        IDM_SHOWSTYLETAGS = 2323
        IDM_SHOWCOMMENTTAGS = 2324
        IDM_SHOWAREATAGS = 2325
        IDM_SHOWUNKNOWNTAGS = 2326
        IDM_SHOWMISCTAGS = 2320
        IDM_SHOWZEROBORDERATDESIGNTIME = 2328
        IDM_AUTODETECT = 2329
        IDM_SCRIPTDEBUGGER = 2330
        IDM_GETBYTESDOWNLOADED = 2331
        IDM_NOACTIVATENORMALOLECONTROLS = 2332
        IDM_NOACTIVATEDESIGNTIMECONTROLS = 2333
        IDM_NOACTIVATEJAVAAPPLETS = 2334
        IDM_NOFIXUPURLSONPASTE = 2335
        IDM_EMPTYGLYPHTABLE = 2336
        IDM_ADDTOGLYPHTABLE = 2337
        IDM_REMOVEFROMGLYPHTABLE = 2338
        IDM_REPLACEGLYPHCONTENTS = 2339
        IDM_SHOWWBRTAGS = 2340
        IDM_PERSISTSTREAMSYNC = 2341
        IDM_SETDIRTY = 2342
        IDM_RUNURLSCRIPT = 2343
        IDM_ZOOMRATIO = 2344
        IDM_GETZOOMNUMERATOR = 2345
        IDM_GETZOOMDENOMINATOR = 2346
        IDM_DIRLTR = 2350
        IDM_DIRRTL = 2351
        IDM_BLOCKDIRLTR = 2352
        IDM_BLOCKDIRRTL = 2353
        IDM_INLINEDIRLTR = 2354
        IDM_INLINEDIRRTL = 2355
        IDM_ISTRUSTEDDLG = 2356
        IDM_INSERTSPAN = 2357
        IDM_LOCALIZEEDITOR = 2358
        IDM_SAVEPRETRANSFORMSOURCE = 2370
        IDM_VIEWPRETRANSFORMSOURCE = 2371
        IDM_SCROLL_HERE = 2380
        IDM_SCROLL_TOP = 2381
        IDM_SCROLL_BOTTOM = 2382
        IDM_SCROLL_PAGEUP = 2383
        IDM_SCROLL_PAGEDOWN = 2384
        IDM_SCROLL_UP = 2385
        IDM_SCROLL_DOWN = 2386
        IDM_SCROLL_LEFTEDGE = 2387
        IDM_SCROLL_RIGHTEDGE = 2388
        IDM_SCROLL_PAGELEFT = 2389
        IDM_SCROLL_PAGERIGHT = 2390
        IDM_SCROLL_LEFT = 2391
        IDM_SCROLL_RIGHT = 2392
        IDM_MULTIPLESELECTION = 2393
        IDM_2D_POSITION = 2394
        IDM_2D_ELEMENT = 2395
        IDM_1D_ELEMENT = 2396
        IDM_ABSOLUTE_POSITION = 2397
        IDM_LIVERESIZE = 2398
        IDM_ATOMICSELECTION = 2399
        IDM_AUTOURLDETECT_MODE = 2400
        IDM_IE50_PASTE = 2401
        IDM_IE50_PASTE_MODE = 2402
        IDM_GETIPRINT = 2403
        IDM_DISABLE_EDITFOCUS_UI = 2404
        IDM_RESPECTVISIBILITY_INDESIGN = 2405
        IDM_CSSEDITING_LEVEL = 2406
        IDM_UI_OUTDENT = 2407
        IDM_UPDATEPAGESTATUS = 2408
        IDM_IME_ENABLE_RECONVERSION = 2409
        IDM_KEEPSELECTION = 2410
        IDM_UNLOADDOCUMENT = 2411
        IDM_OVERRIDE_CURSOR = 2420
        IDM_PEERHITTESTSAMEINEDIT = 2423
        IDM_TRUSTAPPCACHE = 2425
        IDM_BACKGROUNDIMAGECACHE = 2430
        ''' <summary>
        ''' Sits at 6046 among entries in the 2000s, which shows the list is not in numeric order.
        ''' Find a number by searching rather than by its position.
        ''' </summary>
        IDM_DEFAULTBLOCK = 6046
        ''' <summary>
        ''' The FIRST and LAST pairs bound inclusive ranges: 3609 to 3699 is 91 identifiers and 3700
        ''' to 3732 is 33. IDM_MENUEXT_COUNT, 3733, is one past the last menu entry.
        ''' </summary>
        IDM_MIMECSET__FIRST__ = 3609
        IDM_MIMECSET__LAST__ = 3699
        IDM_MENUEXT_FIRST__ = 3700
        IDM_MENUEXT_LAST__ = 3732
        IDM_MENUEXT_COUNT = 3733
        IDM_OPEN = 2000
        IDM_NEW = 2001
        IDM_SAVE = 70
        IDM_SAVEAS = 71
        IDM_SAVECOPYAS = 2002
        IDM_PRINTPREVIEW = 2003
        IDM_SHOWPRINT = 2010
        IDM_SHOWPAGESETUP = 2011
        IDM_PRINT = 27
        IDM_PAGESETUP = 2004
        IDM_SPELL = 2005
        IDM_PASTESPECIAL = 2006
        IDM_CLEARSELECTION = 2007
        IDM_PROPERTIES = 28
        IDM_REDO = 29
        IDM_UNDO = 43
        IDM_SELECTALL = 31
        ''' <summary>
        ''' Has the same value, 50, as IDM_JUSTIFYFULL. Sending either name issues the same command
        ''' number.
        ''' </summary>
        IDM_ZOOMPERCENT = 50
        IDM_GETZOOM = 68
        IDM_STOP = 2138
        IDM_COPY = 15
        IDM_CUT = 16
        IDM_PASTE = 26
        ''' <summary>
        ''' IDM_CONTEXT shares 1 with IDM_ALIGNBOTTOM, and IDM_HWND shares 2 with
        ''' IDM_ALIGNHORIZONTALCENTERS, so the enum cannot tell these pairs apart at run time.
        ''' </summary>
        IDM_CONTEXT = 1
        IDM_HWND = 2
        IDM_NEW_TOPLEVELWINDOW = 7050
        IDM_PRESERVEUNDOALWAYS = 6049
        IDM_PERSISTDEFAULTVALUES = 7100
        IDM_PROTECTMETATAGS = 7101
        IDM_GETFRAMEZONE = 6037
        IDM_FIRE_PRINTTEMPLATEUP = 15000
        IDM_FIRE_PRINTTEMPLATEDOWN = 15001
        IDM_SETPRINTHANDLES = 15002

    End Enum

    ''' <summary>
    ''' These are the standard OLECMDEXECOPT values for running an OLE command. DODEFAULT lets the
    ''' target decide whether to prompt, PROMPTUSER and DONTPROMPTUSER force either choice, and
    ''' SHOWHELP asks for help on the command instead of running it.
    ''' </summary>
    Private Enum OleCmdExecOpt
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum

    ''' <summary>
    ''' Stays False until a call to Dispose has finished both owned disposals.
    ''' </summary>
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' Disposes the block collection and the composit registry that the editor owns.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Later calls return here at once, so calling Dispose more than once never disposes the
        ' owned objects a second time.
        If m_bDisposed Then Return
        If m_oBlocks IsNot Nothing Then m_oBlocks.Dispose()
        If Composits IsNot Nothing Then Composits.Dispose()
        ' Set only after both calls return. If either Dispose throws, the flag stays False and the
        ' next call tries both objects again, including one that was already disposed.
        m_bDisposed = True
    End Sub

    ''' <summary>
    ''' Invalid is 0, so an EditAction that was never assigned reads as Invalid. Actions with a
    ''' Disabled twin sit one below it: BlockPaste 4 and 5, CopyCellContents 40 and 41,
    ''' PasteCellContents 42 and 43, BlockWidths 51 and 52.
    ''' </summary>
    Public Enum EditAction
        Invalid = 0
        BlockDelete = 1
        BlockEdit = 2
        BlockCopy = 3
        BlockPaste = 4
        BlockPasteDisabled = 5
        BlockLock = 6
        BlockUnlock = 7
        BlockSave = 8
        BlockRowAdd = 9
        BlockRowDel = 10
        BlockDrag = 11
        ''' <summary>
        ''' The four Move values run left, top, right, bottom from 15 to 18, and the Join values
        ''' keep that order from 31 to 34. A Join value is therefore its Move value plus 16, for
        ''' example CellRMove 17 + 16 = 33 = CellRJoin.
        ''' </summary>
        CellColAdd = 12
        CellColDel = 13
        CellEdit = 14
        CellLMove = 15
        CellTMove = 16
        CellRMove = 17
        CellBMove = 18
        ImageEdit = 19
        ImageDelete = 20
        ButtonEdit = 21
        ButtonDelete = 22
        ''' <summary>
        ''' The eight resize handles run clockwise from NW, and DragKind uses the same order at
        ''' 1–8. ImageResizeX minus 22 gives the matching DragKind member, e.g. ImageResizeE 26 −
        ''' 22 = 4 = ResizeE.
        ''' </summary>
        ImageResizeNW = 23
        ImageResizeN = 24
        ImageResizeNE = 25
        ImageResizeE = 26
        ImageResizeSE = 27
        ImageResizeS = 28
        ImageResizeSW = 29
        ImageResizeW = 30
        CellLJoin = 31
        CellTJoin = 32
        CellRJoin = 33
        CellBJoin = 34
        CellSplit = 35
        ImageLock = 36
        ImageUnlock = 37
        ImageSave = 38
        ButtonSave = 39
        CopyCellContents = 40
        CopyCellContentsDisabled = 41
        PasteCellContents = 42
        PasteCellContentsDisabled = 43
        ImageMove = 44
        ButtonMove = 45
        SocialEdit = 46
        SocialMove = 47
        SocialSave = 48
        SocialDelete = 49
        ImageCropMove = 50
        BlockWidths = 51
        BlockWidthsDisabled = 52
    End Enum

    ''' <summary>
    ''' Each member is a fixed integer, and no member is 0, so a ThemeColor field left unassigned
    ''' matches no name and ToString gives "0".
    ''' </summary>
    Public Enum ThemeColor
        Carnation = 16277086
        CuriousBlue = 3381708
        BlueBell = 9737664
        Illusion = 15766222
        ShipCove = 8030409
        FuchsiaPink = 12342444
        Jaffa = 16220230
        DeYork = 7720075
        Salmon = 16746602
        LemonGrass = 9540234
        Mantis = 8962644
        MySin = 16758290
        MyPink = 13668994
        Marigold = 11764772
        Cornflower = 9423847
        Downy = 7721655
    End Enum

    Friend Class SelectionEventArgs
        Inherits System.EventArgs
        Private m_sSelectionId As String
        ''' <summary>The id of the element now selected; empty when nothing is.</summary>
        Public ReadOnly Property SelectedId() As String
            Get
                ' If turns an unset id into an empty string, so handlers can compare with "" or
                ' read Length without checking for Nothing first.
                Return If(m_sSelectionId, String.Empty)
            End Get
        End Property
    End Class

    Public Delegate Sub SelectionChangedHandler(ByVal sender As Object, ByVal e As SelectionEventArgs)

    Private Structure TextSpan
        Dim PointA As Integer
        Dim Length As Integer
    End Structure

    Public Structure ElementRectangle
        Dim ID As String
        Dim Rect As Drawing.Rectangle
    End Structure

    ''' <summary>
    ''' A class, not a structure, so an entry read through SelectionCollection.Item is the stored
    ''' object itself, and changing its Id or Type changes the selection. Type is in brackets
    ''' because it is a keyword.
    ''' </summary>
    Private Class SelectionTarget
        Public Id As String
        Public [Type] As SelectionTargetType
        ''' <summary>
        ''' Cell is 0, so a new SelectionTarget counts as a Cell until Type is set.
        ''' </summary>
        Enum SelectionTargetType
            Cell = 0
            Block = 1
            Image = 2
            Button = 3
            Social = 4
        End Enum
    End Class

    Partial Private Class SelectionCollection
        Implements ICollection
        ''' <summary>
        ''' The Collection stores Object and counts from 1. Every typed read goes through DirectCast
        ''' in Item, so an entry of another type fails there with an InvalidCastException.
        ''' </summary>
        Private m_oSelectedObjects As Microsoft.VisualBasic.Collection
        Private m_sLastSelectedId As String

        Public Event ItemSelected As SelectionItemHandler

        Friend Class SelectionItemEventArgs
            Inherits System.EventArgs
            Private m_eSelectionType As SelectionTarget.SelectionTargetType
            Private m_sSelectionId As String
        End Class

        Public Delegate Sub SelectionItemHandler(ByVal sender As Object, ByVal e As SelectionItemEventArgs)

        ''' <summary>
        ''' Index is one-based, as in the Collection behind it.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As SelectionTarget
            Get
                ' Index must lie between 1 and Count. The Collection rejects 0 or anything past
                ' the end, and DirectCast only reinterprets the stored reference without
                ' converting it.
                Return DirectCast(m_oSelectedObjects.Item(Index), SelectionTarget)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return m_oSelectedObjects.Count
            End Get
        End Property

        ''' <summary>
        ''' Not synchronized, and SyncRoot returns the collection itself. Code that shares it across
        ''' threads must SyncLock on this instance around every access, including enumeration.
        ''' </summary>
        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Maps the one-based source to the zero-based target: item i goes to index + i - 1, so
        ''' copying 3 items at index 2 fills slots 2, 3 and 4. An empty collection writes nothing,
        ''' and a slot past the end of the array makes SetValue throw.
        ''' </summary>
        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            For i As Integer = 1 To m_oSelectedObjects.Count
                array.SetValue(m_oSelectedObjects.Item(i), index + i - 1)
            Next
        End Sub

        ''' <summary>
        ''' Each call returns a new enumerator that reads the live collection by position, not a
        ''' snapshot. Entries added or removed during a For Each change what the later MoveNext and
        ''' Current calls see.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New SelectionEnumerator(Me)
        End Function
    End Class

    Partial Private Class SelectionEnumerator
        Implements IEnumerator
        Private m_oSelObjs As SelectionCollection
        ''' <summary>
        ''' Zero means before the first item. Valid positions run from 1 to Count, matching the
        ''' one-based Item.
        ''' </summary>
        Private Cursor As Integer

        Public Sub New(ByVal oSelObjs As SelectionCollection)
            m_oSelObjs = oSelObjs
            Cursor = 0
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Reads the live entry at Cursor. Before the first MoveNext, or after MoveNext has
                ' returned False, Cursor is outside 1 to Count and Item rejects it.
                Return m_oSelObjs.Item(Cursor)
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' Advances first and then tests. With Count 3 the calls return True at 1, 2 and 3 and
            ' False at 4, and with an empty collection the first call returns False. Later calls
            ' keep counting up and keep returning False.
            Cursor += 1
            Return Cursor <= m_oSelObjs.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            ' Returns to the before-first position, so the next MoveNext lands on item 1 again.
            Cursor = 0
        End Sub
    End Class

    Public Delegate Sub ZoomChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The numbers here differ from SelectionTargetType: Cell is 2 here and 0 there, Image is 3
    ''' here and 2 there. Map between the two enums by name or by an explicit table, never by
    ''' casting the number.
    ''' </summary>
    Public Enum ElementKind
        None = 0
        Block = 1
        Cell = 2
        Image = 3
        Button = 4
        Social = 5
    End Enum

    ''' <summary>
    ''' Holds four border sides, a color, a vertical alignment, a stacking flag and a responsive
    ''' view mode. The two CType operators convert it to and from CSS text, so a format can travel
    ''' as a plain string and be rebuilt from it.
    ''' </summary>
    Friend Class CellFormat
        Public Left As BorderSettings
        Public Top As BorderSettings
        Public Right As BorderSettings
        Public Bottom As BorderSettings
        Public Color As System.Drawing.Color
        Public VAlign As VerticalAlign
        Public DontStackCells As Boolean
        Private m_eResponsiveView As ResponsiveViewMode

        ''' <summary>The style as the text that New CellFormat(text) reads back (an undo step keeps it; CssText is the same).</summary>
        Public ReadOnly Property ID() As String
            Get
                Return StyleText
            End Get
        End Property

        Public ReadOnly Property CssText() As String
            Get
                Return StyleText
            End Get
        End Property

        ''' <summary>A format where CSS text is wanted (an element's style) gives its StyleText.</summary>
        Public Shared Widening Operator CType(ByVal oFormat As CellFormat) As String
            ' A Nothing format becomes an empty string instead of throwing, so assigning a missing
            ' format where text is expected writes an empty style. Widening means VB applies this
            ' conversion implicitly, even under Option Strict On.
            Return If(oFormat Is Nothing, String.Empty, oFormat.StyleText)
        End Operator

        ''' <summary>CSS text where a format is wanted is read as one.</summary>
        Public Shared Narrowing Operator CType(ByVal sStyleText As String) As CellFormat
            ' Narrowing would need an explicit CType under Option Strict On. With this file's
            ' Option Strict Off a string converts silently wherever a CellFormat is expected, and
            ' each conversion builds a new instance.
            Return New CellFormat(sStyleText)
        End Operator

        ''' <summary>
        ''' Top is 0, so a new CellFormat aligns to the top. AlwaysShow is likewise the default view
        ''' mode.
        ''' </summary>
        Public Enum VerticalAlign
            Top = 0
            Middle = 1
            Bottom = 2
        End Enum

        Public Enum ResponsiveViewMode
            AlwaysShow = 0
            HideOnResponsiveView = 1
            HideOnStandardView = 2
        End Enum
    End Class

    ''' <summary>
    ''' Two 32-bit fields in x, y order match the Win32 POINT layout that GetCursorPos fills through
    ''' ByRef. Reordering, renaming to other types or adding fields would break the native call.
    ''' </summary>
    Private Structure NativePoint
        Dim x As Integer
        Dim y As Integer
    End Structure

    Private Enum TableStyleKind
        TableMargins = 0
        TableBorder = 1
        TdMargins = 2
        TdBorders = 3
    End Enum

    ''' <summary>
    ''' None is the first member and so equals 0, which means a fresh ResizeState has no resize
    ''' operation.
    ''' </summary>
    Enum ResizePart
        None
        TopMargin
        NewsletterBody
        Column
        Row
    End Enum

    ''' <summary>
    ''' A structure, so assigning it to a local makes a copy. Flags or points changed on that copy
    ''' are lost unless they are written back to m_tResizeData, while the element, block and row
    ''' members of a copy still refer to the same objects.
    ''' </summary>
    Private Structure ResizeState
        Dim oResizeElement As HtmlElement
        Dim oResizeBlock As HtmlBlock
        Dim oResizeRow As System.Web.UI.HtmlControls.HtmlTableRow
        Dim oResizeICellElm As mshtml.IHTMLElement
        Dim oResizeIAdjacentCellElm As mshtml.IHTMLElement
        Dim ptResizeStart As Point
        Dim bHasResized As Boolean
        Dim bResizing As Boolean
        Dim eResizeOperation As ResizePart
        Dim CtrlKeyDown As Boolean
    End Structure
    ''' <summary>
    ''' The only ResizeState in the editor, so at most one resize of a margin, body, column or row
    ''' is tracked at a time. Starting a new resize overwrites every member of the earlier one.
    ''' </summary>
    Private m_tResizeData As ResizeState
    Private _PageMarginV As Integer

    Public Delegate Sub BodyWidthChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' None is 0, so an unassigned ResizeMode means no resizing. The member BoydWidth keeps its
    ''' name as written wherever it is referenced.
    ''' </summary>
    Public Enum ResizeMode
        None = 0
        Horizontal = 1
        Vertical = 2
        BoydWidth = 3
    End Enum

    Enum DragKind
        Auto
        ResizeNW
        ResizeN
        ResizeNE
        ResizeE
        ResizeSE
        ResizeS
        ResizeSW
        ResizeW
        Move
        DragMove
        DragCopy
        Wait
        Disabled
        ''' <summary>
        ''' Update is set to 1000, far past the consecutive 0–13 range, so cursor shapes added after
        ''' Wait do not collide with it.
        ''' </summary>
        Update = 1000
    End Enum

    ''' <summary>
    ''' Ok is 0, so an ImageRectResult variable that was never assigned reads as success. Set a
    ''' failure value explicitly if the checks may not all run.
    ''' </summary>
    Enum ImageRectResult
        Ok
        HtmlElementNotFound
        Locked
        VideoImage
        SourceImageTypeUnknown
        LibraryImageNotFound
        SourceImageNotFound
        SourceRectNotFound
        SourceWidthNotFound
        SourceHeightNotFound
        InvalidRatio
        InvalidMask
        DomElementNotFound
        ErrorUnknown
    End Enum

    ''' <summary>
    ''' Free is 0, so an AspectMode that was never set imposes no proportion.
    ''' </summary>
    Private Enum AspectMode
        Free
        ProportionalX
        ProportionalY
        Proportional16_9
    End Enum

    ''' <summary>
    ''' Stored in List(Of BlockImage), whose indexer returns a copy of the structure. To change
    ''' NewWidth, read the item into a variable, modify it and assign it back through list(i) =
    ''' item; assigning list(i).NewWidth directly does not compile.
    ''' </summary>
    Structure BlockImage
        Dim ImageID As String
        Dim BorderTableID As String
        Dim PaddingTableID As String
        Dim InitWidth As Integer
        Dim InitHeight As Integer
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim NewBlockPercent As Single
        Dim IsComposit As Boolean
        Dim IsFilled As Boolean
        Dim WidthPercent As Single
    End Structure
    Private m_lstBlockResizeFit As Generic.List(Of BlockImage)
    Private m_lstBlockImageResize As Generic.List(Of BlockImage)

    Public Delegate Sub ResizeEndImagesStartedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ResizeEndImagesProgressHandler(ByVal sender As Object, ByVal e As ImageProgressEventArgs)
    Public Delegate Sub ResizeEndImageHandler(ByVal sender As Object, ByVal e As ImageProgressEventArgs)

    Public Event ResizeEndImagesStarted As ResizeEndImagesStartedHandler
    ''' <summary>
    ''' Declared with the progress handler, so the finished event carries TotalImages and
    ''' CurrentImage like the per-image event, while the started event passes only a plain
    ''' EventArgs.
    ''' </summary>
    Public Event ResizeEndImagesFinished As ResizeEndImagesProgressHandler
    Public Event ResizeEndImageProcessed As ResizeEndImageHandler

    ''' <summary>
    ''' Both counts are fixed when the object is built and have no setters, so a handler cannot
    ''' change the progress it receives.
    ''' </summary>
    Public Class ImageProgressEventArgs
        Inherits System.EventArgs
        Private m_iTotImages As Integer
        Private m_iThisImage As Integer
        Public Sub New(ByVal iTotImages As Integer, ByVal iThisImage As Integer)
            m_iTotImages = iTotImages
            m_iThisImage = iThisImage
        End Sub
        Public ReadOnly Property TotalImages() As Integer
            Get
                Return m_iTotImages
            End Get
        End Property
        Public ReadOnly Property CurrentImage() As Integer
            Get
                Return m_iThisImage
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Marked Serializable and holding only a byte array and a string, both of which serialize, so
    ''' a formatter that honours the attribute writes its whole state.
    ''' </summary>
    <Serializable()>
    Public Class MelroliaBlockCopy
        Private m_abXml As Byte()
        Private m_sGuid As String
    End Class

    Public Event ZoomChanged As ZoomChangedHandler
    Public Event BodyWidthChanged As BodyWidthChangedHandler

    Dim m_iBodyWidth As Integer
    Dim WithEvents m_oImageRectTmr As Timer
    Private m_tImageRectInitOffset As Point
    Private m_snImageRectInitZoom As Single
    Private m_sImageRectInitId As String

    Public Delegate Sub ImageRectMouseUpHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ImageRectMouseUp As ImageRectMouseUpHandler

    Private _CurrentStyleName As String
    Private _CurrentStyleInfo As StyleItem.PageStyle2

    ''' <summary>
    ''' SourceImage is a System.Drawing.Image, which is IDisposable. Copying this structure copies
    ''' the reference, not the bitmap, so every copy shares one image. InitSizeMode holds an
    ''' EditAction rather than a DragKind.
    ''' </summary>
    Private Structure ImageResizeState
        Dim Resizing As Boolean
        Dim Image As HtmlElement
        Dim InitSize As Size
        Dim InitMousePos As Point
        Dim InitSizeMode As EditAction
        Dim NewSize As Size
        Dim SourceImage As System.Drawing.Image
        Dim MelroliaImage As ElementContent
    End Structure
    ''' <summary>
    ''' The only ImageResizeState, so one image resize is tracked at a time.
    ''' </summary>
    Private m_tImgResize As ImageResizeState

    ''' <summary>
    ''' Starts at 1, so a ValidationResult that was never assigned holds 0, which matches no member
    ''' and prints as "0". It is neither Valid nor Invalid.
    ''' </summary>
    Public Enum ValidationResult
        Invalid = 1
        Valid = 2
        CanSpamNotFound = 3
        UnsubscribeNotFound = 4
        AllNotFound = 5
    End Enum

    ''' <summary>
    ''' None is 0, so an unassigned CompositeMode selects no images.
    ''' </summary>
    Enum CompositeMode
        None
        PlainImagesOnly
        IncludeComposits
    End Enum

    Public Enum DeleteKind
        None = 0
        ColumnDelete = 1
        RowDelete = 2
        BlockRemove = 3
    End Enum

    ''' <summary>
    ''' bStartOk is False in a default instance, and the file and mask strings are Nothing until
    ''' they are set.
    ''' </summary>
    Structure ImageRectState
        Dim tImageRectInitPosition As Point
        Dim sImageRectId As String
        Dim tBackgroundOffset As Point
        Dim sBackgroundFile As String
        Dim bStartOk As Boolean
        Dim sMaskFile As String
    End Structure

    ''' <summary>
    ''' Failed is 0, so an unassigned JoinResult reads as failure. This is the opposite of
    ''' ImageRectResult, where 0 means success.
    ''' </summary>
    Enum JoinResult
        Failed
        Success
        HJoinNotAllowedOnVJoinedCells
        VJoinNotAllowedOnHJoinedCells
    End Enum

    Private m_iZoom As Integer
    Private m_lstBlockCols As Generic.List(Of BlockLineInfo)
    Private m_lstBlockRows As Generic.List(Of BlockLineInfo)
    Private m_lstBlockExludeRects As Generic.List(Of Drawing.Rectangle)
    Private m_sIconSize As String
    Private m_sLastBlockSelHitTestCol As String
    Private m_sLastBlockSelHitTestRow As String
    Private m_oLastBlockSelHitIimgColAdd As mshtml.IHTMLElement
    Private m_oLastBlockSelHitIimgColDel As mshtml.IHTMLElement
    Private m_oLastBlockSelHitIimgRowAdd As mshtml.IHTMLElement
    Private m_oLastBlockSelHitIimgRowDel As mshtml.IHTMLElement
    ''' <summary>
    ''' A Windows.Forms.Timer raises Tick on the UI thread, so its handlers can touch the browser
    ''' and its document without marshalling.
    ''' </summary>
    Private WithEvents m_oBlockTmrIconFadeIn As Windows.Forms.Timer
    Private m_sLastImageSelHitTest As String
    Private WithEvents m_oImageTmrIconFadeIn As Timer
    Private m_oLastImageSelHit As mshtml.IHTMLElement
    Dim m_sLastSelectedElement As String
    Private m_sLastAutoSelectChildCell As String
    Private m_sLastAutoSelectParentCell As String

    Private Structure BlockLineInfo
        Dim ID As String
        Dim tLSize As TextSpan
        Dim Index As Integer
        Dim Block As HtmlBlock
    End Structure

    ''' <summary>
    ''' ChildRows is a reference inside a structure: copies of a RowLayout share one list, and a
    ''' default instance has ChildRows as Nothing until a list is assigned.
    ''' </summary>
    Private Structure RowLayout
        Dim ParentRow As Integer
        Dim RowHeight As Integer
        Dim ChildRows As Generic.List(Of Integer)
    End Structure

    ''' <summary>
    ''' A default instance has every string as Nothing and every column and row number as 0.
    ''' </summary>
    Private Structure CellData
        Dim Id As String
        Dim Html As String
        Dim Attributes As String
        Dim SourceColumn As Integer
        Dim SourceRow As Integer
        Dim RelativeColumn As Integer
        Dim RelativeRow As Integer
    End Structure

    Friend Structure EmbeddedFile
        Dim FileName As String
        Dim Base64Path As String
        Dim Extension As String
    End Structure

    ''' <summary>
    ''' Public fields with no initialisers. A new instance has every flag False, both colors
    ''' Color.Empty, FontFamily Nothing and FontSize 0.
    ''' </summary>
    Friend Class TextFormatState
        Public Bold As Boolean
        Public Italic As Boolean
        Public UnderLine As Boolean
        Public StrikeThrough As Boolean
        Public AlignFull As Boolean
        Public AlignLeft As Boolean
        Public AlignCenter As Boolean
        Public AlignRight As Boolean
        Public Bullets As Boolean
        Public Numbers As Boolean
        Public ForeColor As Color
        Public BackColor As Color
        Public FontFamily As String
        Public FontSize As Integer
    End Class

    ''' <summary>
    ''' Reset is 0, so a ColorMode that was never assigned means Reset.
    ''' </summary>
    Public Enum ColorMode
        Reset = 0
        Family = 1
        Size = 2
        Forecolor = 3
        Backcolor = 4
        LineHeight = 5
        TextDecoration = 6
        FontWeight = 7
    End Enum

    ''' <summary>
    ''' Value is Object. With Option Strict Off, reading it into a typed variable converts late at
    ''' run time, so a Value of the wrong kind for its Style fails only when it is read.
    ''' </summary>
    Private Structure StyleChange
        Dim Style As ColorMode
        Dim Value As Object
    End Structure

    ''' <summary>
    ''' Integer and Color cannot be Nothing, so the Has flags are the only way here to tell a
    ''' captured 0 or Color.Empty from an unset one. A default snapshot has Init and all four Has
    ''' flags False.
    ''' </summary>
    Private Structure FontStateSnapshot
        Dim Init As Boolean
        Dim FontFamily As String
        Dim FontSize As Integer
        Dim Forecolor As Color
        Dim Backcolor As Color
        Dim HasFamily As Boolean
        Dim HasSize As Boolean
        Dim HasForeColor As Boolean
        Dim HasBackColor As Boolean
    End Structure

    Private Structure ImageAlignInfo
        Dim ID As String
        Dim Align As String
        Dim Size As Size
    End Structure

    ''' <summary>
    ''' StyleOption values are consecutive, not bit flags, so unlike BlockKinds they cannot be
    ''' combined.
    ''' </summary>
    Public Enum StyleOption
        None = 0
        Text = 1
        Block = 2
        Button = 3
        Image = 4
        Social = 5
        CellStyle = 6
        BlockStyle = 7
        StyleBorders = 8
        StyleMargins = 9
        StyleBackground = 10
        CellStyleLayout = 11
        BlockStyleLayout = 12
        ImageStyle = 13
        ImageStyleBorders = 14
        ImageStyleMargins = 15
        ButtonStyleBackground = 16
        ButtonStyleFontEffects = 17
        CellContents = 18
        SocialStyle = 19
        SocialStyleIcons = 20
        SocialStyleMargins = 21
        ImageCaption = 22
        Cell = 23
        Changed = 24
    End Enum

    Public Enum UIElementType
        UIElementTypeNone = 0
        UIElementTypeImageBlock = 1
    End Enum

    Private Structure ElementHitInfo
        Dim HitTestRect As Drawing.Rectangle
        Dim ScreenRect As Drawing.Rectangle
        Dim ID As String
    End Structure

    ''' <summary>
    ''' Each member is its own power of two, so members combine with Or and are tested with And. For
    ''' example, Header Or Footer = 4 + 32 = 36, and (36 And Footer) &lt;&gt; 0. No member is 0, so
    ''' an empty combination has no name.
    ''' </summary>
    <Flags()>
    Public Enum BlockKinds
        Block = 1
        Cell = 2
        Header = 4
        Title = 8
        Body = 16
        Footer = 32
        Image = 64
        Button = 128
        Social = 256
    End Enum

    ''' <summary>
    ''' Starts at 1, so a default PairSide of 0 is neither Primary nor Alternate.
    ''' </summary>
    Private Enum PairSide
        Primary = 1
        Alternate = 2
    End Enum

    Private Enum StyleApplyMode
        Unchanged = 0
        Apply = 1
        DontApply = 2
    End Enum

    ''' <summary>
    ''' Numbered 1 to 4 with no zero member, unlike the bit values of BlockKinds: DocumentPart.Body
    ''' is 3 while BlockKinds.Body is 16. Convert between the two by name, never by casting.
    ''' </summary>
    Public Enum DocumentPart
        Header = 1
        Title = 2
        Body = 3
        Footer = 4
    End Enum

    Private Enum ConsistencyState
        None = 0
        Inconsistent = 1
        ConsistentOn = 2
        ConsistentOff = 3
    End Enum

    Public Enum Alignment
        Left = 0
        Center = 1
        Right = 2
        Full = 3
        FloatLeft = 4
        FloatRight = 5
    End Enum

    Public Enum ListState
        None = 0
        ListApplied = 1
        ListRemoved = 2
    End Enum

    Public Enum TextDirection
        LeftToRight = 0
        RightToLeft = 1
    End Enum

    Private Class EmbeddedImageInfo
        Public ID As String
        Public DemoLogo As Boolean
        Public IsSocial As Boolean
        Public UseJpgSource As Boolean
        Public Embed As Boolean
    End Class

    ''' <summary>
    ''' None is -1, so a MenuSource that was never assigned is 0, which is Browser, not None. A
    ''' variable must be set to None explicitly to mean no source.
    ''' </summary>
    Public Enum MenuSource
        None = -1
        Browser = 0
        Email = 1
        Smart = 2
        SourceTxt = 3
        SourceHtm = 4
    End Enum

    Private Class LinkInfo
        Public Text As String
        Public Html As String
        Public IsLink As Boolean
        Public CharStart As Integer
        Public CharEnd As Integer
    End Class

    Private m_eLastFixedCursor As NewsletterEditor.DragKind
    ''' <summary>
    ''' WM_SETREDRAW is Win32 message 11. Sent with wParam 0 it stops a window from repainting, and
    ''' with wParam 1 it allows repainting again. Changes made in between appear only once the
    ''' window is invalidated and painted, which is what InvalidateRect and UpdateWindow provide.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = 11
    Private Const DRAGANI_MOVES As Integer = 12
    Private m_tPtDragAniDest As Drawing.Rectangle
    Dim WithEvents m_tmrDragInsert As Timer
    Private m_oIDragInsert As mshtml.IHTMLElement
    Private m_iDragInsertFrame As Integer
    Private m_iLastInsert As Integer
    Private m_sLastLibraryInsertionCell As String
    Private m_sLastLibraryInsertionElement As String
    Private m_eLastLibraryInsertionPosition As DragElement.DropPosition
    Private m_oWebRender As WebBrowser
    Private m_bRenderReady As Boolean

    ''' <summary>
    ''' Exposes only read-only properties over its fields. BlockStyle2 and CellStyle2 return the
    ''' stored CellFormat instances themselves, which are class objects, so a caller that edits one
    ''' changes this set.
    ''' </summary>
    Public Class BlockStyleSet
        Private m_iBlockId As Integer
        Private m_iBodyWidth As Integer
        Private m_oFontHeaderStyle As FontSettings
        Private m_oFontTitleStyle As FontSettings
        Private m_oFontBodyStyle As FontSettings
        Private m_oFontFooterStyle As FontSettings
        Private m_oLinkHeaderStyle As LinkStyle
        Private m_oLinkTitleStyle As LinkStyle
        Private m_oLinkBodyStyle As LinkStyle
        Private m_oLinkFooterStyle As LinkStyle
        Private m_oImageStyle As BorderSettings2
        Private m_oButtonsStyle As BlockStyle
        Private m_oSocialStyle As IconSettings
        Private m_oBlockStyle As NewsletterEditor.CellFormat
        Private m_oCellStyle As NewsletterEditor.CellFormat
        Public ReadOnly Property BlockId() As Integer
            Get
                Return m_iBlockId
            End Get
        End Property
        Public ReadOnly Property BodyWidth() As Integer
            Get
                Return m_iBodyWidth
            End Get
        End Property
        Public ReadOnly Property FontHeader() As FontSettings
            Get
                Return m_oFontHeaderStyle
            End Get
        End Property
        Public ReadOnly Property FontTitle() As FontSettings
            Get
                Return m_oFontTitleStyle
            End Get
        End Property
        Public ReadOnly Property FontBody() As FontSettings
            Get
                Return m_oFontBodyStyle
            End Get
        End Property
        Public ReadOnly Property FontFooter() As FontSettings
            Get
                Return m_oFontFooterStyle
            End Get
        End Property
        Public ReadOnly Property LinkHeader() As LinkStyle
            Get
                Return m_oLinkHeaderStyle
            End Get
        End Property
        Public ReadOnly Property LinkTitle() As LinkStyle
            Get
                Return m_oLinkTitleStyle
            End Get
        End Property
        Public ReadOnly Property LinkBody() As LinkStyle
            Get
                Return m_oLinkBodyStyle
            End Get
        End Property
        Public ReadOnly Property LinkFooter() As LinkStyle
            Get
                Return m_oLinkFooterStyle
            End Get
        End Property
        Public ReadOnly Property ImageStyle2() As BorderSettings2
            Get
                Return m_oImageStyle
            End Get
        End Property
        Public ReadOnly Property ButtonStyle() As BlockStyle
            Get
                Return m_oButtonsStyle
            End Get
        End Property
        Public ReadOnly Property SocialStyle2() As IconSettings
            Get
                Return m_oSocialStyle
            End Get
        End Property
        Public ReadOnly Property BlockStyle2() As NewsletterEditor.CellFormat
            Get
                Return m_oBlockStyle
            End Get
        End Property
        Public ReadOnly Property CellStyle2() As NewsletterEditor.CellFormat
            Get
                Return m_oCellStyle
            End Get
        End Property
    End Class

    Public DefaultFontHeader As FontSettings
    Public DefaultFontTitle As FontSettings
    Public DefaultFontBody As FontSettings
    Public DefaultFontFooter As FontSettings
    ''' <summary>
    ''' Both default styles are CellFormat objects and convert implicitly to CSS text through the
    ''' Widening operator wherever a string is expected.
    ''' </summary>
    Public DefaultStyleBlock As CellFormat
    Public DefaultStyleCell As CellFormat
    Public DefaultStyleImage As BorderSettings2
    Public DefaultLinkHeader As LinkStyle
    Public DefaultLinkTitle As LinkStyle
    Public DefaultLinkBody As LinkStyle
    Public DefaultLinkFooter As LinkStyle
    Public DefaultStyleButton As BlockStyle
    Public DefaultStyleSocial As IconSettings
    Public StyleIsFactory As Boolean
    Public IsFactoryDefault As Boolean

    Public EditorName As String
    Public EditorVersion As String

    Public Class CompositsPackage
        Private m_bRtl As Boolean
        Private m_lstComposits As Generic.List(Of String)
        Private m_iBodyWidth As Integer
        Private m_oHtml As NewsletterEditor
    End Class

    Public Class CompositsImportResult
        Private m_oHtml As NewsletterEditor
        Private m_iBlockId As Integer
        Private m_abtNewsletterComposits As Byte()
        Private m_abtBlockComposits As Byte()
        Private m_oBlk As HtmlBlock
        Private m_bHasComposits As Boolean
        Private m_bSuccess As Boolean


        Public ReadOnly Property Success2() As Boolean
            Get
                Return m_bSuccess
            End Get
        End Property

        Public ReadOnly Property NewsletterComposits() As Byte()
            Get
                ' Debug.Assert runs only in Debug builds. When HasComposits is False any value
                ' passes. When it is True, a Nothing array stops a Debug build at the assertion,
                ' while a Release build just returns Nothing. BlockComposits follows the same
                ' rule.
                Debug.Assert((Not m_bHasComposits) Or m_abtNewsletterComposits IsNot Nothing)
                Return m_abtNewsletterComposits
            End Get
        End Property
        Public ReadOnly Property BlockComposits() As Byte()
            Get
                Debug.Assert((Not m_bHasComposits) Or m_abtBlockComposits IsNot Nothing)
                Return m_abtBlockComposits
            End Get
        End Property
        Public ReadOnly Property Block2() As HtmlBlock
            Get
                Return m_oBlk
            End Get
        End Property
        Public ReadOnly Property HasComposits() As Boolean
            Get
                Return m_bHasComposits
            End Get
        End Property
    End Class

    Public Class BlockDragPayload
        Private m_oHtml As NewsletterEditor
        Private m_abCompositsXML As Byte()
        Private m_lstImages As Generic.List(Of BlockImage)
        Private m_sElementDrag As String
        Private m_bHasComposits As Boolean
        Private m_abSourceBlockXml As Byte()
        Private m_sSourceBlockId As String
        Public ReadOnly Property CompositsXml() As Byte()
            Get
                Return m_abCompositsXML
            End Get
        End Property
        ''' <summary>
        ''' Requires the image list to be assigned. A payload whose list is Nothing throws
        ''' NullReferenceException here instead of returning 0.
        ''' </summary>
        Public ReadOnly Property ImageCount() As Integer
            Get
                ' Returns the number of entries in the image list of the payload.
                Return m_lstImages.Count
            End Get
        End Property
        Public ReadOnly Property HasComposits() As Boolean
            Get
                Return m_bHasComposits
            End Get
        End Property
        Public ReadOnly Property SourceBlockXml() As Byte()
            Get
                Return m_abSourceBlockXml
            End Get
        End Property


    End Class

    Friend Class InsertEventArgs
        Inherits System.EventArgs
        Private m_iInsertAt As Integer
        Public ReadOnly Property Index() As Integer
            Get
                Return m_iInsertAt
            End Get
        End Property
    End Class

    Public Delegate Sub InsertHandler(ByVal sender As Object, ByVal e As InsertEventArgs)
    Public Delegate Sub LibraryInsertHandler(ByVal sender As Object, ByVal e As DragElement)
    Public Delegate Sub LibraryTestHandler(ByVal sender As Object, ByVal e As DragElement)

    Public Event BlockDragInsert As InsertHandler
    Private m_bLastButtonRight As Boolean
    Private m_bLastButtonLeft As Boolean
    Public Event LibraryDragInsert As LibraryInsertHandler
    Public Event LibraryDragTest As LibraryTestHandler

    ''' <summary>
    ''' LibraryDragInsert and LibraryDragTest both pass this type. Events are raised synchronously,
    ''' so whatever a handler sets in Cancel or IsOwnPosition is visible to the raising code as soon
    ''' as RaiseEvent returns.
    ''' </summary>
    Friend Class DragElement
        Inherits System.EventArgs
        Private m_sInsertElementId As String
        Private m_sInsertCell As String
        Private m_eInsertPosition As DropPosition
        Private _Cancel As Boolean
        Property Cancel() As Boolean
            Get
                Return _Cancel
            End Get
            Set(ByVal value As Boolean)
                _Cancel = value
            End Set
        End Property

        Public ReadOnly Property InsertElementId() As String
            Get
                Return m_sInsertElementId
            End Get
        End Property
        Public ReadOnly Property InsertCell() As String
            Get
                Return m_sInsertCell
            End Get
        End Property
        Public ReadOnly Property Position() As DropPosition
            Get
                Return m_eInsertPosition
            End Get
        End Property
        ''' <summary>The element the drop lands at (TargetElementId is the same id).</summary>
        Public ReadOnly Property Id() As String
            Get
                ' Id and TargetElementId turn an unset element into an empty string, but
                ' InsertElementId, InsertCell and TargetCellId return their fields as they are and
                ' can be Nothing.
                Return If(m_sInsertElementId, String.Empty)
            End Get
        End Property
        Public ReadOnly Property TargetElementId() As String
            Get
                Return Id
            End Get
        End Property
        Public ReadOnly Property TargetCellId() As String
            Get
                Return m_sInsertCell
            End Get
        End Property
        Public ReadOnly Property TargetPosition() As DropPosition
            Get
                Return m_eInsertPosition
            End Get
        End Property
        ''' <summary>
        ''' Set by a handler, as Cancel: the drop target is where the dragged element already is.
        ''' </summary>
        Public Property IsOwnPosition As Boolean
        ''' <summary>
        ''' None is 0, so a DragElement whose position was never set reports no drop position.
        ''' </summary>
        Enum DropPosition
            None
            Before
            After
            Left
            Right
        End Enum
    End Class

    Public Delegate Sub StyleApplyProgressHandler(ByVal sender As Object, ByVal e As CellProgressEventArgs)
    Public Event StyleApplyProgress As StyleApplyProgressHandler
    ''' <summary>
    ''' All three values are fixed by the constructor. ProgressStep is the current cell and
    ''' ProgressStepMax the total, so a caller computing a fraction must guard against a total of 0.
    ''' </summary>
    Friend Class CellProgressEventArgs
        Inherits System.EventArgs
        Private m_iTotCells As Integer
        Private m_iCell As Integer
        Private m_bIsPaletteChange As Boolean
        Public Sub New(ByVal iTotCells As Integer, ByVal iCell As Integer, ByVal bIsPaletteChange As Boolean)
            m_iTotCells = iTotCells
            m_iCell = iCell
            m_bIsPaletteChange = bIsPaletteChange
        End Sub
        Public ReadOnly Property ProgressStepMax() As Integer
            Get
                Return m_iTotCells
            End Get
        End Property
        Public ReadOnly Property ProgressStep() As Integer
            Get
                Return m_iCell
            End Get
        End Property
        Public ReadOnly Property IsPaletteChange() As Boolean
            Get
                Return m_bIsPaletteChange
            End Get
        End Property
    End Class


    Private m_bProcessImageSize As Boolean

    Public Delegate Sub LibraryResizeHandler(ByVal sender As Object, ByVal e As ProgressEventArgs)
    Public Event LibraryResize As LibraryResizeHandler
    ''' <summary>
    ''' Total, TotalSteps and x_iTotalProgressSteps all read the same field, as do Current and
    ''' x_iCurrentProgressStep. IsReload is the only writable member and starts as False.
    ''' </summary>
    Friend Class ProgressEventArgs
        Inherits System.EventArgs
        Private m_iTot As Integer
        Private m_iCurrent As Integer
        Public Sub New(ByVal iTot As Integer, ByVal iCurrent As Integer)
            m_iTot = iTot
            m_iCurrent = iCurrent
        End Sub
        Public ReadOnly Property Total() As Integer
            Get
                Return m_iTot
            End Get
        End Property
        Public ReadOnly Property Current() As Integer
            Get
                Return m_iCurrent
            End Get
        End Property
        ''' <summary>The steps in all (the number of images to resize); as Total.</summary>
        Public ReadOnly Property TotalSteps() As Integer
            Get
                Return m_iTot
            End Get
        End Property
        Public ReadOnly Property x_iTotalProgressSteps() As Integer
            Get
                Return m_iTot
            End Get
        End Property
        Public ReadOnly Property x_iCurrentProgressStep() As Integer
            Get
                Return m_iCurrent
            End Get
        End Property
        ''' <summary>Set by the one that raises the event: the steps reload a document already shown.</summary>
        Public Property IsReload As Boolean
    End Class

    ''' <summary>
    ''' Shared, so one dictionary serves every NewsletterEditor in the process. Entries written by
    ''' one editor are seen by all of them, and since Dictionary is not thread-safe, access must
    ''' stay on one thread or be locked.
    ''' </summary>
    Private Shared shd_dctElementClientRects As Generic.Dictionary(Of String, ClientRectInfo)
    Private Class ClientRectInfo
        Private m_tRc As Drawing.Rectangle
        Public ReadOnly Property ClientRect() As Drawing.Rectangle
            Get
                Return m_tRc
            End Get
        End Property
    End Class

    Public Delegate Sub ImageDestinationHandler(ByVal sender As Object, ByVal e As msplugin.clsMsPlugin.ImageDestinationEventArgs)
    Public Event ImageDestination As ImageDestinationHandler

    Public Delegate Sub LinkInfoAddedHandler(ByVal sender As Object, ByVal e As LinkInfoEventArgs)
    Public Event LinkInfoAdded As LinkInfoAddedHandler

    ''' <summary>
    ''' Immutable after construction: index, total and block are fixed by the constructor and have
    ''' no setters.
    ''' </summary>
    Public Class LinkInfoEventArgs
        Inherits System.EventArgs
        Private m_iThis As Integer
        Private m_iTot As Integer
        Private m_oLnkInfo As BrowserBlock
        Public Sub New(ByVal iThis As Integer, ByVal iTot As Integer, ByVal oLnkInfo As BrowserBlock)
            m_iThis = iThis
            m_iTot = iTot
            m_oLnkInfo = oLnkInfo
        End Sub
        Public ReadOnly Property ThisIndex() As Integer
            Get
                Return m_iThis
            End Get
        End Property
        Public ReadOnly Property TotalLinks() As Integer
            Get
                Return m_iTot
            End Get
        End Property
        Public ReadOnly Property LinkInfo() As BrowserBlock
            Get
                Return m_oLnkInfo
            End Get
        End Property
    End Class

    Private m_sTitle As String
    Private m_sPreHeader As String
    Private m_oPageColor As Color

    ''' <summary>
    ''' A structure, so copies taken from a list or array are independent. The Initital member keeps
    ''' that spelling wherever it is referenced, and Selected is False in a default instance.
    ''' </summary>
    Structure CellSizeInfo
        Dim CellID As String
        Dim Initital As Integer
        Dim Minimum As Integer
        Dim Current As Integer
        Dim Selected As Boolean
        Dim ScreenRectangle As Drawing.Rectangle
    End Structure


    Dim m_lstListCleanUp As Generic.List(Of String)
End Class
