' Manages one external Office application window for this program. Subclasses launch, quit and
' release the instance through the MustOverride hooks, while this base class fixes the order in
' which OpenOffice and CloseOffice call them. Window handles live in three places: Hwnd for the
' main window, _OtherWindow for extra top-level windows of the configured class, and SubWindowList
' for further classes read from clsMos at construction. RefreshWindowHandleList keeps those lists
' current, and FixOfficeWindowSize then clamps the tracked windows and records the foreground one
' in _TopOfficeHwnd for SetForeground. _CanClose is shared between CloseOffice and _Closing, so
' any close that arrives while the flag is False is cancelled.
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public MustInherit Class clsOfficeWindow

    'チャームバー判定漏れの暫定対処  利用箇所で参照   2015.09.04
    Public TileWindowMargin As Padding
    ''' <summary>
    ''' Read by _GetMaxWindowSize, which supplies the bounds that _FixWindowSize clamps windows
    ''' into; with the default zero padding the bounds equal the primary screen working area.
    ''' </summary>
    Public MaxWindowMargin As Padding
    '-----------------------------------------


    '移行後の最上位Office製品Hwnd
    Protected _TopOfficeHwnd As IntPtr = IntPtr.Zero    '初期化  2016.03.03
    Public ReadOnly Property TopOfficeHwnd As IntPtr
        Get
            Return _TopOfficeHwnd
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list held by _OtherWindow, not a copy, so callers see exactly what
    ''' RefreshWindowHandleList fills and OpenOffice clears.
    ''' </summary>
    Public ReadOnly Property OtherHwndList As List(Of IntPtr)
        Get
            Return _OtherWindow.HwndList
        End Get
    End Property
    ''' <summary>
    ''' Holds one entry per class/application pair from clsMos.SubWindowHandleList; each entry's
    ''' HwndList is emptied in OpenOffice and refilled, with no title filter, by
    ''' RefreshWindowHandleList.
    ''' </summary>
    Public SubWindowList As New List(Of SubWindow)

    Public Sub New()

        Dim officeHandle As String()
        ' Each element supplies the window class name at index 0 and the application name at index
        ' 1, matching the SubWindow constructor's parameter order.
        For Each officeHandle In clsMos.SubWindowHandleList
            SubWindowList.Add(New clsOfficeWindow.SubWindow(officeHandle(0), officeHandle(1)))
        Next

    End Sub

    ''' <summary>
    ''' Momoka1.0を終了してよいかを保持する
    ''' </summary>
    ''' <remarks>Office製品のDocumentClose時にTrueになる</remarks>
    Protected _CanClose As Boolean = False


    ''' <summary>
    ''' Office製品の初期化処理
    ''' </summary>
    Protected MustOverride Sub _RestorePropertiesBeforeClose()
    ''' <summary>
    ''' The four property hooks bracket the instance's lifetime: the Escape pair runs before and
    ''' after _OpenOffice in OpenOffice, and the Restore pair runs before _Quit and after _Release
    ''' in CloseOffice.
    ''' </summary>
    Protected MustOverride Sub _RestorePropertiesAfterClose()
    Protected MustOverride Sub _EscapePropertiesBeforeOpen(isRestore As Boolean)
    Protected MustOverride Sub _EscapePropertiesAfterOpen(isRestore As Boolean)

#Region "インスタンスをコントロールする処理"

    ''' <summary>
    ''' Office製品がインストールされているかを確認する
    ''' </summary>
    Public Function IsInstall() As Boolean
        ' The first attempt opens the key read-only in the registry view that the process sees by
        ' default; a missing key skips straight to the second attempt.
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(clsMos.OfficeInstallRootKey, False)
        Dim installPath As String

        If Not IsNothing(key) Then
            ' The Path value is joined directly to clsMos.OfficeFileName with no separator added,
            ' so the stored path must already end with one for File.Exists to succeed.
            installPath = CStr(key.GetValue("Path"))
            key.Close()
            If File.Exists(installPath & clsMos.OfficeFileName) Then
                Return True
            End If
        End If

        '64bitレジストリ
        installPath = clsRegistryWOW64_64Key.RegGetValue(NativeMethods.HKeyConstants.HKEY_LOCAL_MACHINE, clsMos.OfficeInstallRootKey, "Path", NativeMethods.RegTypeConstants.REG_SZ, "").ToString()
        ' The second attempt reads the same value through clsRegistryWOW64_64Key's 64-bit view;
        ' its empty default makes a missing value fail the file check, so the function returns
        ' False.
        If File.Exists(installPath & clsMos.OfficeFileName) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' インスタンスを生成する
    ''' </summary>
    Protected MustOverride Function _OpenOffice() As Boolean
    ''' <summary>
    ''' Steps run in a fixed order: clear the handle lists, escape settings, launch, remove the
    ''' close command from the window's system menu, escape settings again, attach the closing
    ''' handler. A False from _OpenOffice or any exception returns False without showing the window
    ''' or touching _CanClose.
    ''' </summary>
    Public Function OpenOffice(defaultFolderPath As String, Optional isRestore As Boolean = False) As Boolean
        Try
            'ウィンドウハンドルの初期化
            _TopOfficeHwnd = IntPtr.Zero
            ' Handles from a previous instance are dropped so the next RefreshWindowHandleList
            ' starts with empty lists.
            _OtherWindow.HwndList.Clear()

            Dim tmp As SubWindow
            For Each tmp In SubWindowList
                tmp.HwndList.Clear()
            Next


            '設定の退避（写し取りモードなど）
            _EscapePropertiesBeforeOpen(isRestore)

            '起動
            If Not _OpenOffice() Then
                ' Returning here means the system menu is left unchanged and no closing handler is
                ' attached.
                Return False
            End If

            '×ボタン使用不能
            NativeMethods.RemoveMenu(NativeMethods.GetSystemMenu(Hwnd, NativeMethods.APIBool.FALSE), _
                                     NativeMethods.MF_BYCOMMAND Or NativeMethods.SC_CLOSE, _
                                     NativeMethods.enmSelectMenuMethod.MF_BYCOMMAND)

            '設定の退避（写し取りモードなど）
            _EscapePropertiesAfterOpen(isRestore)

            'クロージングイベントのハンドル
            _AddClosingHandler()

        Catch ex As Exception
            ' Exceptions from every step in the Try, including the system-menu call, end up here
            ' and give False.
            Return False
        End Try

        ' Reached only on success; clearing the flag makes _Closing cancel every close until
        ' CloseOffice sets it again.
        _CanClose = False
        Visible = True

        'Officeは作成時点で起動しているべき
        Return True

    End Function

    ''' <summary>
    ''' インスタンスの終了
    ''' </summary>
    Protected MustOverride Sub _Quit()
    ''' <summary>
    ''' インスタンスの開放
    ''' </summary>
    ''' <returns></returns>
    Protected MustOverride Function _Release() As Integer

    ''' <summary>
    ''' インスタンスを終了する
    ''' </summary>
    ''' <remarks>インスタンスに使用したリソースを開放する</remarks>
    Public Function CloseOffice(Optional ByVal isReset As Boolean = False) As Boolean

        ' Returns at once when the main window no longer exists, unless isReset forces the full
        ' quit, release and process-kill sequence anyway.
        If NativeMethods.IsWindow(Hwnd) = 0 And Not isReset Then Return True
        Visible = False
        Try
            ' Every step of the shutdown is wrapped separately so that a failure in one still lets
            ' the later steps run.
            NativeMethods.SetParent(Hwnd, IntPtr.Zero)
        Catch ex As Exception
        End Try

        Try

            '設定の復帰
            _RestorePropertiesBeforeClose()
        Catch ex As Exception

        End Try

        ' Set before _Quit so that the _Closing handler lets the close raised by quitting go
        ' through.
        _CanClose = True
        Try

            'インスタンスを消す
            _Quit()
        Catch ex As Exception

        End Try

        'インスタンスを開放する
        Try
            _Release()
        Catch ex As Exception
        End Try

        ' A short pause and ZombiBuster run before _RestorePropertiesAfterClose, so settings are
        ' restored only after the process has had time to end.
        Thread.Sleep(100)
        ZombiBuster()
        '終了後処理    ※Releaseが終わってからでないとWinwordの設定が残った。
        Try
            _RestorePropertiesAfterClose()
        Catch ex As Exception
        End Try

        Try
            ' Forcing a collection and waiting for finalizers lets any remaining COM wrappers
            ' release their references before the clipboard is cleared.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
        End Try

        clsCommon.ClipboardClear()

        ' Always True: this and the early exit are the only returns, and every failing step above
        ' is swallowed.
        Return True

    End Function

    ''' <summary>
    ''' File operations are left entirely to subclasses; this class handles only the instance and
    ''' its windows.
    ''' </summary>
    Public MustOverride Function OpenFile(fileName As String) As Boolean

    ''' <summary>
    ''' Save処理を修正したので実装は削除  2016.04.07
    ''' </summary>
    Public MustOverride Function SaveFile(fileName As String) As Boolean
    Public MustOverride Function SaveFile() As Boolean

    Public MustOverride Function CloseFile() As Boolean

    ''' <summary>
    ''' 処理を行い終了する
    ''' </summary>
    Public Sub ZombiBuster()
        ' Runs once for the configured Office executable name and once for conime.exe.
        _ZombiBuster(clsMos.OfficeFileName)
        _ZombiBuster("conime.exe")
    End Sub
    Protected Shared Sub _ZombiBuster(processName As String)
        Dim ret As Integer
        Dim i As Int16
        ' Makes sixteen attempts whatever the result; a return of 1 adds a 100 ms wait, so about
        ' 1.6 seconds at most are spent on each process name.
        For i = 1 To 16
            ret = NativeMethods.VALVITIXUtilKillProcess(processName)
            If ret = 1 Then
                Thread.Sleep(100)
            End If
        Next
    End Sub

    ''' <summary>
    ''' キーボードのイベントハンドラの追加しオフィスを終了させるイベント作成する
    ''' </summary>
    Protected MustOverride Sub _AddClosingHandler()

    ''' <summary>
    ''' 終了してよいとき以外はクローズをキャンセルする
    ''' </summary>
    Protected Sub _Closing(sender As Object, ByRef Cancel As Boolean)
        ' Lets exactly one close through each time the flag is True: the flag is cleared as that
        ' close passes, so a later close is cancelled again until CloseOffice sets it.
        If Not _CanClose Then
            Cancel = True
        Else
            _CanClose = False
        End If
    End Sub

