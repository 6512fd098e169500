' Declares user32 functions for finding windows, reading their text, ordering and focusing them,
' sending messages and changing window longs, together with helpers built on them.
' UserForm_Initialize removes the Close item from a window's system menu and redraws its menu bar.
' GetShieldIcon repeats the stock-icon call also found in Shell32APIUtility. SetWindowLongPtr
' picks the 64-bit or 32-bit entry point from the pointer size.
Imports System.Drawing
Imports System.Text
Imports System.Runtime.InteropServices
Public Class User32APIUtility

    ''' <summary>
    ''' Fixed length of szPath, which sets the structure size the stock-icon API checks.
    ''' </summary>
    Const MAX_PATH As Integer = 260

    Const SIID_SHIELD As UInt32 = &H4D
    Const SHGSI_ICON As UInt32 = &H100
    Const SHGSI_LARGEICON As UInt32 = &H0
    Const SHGSI_SMALLICON As UInt32 = &H1

    ''' <summary>
    ''' Used as DeleteMenu's position and flag: with MF_BYCOMMAND, SC_CLOSE names the Close command
    ''' rather than a menu position.
    ''' </summary>
    Public Const SC_CLOSE As Long = &HF060
    Public Const MF_BYCOMMAND As Long = &H0


    ' Use CharSet.Unicode on Windows NT, Windows 2000 or later.
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Unicode)>
    Private Structure SHSTOCKICONINFO
        Public cbSize As UInteger
        Public hIcon As IntPtr
        Public iSysIconIndex As Integer
        Public iIcon As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
        Public szPath As String
    End Structure


    Public Enum WindowsMessageCodes
        WM_CHAR = &H102
        WM_CLOSE = 16 '&H10
    End Enum

    Public Enum VirtualKeyCodes
        VK_ESCAPE = &H1B  '(27) ESC キー
    End Enum
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal HWnd As IntPtr) As Boolean
    Public Declare Function BringWindowToTop Lib "user32" (ByVal HWnd As IntPtr) As Boolean

    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function SetWindowPos(ByVal hWnd As IntPtr,
       ByVal hWndInsertAfter As IntPtr,
       ByVal X As Int32,
       ByVal Y As Int32,
       ByVal cx As Int32,
       ByVal cy As Int32,
       ByVal uFlags As SetWindowPosFlags) As Boolean
    End Function

    ''' <summary>
    ''' Values for SetWindowPos's hWndInsertAfter. TOPMOST keeps a window above all non-topmost
    ''' windows until NOTOPMOST is applied.
    ''' </summary>
    Public Shared ReadOnly HWND_TOP As IntPtr = New IntPtr(0)
    Public Shared ReadOnly HWND_BOTTOM As IntPtr = New IntPtr(1)
    Public Shared ReadOnly HWND_TOPMOST As IntPtr = New IntPtr(-1)
    Public Shared ReadOnly HWND_NOTOPMOST As IntPtr = New IntPtr(-2)

    ''' <summary>
    ''' Combine with Or: for example NOMOVE Or NOSIZE gives &amp;H3, which changes only the z-order
    ''' and keeps position and size.
    ''' </summary>
    <Flags>
    Public Enum SetWindowPosFlags As Integer
        NOMOVE = &H2
        NOSIZE = &H1
        NOACTIVATE = &H10
        NOOWNERZORDER = &H200
        SHOWWINDOW = &H40
    End Enum

    ''' <summary>
    ''' Relationship requested from GetWindow; GW_HWNDNEXT steps down the z-order from the given
    ''' window.
    ''' </summary>
    Public Enum GetWindow_Cmd As UInteger
        GW_HWNDFIRST = 0
        GW_HWNDLAST = 1
        GW_HWNDNEXT = 2
        GW_HWNDPREV = 3
        GW_OWNER = 4
        GW_CHILD = 5
        GW_ENABLEDPOPUP = 6
    End Enum

    ''' <summary>
    ''' Returns IntPtr.Zero when there is no such window; because SetLastError is set,
    ''' Marshal.GetLastWin32Error can tell a failure apart from an empty result.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function GetWindow(ByVal hWnd As IntPtr, uCmd As GetWindow_Cmd) As IntPtr
    End Function

    <DllImport("shell32.dll")> _
    Private Shared Function SHGetStockIconInfo(ByVal siid As UInt32, ByVal uFlags As UInt32, ByRef sii As SHSTOCKICONINFO) As Integer
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' User32 の SendMessage 関数
    ''' </summary>
    <DllImport("user32.dll")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, _
        ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function GetWindowTextLength(ByVal hwnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Size the StringBuilder from GetWindowTextLength plus one, because cch counts the terminating
    ''' null.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function GetWindowText(ByVal hwnd As IntPtr, ByVal lpString As StringBuilder, ByVal cch As Integer) As Integer
    End Function

    ''' <summary>
    ''' Pass IntPtr.Zero as childAfter to start at the first child; passing the last result back in
    ''' walks through further matches.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function FindWindowEx(ByVal parentHandle As IntPtr, ByVal childAfter As IntPtr, ByVal lclassName As String, ByVal windowTitle As String) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    <DllImport("USER32.dll")> _
    Public Shared Function GetTopWindow(hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function IsWindowEnabled(ByVal hWnd As IntPtr) As Boolean
    End Function

    'ウィンドウクラスとウィンドウ名からウィンドウハンドルを取得する関数
    Declare Function FindWindowA Lib "user32" _
        (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    'システムメニューハンドルを取得する関数
    Declare Function GetSystemMenu Lib "user32" Alias "GetSystemMenu" _
        (ByVal hwnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    'メニュー項目を削除する関数
    Declare Function DeleteMenu Lib "user32" Alias "DeleteMenu" _
        (ByVal hMenu As IntPtr, ByVal nPosition As UInt32, ByVal wFlags As UInt32) As Boolean
    'メニューバーを再描画する関数
    Declare Function DrawMenuBar Lib "user32" Alias "DrawMenuBar" _
        (ByVal hwnd As IntPtr) As Boolean

    'メニュー項目を削除する

    'VBAでユーザーフォームを初期化している時に動かすサブルーチン
    Public Shared Sub UserForm_Initialize(ByVal hwnd As Long)
        ' Removing SC_CLOSE from the system menu also disables the title-bar close button of that
        ' window.
        Dim _uf As String
        ' False asks GetSystemMenu for the window's own menu copy so it can be changed, instead of
        ' resetting the menu to the default.
        Dim _s_menu As IntPtr
        _uf = "ThunderDFrame"

        'システムメニューのハンドルを取得する
        _s_menu = GetSystemMenu(New IntPtr(hwnd), False)
        'システムメニューからSC_CLOSEの項目を削除する

        DeleteMenu(_s_menu, SC_CLOSE, MF_BYCOMMAND)
        'DrawMenuBarをコール
        DrawMenuBar(New IntPtr(hwnd))
    End Sub

    ''' <summary>
    ''' Behaves like Shell32APIUtility.GetShieldIcon: Nothing before Vista, an exception on a
    ''' failing HRESULT, and an owning copy of the stock icon, whose handle is destroyed.
    ''' </summary>
    Public Shared Function GetShieldIcon(smallSize As Boolean) As System.Drawing.Icon
        If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse _
           Environment.OSVersion.Version.Major < 6 Then
            Return Nothing
        End If

        ' The stock-icon steps here match Shell32APIUtility.GetShieldIcon; change both together to
        ' keep them the same.
        Dim sii As SHSTOCKICONINFO = New SHSTOCKICONINFO()
        sii.cbSize = CUInt(System.Runtime.InteropServices.Marshal.SizeOf(GetType(SHSTOCKICONINFO)))

        Dim hr As Integer = SHGetStockIconInfo(SIID_SHIELD, _
                                                         SHGSI_ICON + If(smallSize, SHGSI_SMALLICON, SHGSI_LARGEICON), _
                                                         sii)

        If hr <> 0 Then
            Marshal.ThrowExceptionForHR(hr)
        End If

        Dim icon As System.Drawing.Icon = CType(System.Drawing.Icon.FromHandle(sii.hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(sii.hIcon)
        Return icon
    End Function
    ''' <summary>
    ''' Index values for SetWindowLongPtr: negative values select window fields, and the DWLP values
    ''' are byte offsets into a dialog's extra data.
    ''' </summary>
    Public Enum WindowLongFlags As Integer
        GWL_EXSTYLE = (-20)
        GWLP_HINSTANCE = (-6)
        GWLP_HWNDPARENT = (-8)
        GWL_ID = (-12)
        GWL_STYLE = (-16)
        GWL_USERDATA = (-21)
        GWL_WNDPROC = (-4)
        DWLP_USER = &H8
        DWLP_MSGRESULT = &H0
        DWLP_DLGPROC = &H4
    End Enum

    ''' <summary>
    ''' A 32-bit user32 has no SetWindowLongPtr export, so the 32-bit path binds to SetWindowLong
    ''' instead.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SetWindowLong")> _
    Private Shared Function SetWindowLong32(ByVal hWnd As IntPtr, _
                                      <MarshalAs(UnmanagedType.I4)> ByVal nIndex As WindowLongFlags, ByVal dwNewLong As Integer) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="SetWindowLongPtr")> _
    Private Shared Function SetWindowLongPtr64(ByVal hWnd As IntPtr, _
                                      <MarshalAs(UnmanagedType.I4)> ByVal nIndex As WindowLongFlags, ByVal dwNewLong As IntPtr) As IntPtr
    End Function

    Public Shared Function SetWindowLongPtr(
        ByVal hWnd As IntPtr,
        ByVal nIndex As WindowLongFlags,
        ByVal dwNewLong As IntPtr
    ) As IntPtr

        ' IntPtr.Size is 8 only in a 64-bit process. In a 32-bit process the pointer fits in
        ' Int32, so ToInt32 loses nothing and the result is widened back.
        If IntPtr.Size = 8 Then
            Return SetWindowLongPtr64(hWnd, nIndex, dwNewLong)
        End If
        ' Assigning to the function name sets the return value, just as Return would.
        SetWindowLongPtr = New IntPtr(SetWindowLong32(hWnd, nIndex, dwNewLong.ToInt32()))
    End Function


End Class
