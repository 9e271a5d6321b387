Imports System.Runtime.InteropServices

''' <summary>
''' Win32 API とユーティリティ DLL の宣言
''' </summary>
Friend NotInheritable Class NativeMethods

#Region "定数・列挙型・構造体"
    ''' <summary>
    ''' Typed Win32 BOOL values. GetSystemMenu takes this type, where FALSE returns the window
    ''' menu's copy for editing and TRUE resets the menu to its default.
    ''' </summary>
    Public Enum APIBool As Integer
        [FALSE] = 0
        [TRUE] = 1
    End Enum

    ''' <summary>
    ''' Each value equals the Win32 SW_ constant of the same name. ShowWindow takes this type so
    ''' callers pass a named command rather than a bare number.
    ''' </summary>
    Public Enum ShowWindowStatuses As Integer
        SW_HIDE = 0
        SW_SHOWNORMAL = 1
        SW_SHOWMINIMIZED = 2
        SW_SHOWMAXIMIZED = 3
        SW_SHOWNOACTIVATE = 4
        SW_SHOW = 5
    End Enum

    ''' <summary>
    ''' These flags set how RemoveMenu reads uPosition. MF_BYCOMMAND treats it as a command id, so
    ''' passing SC_CLOSE removes the Close item. MF_BYPOSITION treats it as a zero-based item index.
    ''' </summary>
    Public Enum enmSelectMenuMethod As Integer
        MF_BYCOMMAND = &H0
        MF_BYPOSITION = &H400
    End Enum

    ''' <summary>
    ''' These are GetDeviceCaps indices for pixels per logical inch. At 100% scaling they return 96
    ''' and at 150% they return 144, so the scale factor is value / 96.
    ''' </summary>
    Public Enum EnmDeviceCaps As Integer
        LOGPIXELSX = 88
        LOGPIXELSY = 90
    End Enum

    ''' <summary>
    ''' This is the value passed to SetProcessDpiAwareness. It must be set before any window is
    ''' created, because a process can set its awareness only once.
    ''' </summary>
    Public Enum ProcessDPIAwareness As Integer
        PROCESS_DPI_UNAWARE = 0
        PROCESS_SYSTEM_DPI_AWARE = 1
        PROCESS_PER_MONITOR_DPI_AWARE = 2
    End Enum

    ''' <summary>
    ''' A hex literal with the high bit set is a negative Integer in VB, so &amp;H80000001 is
    ''' -2147483647. That is the same 32-bit pattern Win32 uses for the predefined key.
    ''' </summary>
    Public Enum HKeyConstants As Integer
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
    End Enum

    ''' <summary>
    ''' The data type picks the RegSetValueEx overload: REG_SZ goes with the String overload and
    ''' REG_DWORD with the ByRef Integer overload.
    ''' </summary>
    Public Enum RegTypeConstants As Integer
        REG_SZ = 1
        REG_DWORD = 4
    End Enum

    ''' <summary>
    ''' TTM_SETMAXTIPWIDTH is WM_USER (&amp;H400) plus 24. It sets the tooltip wrap width in pixels
    ''' through lParam.
    ''' </summary>
    Public Const MF_BYCOMMAND As Integer = &H0
    Public Const SC_CLOSE As Integer = &HF060
    Public Const WM_CLOSE As Integer = &H10
    Public Const TTM_SETMAXTIPWIDTH As Integer = &H418

    ''' <summary>
    ''' Sequential layout keeps the fields in the Win32 order. Width is Right - Left and height is
    ''' Bottom - Top.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' length must be set to the structure size before GetWindowPlacement is called. That size is
    ''' 44 bytes: three Integers (12), two POINTAPI (16) and one RECT (16).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure WINDOWPLACEMENT
        Public length As Integer
        Public flags As Integer
        Public showCmd As Integer
        Public ptMinPosition As POINTAPI
        Public ptMaxPosition As POINTAPI
        Public rcNormalPosition As RECT
    End Structure

    ''' <summary>
    ''' The callback returns nonzero to keep enumerating or zero to stop. lParam is ByRef so the
    ''' callback can write into the caller's Integer.
    ''' </summary>
    Public Delegate Function EnumThreadWndProc(ByVal hWnd As IntPtr, ByRef lParam As Integer) As Integer
#End Region

#Region "user32"
    ''' <summary>
    ''' Either argument can be Nothing to match any value. The result is IntPtr.Zero when no window
    ''' matches.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Pass IntPtr.Zero as hWndChildAfter to start at the first child. Passing the previous result
    ''' continues the search, which walks every match.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function FindWindowEx(ByVal hWndParent As IntPtr, ByVal hWndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    End Function

    ''' <summary>
    ''' The caller must size lpString first, for example Space(256) with nMaxCount 256. The return
    ''' value is the number of characters copied, so the text is Left(lpString, result).
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function GetWindowText(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpString As String, ByVal nMaxCount As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function GetClassName(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpClassName As String, ByVal nMaxCount As Integer) As Integer
    End Function

    ''' <summary>
    ''' This and the other Integer-returning BOOL calls signal true with any nonzero value, not only
    ''' 1.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function IsWindow(ByVal hWnd As IntPtr) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function IsWindowVisible(ByVal hWnd As IntPtr) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function EnableWindow(ByVal hWnd As IntPtr, ByVal bEnable As Integer) As Integer
    End Function

    ''' <summary>
    ''' The return value reports whether the window was visible before the call, not whether the
    ''' call succeeded.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As ShowWindowStatuses) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function MoveWindow(ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Boolean) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Integer
    End Function

    ''' <summary>
    ''' rcNormalPosition holds the restored bounds even while the window is minimized or maximized.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetWindowPlacement(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetForegroundWindow() As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetSystemMenu(ByVal hWnd As IntPtr, ByVal bRevert As APIBool) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function RemoveMenu(ByVal hMenu As IntPtr, ByVal uPosition As Integer, ByVal uFlags As enmSelectMenuMethod) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function EnumThreadWindows(ByVal dwThreadId As Integer, ByVal lpfn As EnumThreadWndProc, ByRef lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' The function returns the thread id and writes the process id through lpdwProcessId.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function

    ''' <summary>
    ''' PostMessage queues the message and returns at once. SendMessage waits until the target
    ''' window has handled it.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' OpenClipboard must be paired with CloseClipboard. EmptyClipboard works only while the
    ''' clipboard is open.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function OpenClipboard(ByVal hWndNewOwner As IntPtr) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function EmptyClipboard() As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function CloseClipboard() As Integer
    End Function

    ''' <summary>
    ''' Each GetDC must be matched by a ReleaseDC. GetDC(IntPtr.Zero) gives the screen DC used with
    ''' GetDeviceCaps.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function
#End Region

#Region "gdi32・shcore"
    <DllImport("gdi32.dll")>
    Public Shared Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As EnmDeviceCaps) As Integer
    End Function

    ''' <summary>
    ''' The result is an HRESULT, where 0 means success.
    ''' </summary>
    <DllImport("shcore.dll")>
    Public Shared Function SetProcessDpiAwareness(ByVal value As ProcessDPIAwareness) As Integer
    End Function
#End Region

#Region "advapi32"
    ''' <summary>
    ''' Every registry call here returns 0 on success and a Win32 error code otherwise.
    ''' </summary>
    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function RegCreateKeyEx(ByVal hKey As HKeyConstants, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As IntPtr, ByRef phkResult As Integer, ByVal lpdwDisposition As Integer) As Integer
    End Function

    ''' <summary>
    ''' cbData counts bytes including the terminating null. With Unicode, "abc" needs (3 + 1) * 2 =
    ''' 8.
    ''' </summary>
    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function RegSetValueEx(ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As RegTypeConstants, ByVal lpData As String, ByVal cbData As Integer) As Integer
    End Function

    ''' <summary>
    ''' For REG_DWORD, cbData is 4.
    ''' </summary>
    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function RegSetValueEx(ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As RegTypeConstants, ByRef lpData As Integer, ByVal cbData As Integer) As Integer
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function RegOpenKeyEx(ByVal hKey As HKeyConstants, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As IntPtr) As Integer
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function RegQueryValueEx(ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As RegTypeConstants, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer
    End Function

    ''' <summary>
    ''' The caller allocates lpData. lpcbData is in/out: it gives the buffer size going in and holds
    ''' the bytes written or required on return.
    ''' </summary>
    <DllImport("advapi32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function RegQueryValueEx(ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As RegTypeConstants, ByVal lpData As IntPtr, ByRef lpcbData As Integer) As Integer
    End Function

    ''' <summary>
    ''' Each handle returned by RegOpenKeyEx or RegCreateKeyEx needs its own RegCloseKey.
    ''' </summary>
    <DllImport("advapi32.dll")>
    Public Shared Function RegCloseKey(ByVal hKey As IntPtr) As Integer
    End Function
#End Region

#Region "ユーティリティ DLL"
    ''' <summary>
    ''' The DLL is resolved on the first call, so a missing file raises DllNotFoundException at that
    ''' call, not when NativeMethods loads.
    ''' </summary>
    <DllImport("ECISKUtil.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function ECISKUtilIsOtherAppRun() As Integer
    End Function

    <DllImport("ECISKUtil.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function ECISKUtilKillProcess(ByVal processName As String) As Integer
    End Function

    <DllImport("VALVITIXUtil.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function VALVITIXUtilKillProcess(ByVal processName As String) As Integer
    End Function

    <DllImport("VALVITIXUtil.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function VALVITIXUtilSendEsc(ByVal hWnd As Integer) As Integer
    End Function
#End Region

End Class
