''' <summary>
''' Collects Win32 numeric constants for window messages, SetWindowPos flags, system-command codes
''' and z-order handles, so that message handlers and interop calls can use names instead of raw
''' numbers. Several enum members share a value with another member, which matters when a number is
''' turned back into a name.
''' </summary>
Public Module WindowsMessageCodes

    ''' <summary>
    ''' Casting any Integer, such as a WndProc message code, to this enum never fails. Codes without
    ''' a member stay numeric, so [Enum].IsDefined is needed to tell listed messages from others,
    ''' and ToString prints such codes as digits.
    ''' </summary>
    Public Enum WindowsSystemMessage
        WM_NULL = 0
        WM_CREATE = 1
        WM_DESTROY = 2
        WM_MOVE = 3
        WM_SIZE = 5
        WM_ACTIVATE = 6
        WM_SETFOCUS = 7
        WM_KILLFOCUS = 8
        WM_ENABLE = 10
        WM_SETREDRAW = 11
        WM_SETTEXT = 12
        WM_GETTEXT = 13
        WM_GETTEXTLENGTH = 14
        WM_PAINT = 15
        WM_CLOSE = 16
        WM_QUERYENDSESSION = 17
        WM_QUIT = 18
        WM_QUERYOPEN = 19
        WM_ERASEBKGND = 20
        WM_SYSCOLORCHANGE = 21
        WM_ENDSESSION = 22
        WM_SHOWWINDOW = 24
        WM_WININICHANGE = 26
        ''' <summary>
        ''' WM_SETTINGCHANGE is an alias of WM_WININICHANGE (26). Because both names share one
        ''' value, ToString on 26 may give either name, and in a Select Case only the first of the
        ''' two Case arms would ever run.
        ''' </summary>
        WM_SETTINGCHANGE = WM_WININICHANGE
        WM_DEVMODECHANGE = 27
        WM_ACTIVATEAPP = 28
        WM_FONTCHANGE = 29
        WM_TIMECHANGE = 30
        WM_CANCELMODE = 31
        WM_SETCURSOR = 32
        WM_MOUSEACTIVATE = 33
        WM_CHILDACTIVATE = 34
        WM_QUEUESYNC = 35
        WM_GETMINMAXINFO = 36
        WM_PAINTICON = 38
        WM_ICONERASEBKGND = 39
        WM_NEXTDLGCTL = 40
        WM_SPOOLERSTATUS = 42
        WM_DRAWITEM = 43
        WM_MEASUREITEM = 44
        WM_DELETEITEM = 45
        WM_VKEYTOITEM = 46
        WM_CHARTOITEM = 47
        WM_SETFONT = 48
        WM_GETFONT = 49
        WM_SETHOTKEY = 50
        WM_GETHOTKEY = 51
        WM_QUERYDRAGICON = 55
        WM_COMPAREITEM = 57
        WM_GETOBJECT = 61
        WM_COMPACTING = 65
        WM_COMMNOTIFY = 68
        WM_WINDOWPOSCHANGING = 70
        WM_WINDOWPOSCHANGED = 71
        WM_POWER = 72
        WM_COPYDATA = 74
        WM_CANCELJOURNAL = 75
        WM_NOTIFY = 78
        WM_INPUTLANGCHANGEREQUEST = 80
        WM_INPUTLANGCHANGE = 81
        WM_TCARD = 82
        WM_HELP = 83
        WM_USERCHANGED = 84
        WM_NOTIFYFORMAT = 85
        WM_CONTEXTMENU = 123
        WM_STYLECHANGING = 124
        WM_STYLECHANGED = 125
        WM_DISPLAYCHANGE = 126
        WM_GETICON = 127
        WM_SETICON = 128
        WM_NCCREATE = 129
        WM_NCDESTROY = 130
        WM_NCCALCSIZE = 131
        WM_NCHITTEST = 132
        WM_NCPAINT = 133
        WM_NCACTIVATE = 134
        WM_GETDLGCODE = 135
        WM_SYNCPAINT = 136
        WM_NCMOUSEMOVE = 160
        WM_NCLBUTTONDOWN = 161
        WM_NCLBUTTONUP = 162
        WM_NCLBUTTONDBLCLK = 163
        WM_NCRBUTTONDOWN = 164
        WM_NCRBUTTONUP = 165
        WM_NCRBUTTONDBLCLK = 166
        WM_NCMBUTTONDOWN = 167
        WM_NCMBUTTONUP = 168
        WM_NCMBUTTONDBLCLK = 169
        WM_NCXBUTTONDOWN = 171
        WM_NCXBUTTONUP = 172
        WM_NCXBUTTONDBLCLK = 173
        WM_INPUT = 255
        ''' <summary>
        ''' Several FIRST/LAST members are range bounds that share a value with a real message:
        ''' WM_KEYFIRST and WM_KEYDOWN are both 256, and WM_MOUSEFIRST and WM_MOUSEMOVE are both
        ''' 512.
        ''' </summary>
        WM_KEYFIRST = 256
        WM_KEYDOWN = 256
        WM_KEYUP = 257
        WM_CHAR = 258
        WM_DEADCHAR = 259
        WM_SYSKEYDOWN = 260
        WM_SYSKEYUP = 261
        WM_SYSCHAR = 262
        WM_SYSDEADCHAR = 263
        WM_UNICHAR = 265
        WM_KEYLAST = 264
        WM_IME_STARTCOMPOSITION = 269
        WM_IME_ENDCOMPOSITION = 270
        WM_IME_COMPOSITION = 271
        ''' <summary>
        ''' WM_IME_KEYLAST reuses 271, the value of WM_IME_COMPOSITION.
        ''' </summary>
        WM_IME_KEYLAST = 271
        WM_INITDIALOG = 272
        WM_COMMAND = 273
        WM_SYSCOMMAND = 274
        WM_TIMER = 275
        WM_HSCROLL = 276
        WM_VSCROLL = 277
        WM_INITMENU = 278
        WM_INITMENUPOPUP = 279
        WM_MENUSELECT = 287
        WM_MENUCHAR = 288
        WM_ENTERIDLE = 289
        WM_MENURBUTTONUP = 290
        WM_MENUDRAG = 291
        WM_MENUGETOBJECT = 292
        WM_UNINITMENUPOPUP = 293
        WM_MENUCOMMAND = 294
        WM_CHANGEUISTATE = 295
        WM_UPDATEUISTATE = 296
        WM_QUERYUISTATE = 297
        WM_CTLCOLORMSGBOX = 306
        WM_CTLCOLOREDIT = 307
        WM_CTLCOLORLISTBOX = 308
        WM_CTLCOLORBTN = 309
        WM_CTLCOLORDLG = 310
        WM_CTLCOLORSCROLLBAR = 311
        WM_CTLCOLORSTATIC = 312
        WM_MOUSEFIRST = 512
        WM_MOUSEMOVE = 512
        WM_LBUTTONDOWN = 513
        WM_LBUTTONUP = 514
        WM_LBUTTONDBLCLK = 515
        WM_RBUTTONDOWN = 516
        WM_RBUTTONUP = 517
        WM_RBUTTONDBLCLK = 518
        WM_MBUTTONDOWN = 519
        WM_MBUTTONUP = 520
        WM_MBUTTONDBLCLK = 521
        WM_MOUSEWHEEL = 522
        WM_XBUTTONDOWN = 523
        WM_XBUTTONUP = 524
        WM_XBUTTONDBLCLK = 525
        WM_MOUSEHWHEEL = 526
        WM_MOUSELAST = 525
        WM_PARENTNOTIFY = 528
        WM_ENTERMENULOOP = 529
        WM_EXITMENULOOP = 530
        WM_NEXTMENU = 531
        WM_SIZING = 532
        WM_CAPTURECHANGED = 533
        WM_MOVING = 534
        WM_POWERBROADCAST = 536
        WM_DEVICECHANGE = 537
        WM_MDICREATE = 544
        WM_MDIDESTROY = 545
        WM_MDIACTIVATE = 546
        WM_MDIRESTORE = 547
        WM_MDINEXT = 548
        WM_MDIMAXIMIZE = 549
        WM_MDITILE = 550
        WM_MDICASCADE = 551
        WM_MDIICONARRANGE = 552
        WM_MDIGETACTIVE = 553
        WM_MDISETMENU = 560
        WM_ENTERSIZEMOVE = 561
        WM_EXITSIZEMOVE = 562
        WM_DROPFILES = 563
        WM_MDIREFRESHMENU = 564
        WM_IME_SETCONTEXT = 641
        WM_IME_NOTIFY = 642
        WM_IME_CONTROL = 643
        WM_IME_COMPOSITIONFULL = 644
        WM_IME_SELECT = 645
        WM_IME_CHAR = 646
        WM_IME_REQUEST = 648
        WM_IME_KEYDOWN = 656
        WM_IME_KEYUP = 657
        WM_MOUSEHOVER = 673
        WM_MOUSELEAVE = 675
        WM_NCMOUSEHOVER = 672
        WM_NCMOUSELEAVE = 674
        WM_WTSSESSION_CHANGE = 689
        ''' <summary>
        ''' Paired FIRST/LAST members mark inclusive reserved blocks rather than single messages;
        ''' 704 to 735 covers 32 codes.
        ''' </summary>
        WM_TABLET_FIRST = 704
        WM_TABLET_LAST = 735
        WM_CUT = 768
        WM_COPY = 769
        WM_PASTE = 770
        WM_CLEAR = 771
        WM_UNDO = 772
        WM_RENDERFORMAT = 773
        WM_RENDERALLFORMATS = 774
        WM_DESTROYCLIPBOARD = 775
        WM_DRAWCLIPBOARD = 776
        WM_PAINTCLIPBOARD = 777
        WM_VSCROLLCLIPBOARD = 778
        WM_SIZECLIPBOARD = 779
        WM_ASKCBFORMATNAME = 780
        WM_CHANGECBCHAIN = 781
        WM_HSCROLLCLIPBOARD = 782
        WM_QUERYNEWPALETTE = 783
        WM_PALETTEISCHANGING = 784
        WM_PALETTECHANGED = 785
        WM_HOTKEY = 786
        WM_PRINT = 791
        WM_PRINTCLIENT = 792
        WM_APPCOMMAND = 793
        WM_THEMECHANGED = 794
        WM_CLIPBOARDUPDATE = 797
        WM_HANDHELDFIRST = 856
        WM_HANDHELDLAST = 863
        WM_AFXFIRST = 864
        WM_AFXLAST = 895
        WM_PENWINFIRST = 896
        WM_PENWINLAST = 911
        ''' <summary>
        ''' Codes from WM_USER (1024) up to &amp;H7FFF are for messages private to a window class.
        ''' </summary>
        WM_USER = 1024
        ''' <summary>
        ''' WM_APP is 32768 as an Integer literal. Codes from here up to &amp;HBFFF are free for
        ''' application-defined messages, written as WM_APP + n, for example WM_APP + 1 = 32769.
        ''' </summary>
        WM_APP = &H8000
    End Enum

    ''' <summary>
    ''' Bit flags for the uFlags argument of the Win32 SetWindowPos call, stored as UInteger to
    ''' match that unsigned parameter. Combine them with Or, for example IgnoreResize Or IgnoreMove
    ''' Or IgnoreZOrder = &amp;H7.
    ''' </summary>
    <Flags()>
    Public Enum SetWindowPosFlags As UInteger

        SynchronousWindowPosition = &H4000

        DeferErase = &H2000

        DrawFrame = &H20

        ''' <summary>
        ''' FrameChanged repeats DrawFrame's &amp;H20, so both names set the same bit and a test for
        ''' either one also sees the other.
        ''' </summary>
        FrameChanged = &H20

        HideWindow = &H80

        DoNotActivate = &H10

        DoNotCopyBits = &H100

        IgnoreMove = &H2

        DoNotChangeOwnerZOrder = &H200

        DoNotRedraw = &H8

        ''' <summary>
        ''' DoNotReposition repeats the &amp;H200 bit of DoNotChangeOwnerZOrder.
        ''' </summary>
        DoNotReposition = &H200

        DoNotSendChangingEvent = &H400

        IgnoreResize = &H1

        IgnoreZOrder = &H4

        ShowWindow = &H40

    End Enum

    ''' <summary>
    ''' Command codes carried in the wParam of the WM_SYSCOMMAND message (274 in
    ''' WindowsSystemMessage). The system uses the low four bits of that wParam, so mask it with And
    ''' &amp;HFFF0 before comparing it with these values. Because this enum shares its name with
    ''' that message member, qualify each with its containing type.
    ''' </summary>
    Public Enum WM_SYSCOMMAND As Integer

        ''' <summary>
        ''' Each code is a multiple of &amp;H10 in the &amp;HF000 range, for example SC_CLOSE =
        ''' &amp;HF060 = 61536, which is why the low four bits can be masked off.
        ''' </summary>
        SC_CLOSE = &HF060

        SC_CONTEXTHELP = &HF180

        SC_DEFAULT = &HF160

        SC_HOTKEY = &HF150

        SC_HSCROLL = &HF080

        SC_KEYMENU = &HF100

        SC_MAXIMIZE = &HF030

        SC_MINIMIZE = &HF020

        SC_MONITORPOWER = &HF170

        SC_MOUSEMENU = &HF090

        SC_MOVE = &HF010

        SC_NEXTWINDOW = &HF040

        SC_PREVWINDOW = &HF050

        SC_RESTORE = &HF120

        SC_SCREENSAVE = &HF140

        SC_SIZE = &HF000

        SC_TASKLIST = &HF130

        SC_VSCROLL = &HF070

    End Enum

    ''' <summary>
    ''' Special hWndInsertAfter handles for SetWindowPos: 0 puts a window at the top, 1 at the
    ''' bottom, -1 makes it topmost, and -2 removes topmost status and places it above all
    ''' non-topmost windows. They are ReadOnly fields because IntPtr values cannot be VB constants.
    ''' </summary>
    Private ReadOnly HWND_BOTTOM As IntPtr = New IntPtr(1)

    Private ReadOnly HWND_NOTOPMOST As IntPtr = New IntPtr(-2)

    Private ReadOnly HWND_TOP As IntPtr = New IntPtr(0)

    Private ReadOnly HWND_TOPMOST As IntPtr = New IntPtr(-1)

End Module