#End Region

#Region "ハンドル関連"

    ''' <summary>
    ''' Office製品インスタンスのハンドル
    ''' </summary>
    Public MustOverride ReadOnly Property Hwnd As IntPtr

    ''' <summary>
    ''' True maps to 1 and False to 0 for EnableWindow; nothing happens when Hwnd is not a live
    ''' window.
    ''' </summary>
    Public WriteOnly Property Enabled As Boolean
        Set(ByVal Value As Boolean)
            Dim act As Integer
            If Value = True Then
                act = 1
            Else
                act = 0
            End If
            If NativeMethods.IsWindow(Hwnd) Then
                NativeMethods.EnableWindow(Hwnd, act)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Tracks top-level windows of clsMos.WindowClassName; RefreshWindowHandleList adds only those
    ''' whose titles contain clsMos.InnerWindowTitle.
    ''' </summary>
    Protected _OtherWindow As New SubWindow(clsMos.WindowClassName, clsMos.OfficeAppName)


#End Region

#Region "Officeウインドウ操作"

    Public Property WindowState As FormWindowState
        Get
            Return clsCommon.GetWindowState(Hwnd)
        End Get
        Set(value As FormWindowState)
            clsCommon.SetWindowState(Hwnd, value)
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Dim placement As NativeMethods.WINDOWPLACEMENT
            If NativeMethods.IsWindow(Hwnd) Then
                ' The structure's length must be filled in before GetWindowPlacement; a dead
                ' window or a failed call reads as not visible.
                placement.length = Len(placement)
                If NativeMethods.GetWindowPlacement(Hwnd, placement) Then
                    Return Not (placement.showCmd = NativeMethods.ShowWindowStatuses.SW_HIDE)
                End If
            End If
            Return False
        End Get
        Set(value As Boolean)
            If NativeMethods.IsWindow(Hwnd) Then
                Dim status As NativeMethods.ShowWindowStatuses
                If value Then
                    status = NativeMethods.ShowWindowStatuses.SW_SHOW
                Else
                    status = NativeMethods.ShowWindowStatuses.SW_HIDE
                End If
                NativeMethods.ShowWindow(Hwnd, status)
            End If
        End Set
    End Property

    Public Overridable Sub SetForeground()
        ' Prefers the last recorded foreground Office window over the main window so that focus
        ' returns to what the user last used.
        If NativeMethods.IsWindow(_TopOfficeHwnd) Then
            '最前面に
            NativeMethods.SetForegroundWindow(_TopOfficeHwnd)
        ElseIf NativeMethods.IsWindow(Hwnd) Then
            '最前面に
            NativeMethods.SetForegroundWindow(Hwnd)
        End If
    End Sub

    Protected Function _GetWindowSize(ByVal handle As IntPtr) As Rectangle
        ' A dead window or a failed GetWindowRect yields an all-zero Rectangle, which callers
        ' detect by comparing with Nothing.
        Dim area As New Rectangle

        Dim windowRect As NativeMethods.RECT
        If NativeMethods.IsWindow(handle) AndAlso NativeMethods.GetWindowRect(handle, windowRect) Then
            area.X = windowRect.Left
            area.Y = windowRect.Top
            area.Width = windowRect.Right - windowRect.Left
            area.Height = windowRect.Bottom - windowRect.Top
        End If

        Return area

    End Function

    Protected Sub _SetWindowSize(handle As IntPtr, windowSize As Rectangle)
        If NativeMethods.IsWindow(handle) = 0 Then Exit Sub

        Dim size As Rectangle = _GetWindowSize(handle)
        If size = Nothing Then Exit Sub

        ' MoveWindow is called only when position or size differs, so repeated fixes of a window
        ' already in place cause no extra move or repaint.
        If size.Left <> windowSize.Left OrElse _
            size.Top <> windowSize.Top OrElse _
            size.Width <> windowSize.Width OrElse _
            size.Height <> windowSize.Height Then

            NativeMethods.MoveWindow(handle, windowSize.X, windowSize.Y, windowSize.Width, windowSize.Height, True)
        End If
    End Sub

    Private Function _GetTileWindowSize() As Rectangle
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' Uses the full working area minus 110 pixels of height; for example, a working area of
        ' 1920×1040 at (0,0) gives (0,0,1920,930).
        Dim Size As New Rectangle(area.Left, area.Top, area.Width, area.Height - 110)
        Return Size
    End Function

    Private Function _GetMaxWindowSize() As Rectangle
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' With all margins zero the result equals the working area; a Left margin of 5 moves X
        ' five pixels left and cuts the width by Left plus Right.
        Dim size As New Rectangle(area.Left - MaxWindowMargin.Left, _
                                  area.Top - MaxWindowMargin.Top, _
                                  area.Width - MaxWindowMargin.Horizontal, _
                                  area.Height - MaxWindowMargin.Vertical)
        Return size
    End Function

    Public Sub RefreshWindowHandleList()

        ' The main list is filtered by the inner title, while each SubWindow list passes Nothing,
        ' so every window of its class is added.
        _RefreshWindowHandleList(_OtherWindow.HwndList, _OtherWindow.ClassName, clsMos.InnerWindowTitle)

        Dim officeHandle As SubWindow
        For Each officeHandle In SubWindowList
            _RefreshWindowHandleList(officeHandle.HwndList, officeHandle.ClassName, Nothing)
        Next

    End Sub

    Public Sub TileWindowSize()
        _TileWindowSize(Hwnd)
    End Sub

    ''' <summary>
    ''' ウィンドウ再配置
    ''' </summary>
    ''' <param name="handle"></param>
    Private Sub _TileWindowSize(handle As IntPtr)
        If NativeMethods.IsWindow(handle) = 0 Then Exit Sub

        ' Maximized or minimized windows are restored, and SW_SHOWNORMAL is then sent in every
        ' case; the tile size is applied only if the window really ends up in the Normal state.
        Select Case clsCommon.GetWindowState(handle)
            Case FormWindowState.Maximized, FormWindowState.Minimized
                NativeMethods.ShowWindow(handle, NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL)
        End Select

        NativeMethods.ShowWindow(handle, NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL)

        If clsCommon.GetWindowState(handle) = FormWindowState.Normal Then
            _SetWindowSize(handle, _GetTileWindowSize())
        End If

    End Sub

    Public Sub FixOfficeWindowSize()
        '本体
        _FixWindowSize(Hwnd, True)
        ' If several tracked windows match the foreground, the last one checked wins; if none
        ' matches, _TopOfficeHwnd keeps its previous value.
        If Hwnd = NativeMethods.GetForegroundWindow Then
            _TopOfficeHwnd = Hwnd
        End If

        '付随
        For Each subHwnd As IntPtr In _OtherWindow.HwndList
            _FixWindowSize(subHwnd, True)
            If subHwnd = NativeMethods.GetForegroundWindow Then
                _TopOfficeHwnd = subHwnd
            End If
        Next
    End Sub

    Public Sub FixWindowSize(handle As IntPtr)
        _FixWindowSize(handle, False)
    End Sub

    ''' <summary>
    ''' For Office windows (isOfficeWindow True), a maximized or minimized window is set back to
    ''' Normal and left at that size. For other windows, a maximized one is sized to the max area
    ''' and a minimized one is left alone. A Normal window of either kind is clamped into
    ''' _GetMaxWindowSize.
    ''' </summary>
    Private Sub _FixWindowSize(handle As IntPtr, isOfficeWindow As Boolean)
        If NativeMethods.IsWindow(handle) = 0 Then Exit Sub

        Dim maxSize As Rectangle
        Dim size As Rectangle
        Select Case clsCommon.GetWindowState(handle)
            Case FormWindowState.Maximized
                If isOfficeWindow Then
                    '自身の持つウィンドウは最大化しない
                    clsCommon.SetWindowState(handle, FormWindowState.Normal)
                Else
                    ' Windows outside the Office instance are sized to the max area raised 8
                    ' pixels with 10 added to the height; for example, a max area of
                    ' (0,0,1920,1040) gives (0,-8,1920,1050).
                    maxSize = _GetMaxWindowSize()
                    size = _GetWindowSize(handle)
                    If isOfficeWindow Then
                        _SetWindowSize(handle, New Rectangle(maxSize.Left, maxSize.Top - 8, maxSize.Width, maxSize.Height + 16))
                    Else
                        _SetWindowSize(handle, New Rectangle(maxSize.Left, maxSize.Top - 8, maxSize.Width, maxSize.Height + 10))
                    End If
                End If
                Exit Sub

            Case FormWindowState.Minimized
                If Not isOfficeWindow Then Exit Sub
                clsCommon.SetWindowState(handle, FormWindowState.Normal)
                Exit Sub

            ' Any state other than these three leaves the window untouched.
            Case FormWindowState.Normal
                '続行

            Case Else
                Exit Sub
        End Select


        maxSize = _GetMaxWindowSize()
        size = _GetWindowSize(handle)

        If size = Nothing Then Exit Sub

        ' Left and top overflow only shift the window, while right and bottom overflow shrink it.
        ' For example, with a max area of (0,0,1920,1040) and a window at (-10,20,800,1100), X
        ' becomes 0, the width stays 800, and the height shrinks by 1120-1040=80 to 1020.
        If maxSize.Left > size.Left Then
            size.X = maxSize.Left
        End If

        If maxSize.Top > size.Top Then
            size.Y = maxSize.Top
        End If

        If maxSize.Right < size.Right Then
            size.Width = size.Width - (size.Right - maxSize.Right)
        End If

        If maxSize.Bottom < size.Bottom Then
            size.Height = size.Height - (size.Bottom - maxSize.Bottom)
        End If

        _SetWindowSize(handle, size)

    End Sub

#End Region

#Region "ユーティリティ"

    ''' <summary>
    ''' ダイアログのハンドラを取得する
    ''' </summary>
    Public Overridable Function GetDialogBox() As IntPtr
        ' Searches every window on the main window's thread in two passes: first for a '#32770'
        ' window with a non-empty title, then for an 'NUIDialog' window whose title is not
        ' ignored. Zero is returned when nothing matches, the window is gone or an exception
        ' occurs.
        If NativeMethods.IsWindow(Hwnd) Then
            Dim ProcessId As Integer
            Try
                Dim threadId As Integer = NativeMethods.GetWindowThreadProcessId(Hwnd, ProcessId)

                ' スレッドＩＤが取得できない場合
                If threadId = 0 Then Exit Function

                ' スレッド内の全てのウィンドウをサーチし、ダイアログクラスの
                ' ウィンドウかどうか判定する(1)
                threadId = NativeMethods.GetWindowThreadProcessId(Hwnd, ProcessId)
                If threadId = 0 Then Exit Function

                Dim foundHandle As Integer = 0


                ' The callback writes the found handle into foundHandle through ByRef and returns 0
                ' to stop at the first match.
                NativeMethods.EnumThreadWindows(threadId, AddressOf _EnumThreadSubProc, foundHandle)

                If foundHandle <> 0 Then
                    Return foundHandle
                End If


                'Officeダイアログ
                foundHandle = 0
                NativeMethods.EnumThreadWindows(threadId, AddressOf _EnumThreadSubOfficeDialogBox, foundHandle)

                If foundHandle <> 0 Then
                    Return foundHandle
                End If

            Catch ex As Exception
            End Try
        End If
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' コールバック関数
    ''' </summary>
    ''' <param name="windowHandle">ウィンドウハンドラ</param>
    ''' <param name="foundHandle">0以外を返すとこの関数で見つかったウィンドウが返る</param>
    ''' <returns>0を返すとEnumThreadWindowsは処理を終了する</returns>
    Protected Function _EnumThreadSubProc(ByVal windowHandle As IntPtr, ByRef foundHandle As Integer) As Integer
        Dim wndClsName As String   'クラス名
        Dim wndTitle As String   'タイトル

        '返り値を一応初期化
        _EnumThreadSubProc = 1

        ' Space-filled buffers of fixed size give the API room to write, and longer class names or
        ' titles are truncated to the buffer.
        wndClsName = Space(128)
        wndTitle = Space(516)

        'クラス名取得
        NativeMethods.GetClassName(windowHandle, wndClsName, Len(wndClsName))


        'クラス名の確認
        If wndClsName.Substring(0, InStr(wndClsName, vbNullChar) - 1) = "#32770" Then

            'タイトル取得
            NativeMethods.GetWindowText(windowHandle, wndTitle, Len(wndTitle))
            ' A null first character means the title is empty, so untitled '#32770' windows do not
            ' stop the enumeration.
            If wndTitle.Substring(0, 1) <> vbNullChar Then
                foundHandle = windowHandle
                _EnumThreadSubProc = 0
            End If

        End If

    End Function
    ''' <summary>
    ''' Applies the same test as _EnumThreadSubProc but also accepts any 'Internet
    ''' Explorer_TridentDlgFrame' window, whatever its title.
    ''' </summary>
    Protected Function _EnumThreadSubProcIE(ByVal windowHandle As IntPtr, ByRef foundHandle As Integer) As Integer
        Dim wndClsName As String   'クラス名
        Dim wndTitle As String   'タイトル

        '返り値を一応初期化
        _EnumThreadSubProcIE = 1

        wndClsName = Space(128)
        wndTitle = Space(516)

        'クラス名取得
        NativeMethods.GetClassName(windowHandle, wndClsName, Len(wndClsName))


        'クラス名の確認
        If wndClsName.Substring(0, InStr(wndClsName, vbNullChar) - 1) = "#32770" Then

            'タイトル取得
            NativeMethods.GetWindowText(windowHandle, wndTitle, Len(wndTitle))
            If wndTitle.Substring(0, 1) <> vbNullChar Then
                foundHandle = windowHandle
                _EnumThreadSubProcIE = 0
            End If
        ElseIf wndClsName.Substring(0, InStr(wndClsName, vbNullChar) - 1) = "Internet Explorer_TridentDlgFrame" Then
            foundHandle = windowHandle
            _EnumThreadSubProcIE = 0

        End If
    End Function


    Protected Function _EnumThreadSubOfficeDialogBox(ByVal windowHandle As IntPtr, ByRef foundHandle As Integer) As Integer

        Dim wndClsName As String   'クラス名
        Dim wndTitle As String   'タイトル

        '返り値を一応初期化
        _EnumThreadSubOfficeDialogBox = 1

        wndClsName = Space(128)
        wndTitle = Space(516)
        'クラス名取得
        NativeMethods.GetClassName(windowHandle, wndClsName, Len(wndClsName))


        'クラス名の確認
        If wndClsName.Substring(0, InStr(wndClsName, vbNullChar) - 1) = "NUIDialog" Then

            'タイトル取得
            NativeMethods.GetWindowText(windowHandle, wndTitle, Len(wndTitle))

            ' An 'NUIDialog' window whose title is in this list, including the empty title, is
            ' skipped, and the enumeration goes on.
            Dim ignoreTitleList() As String = {"ここに文字を入力してください", ""}


            ' The title is cut at the first null that GetWindowText wrote.
            Dim title As String = wndTitle.Substring(0, wndTitle.IndexOf(vbNullChar))
            Dim isIgnoreTitle As Boolean = False

            For Each it As String In ignoreTitleList
                If it = title Then
                    isIgnoreTitle = True
                    Exit For
                End If
            Next
            If Not isIgnoreTitle Then
                foundHandle = windowHandle
                _EnumThreadSubOfficeDialogBox = 0
            End If
        End If
    End Function

    Protected Function _GetDialogBox(className As String, windowName As String, parentProcessId As Integer) As IntPtr
        ' Only the first top-level window matching both class and title is checked; it is returned
        ' only when it is visible and owned by parentProcessId, otherwise Zero is returned.
        Dim handle As IntPtr = NativeMethods.FindWindow(className, windowName)
        Dim processId As Integer
        If NativeMethods.IsWindowVisible(handle) Then
            NativeMethods.GetWindowThreadProcessId(handle, processId)
            If processId = parentProcessId Then
                Return handle
            End If
        End If
        Return IntPtr.Zero
    End Function

    'フォルダーを閉じる
    Public Shared Sub CloseFolderWindow(innerTitle As String)
        Dim windowHandle As IntPtr = IntPtr.Zero
        Dim wndTitle As String = Space(256)

        Try

            ' Passes the previous handle back to FindWindowEx to walk all top-level
            ' 'CabinetWClass' windows in turn, ending when the walk returns Zero.
            Do

                'Powerpointのフォルダを閉じる
                windowHandle = NativeMethods.FindWindowEx(IntPtr.Zero, windowHandle, "CabinetWClass", Nothing)
                If windowHandle = IntPtr.Zero Then Exit Do

                If IsNothing(innerTitle) Then
                    ' With no innerTitle, every such window is asked to close; PostMessage does
                    ' not wait, so windows may still exist when this method returns.
                    NativeMethods.PostMessage(windowHandle, NativeMethods.WM_CLOSE, 0, 0)
                Else

                    Dim titleLen As Integer = NativeMethods.GetWindowText(windowHandle, wndTitle, Len(wndTitle))

                    ' Only the characters the API reported are searched, so spaces left in the
                    ' buffer never take part in the match.
                    If wndTitle.Substring(0, titleLen).IndexOf(innerTitle) >= 0 Then
                        NativeMethods.PostMessage(windowHandle, NativeMethods.WM_CLOSE, 0, 0)
                    End If
                End If
            Loop


        Catch ex As Exception

        End Try
    End Sub

    Protected Function _Release(o As Object) As Integer
        Dim refCnt As Integer

        Try
            Do
                ' ReleaseComObject is repeated, with messages pumped between calls, until the
                ' count it returns reaches 0. An exception ends the loop and returns the last
                ' count, which stays 0 if the first call threw.
                refCnt = Marshal.ReleaseComObject(o)

                If refCnt <> 0 Then
                    Application.DoEvents()
                End If
            Loop While refCnt <> 0

        Catch ex As Exception
        Finally
            'nothingは必要。
            o = Nothing
        End Try
        Return refCnt

    End Function

    Protected Sub _RefreshWindowHandleList(handleList As List(Of IntPtr), className As String, innerTitle As String)
        Dim i As Integer

        ' Removes handles of destroyed windows first, walking backwards so that RemoveAt does not
        ' shift entries not yet visited.
        For i = handleList.Count - 1 To 0 Step -1
            If NativeMethods.IsWindow(handleList(i)) = 0 Then
                handleList.RemoveAt(i)
            End If
        Next


        Dim windowHandle As IntPtr = IntPtr.Zero
        Dim wndTitle As String = Space(256)

        Do

            windowHandle = NativeMethods.FindWindowEx(IntPtr.Zero, windowHandle, className, Nothing)
            If windowHandle = IntPtr.Zero Then Exit Do

            ' The main window and handles already listed are skipped, so repeated refreshes never
            ' add duplicates.
            Dim exist As Boolean = Me.Hwnd = windowHandle

            If Not exist Then
                For Each h As IntPtr In handleList
                    If h = windowHandle Then
                        exist = True
                        Exit For
                    End If
                Next
            End If
            If Not exist Then
                If IsNothing(innerTitle) Then
                    handleList.Add(windowHandle)
                Else

                    Dim titleLen As Integer = NativeMethods.GetWindowText(windowHandle, wndTitle, Len(wndTitle))

                    ' Titles longer than the 256-character buffer are matched only on their
                    ' truncated start.
                    If wndTitle.Substring(0, titleLen).IndexOf(innerTitle) >= 0 Then
                        handleList.Add(windowHandle)
                    End If
                End If
            End If
        Loop

    End Sub

#End Region

#Region "サブクラス"

    ''' <summary>
    ''' Pairs a window class name with an application name, both fixed at construction, and carries
    ''' the handle list that clsOfficeWindow clears and refills.
    ''' </summary>
    Public Class SubWindow

        Public HwndList As New List(Of IntPtr)

        Protected _ApplicationName As String
        Protected _ClassName As String

        Public ReadOnly Property ApplicationName As String
            Get
                Return _ApplicationName
            End Get
        End Property

        Public ReadOnly Property ClassName As String
            Get
                Return _ClassName
            End Get
        End Property

        Public Sub New(className As String, applicationName As String)
            _ClassName = className
            _ApplicationName = applicationName
        End Sub

    End Class

#End Region

End Class
