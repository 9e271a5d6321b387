' Collects shared helpers used across the program: half-away-from-zero rounding, retried file
' delete, copy and move that clear the download zone mark, clipboard clearing, image loading from
' the images folder, a DPI lookup, Win32 window state and placement checks, and reading and
' writing values under HKEY_CURRENT_USER. The members keep no shared state, except the nested
' EscapeRegValue class. That class holds one saved registry value between an Escape call and a
' later Restore call, both built on GetRegValue, SetRegValue and DeleteRegValue. SetWindowState
' reuses GetWindowState to skip ShowWindow when nothing would change. Many helpers swallow errors
' and report them through a return value, while _CopyMoveFile and CopyDirectory let exceptions
' reach the caller.
Option Explicit On
Option Strict On

Imports System.Threading

Public Class clsCommon
    ''' <summary>
    ''' 四捨五入（直接の倍数で丸める）
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="digits"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ToHalfAdjust(ByVal value As Double, Optional ByVal digits As Integer = 0) As Double
        ' Rounds half away from zero at the given number of decimal places. For 1.25 with digits
        ' 1, c is 10, 12.5 + 0.5 floors to 13, giving 1.3. For -1.25, -12.5 - 0.5 ceils to -13,
        ' giving -1.3. A negative digits value rounds to tens, hundreds and so on, because c
        ' becomes 0.1, 0.01 and so on.
        Dim c As Double = 10 ^ digits
        If value > 0 Then
            Return (Math.Floor(value * c + 0.5) / c)
        Else
            ' Zero also takes this branch, and Ceiling(-0.5) brings it back to zero.
            Return (Math.Ceiling(value * c - 0.5) / c)
        End If
    End Function

    ''' <summary>
    ''' ファイルの削除（10回リトライ）
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <param name="firstSleep"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteFile(ByVal fileName As String, Optional ByVal firstSleep As Integer = 0) As Boolean
        ' Stays True when the file does not exist, so a missing file counts as deleted; the
        ' optional firstSleep delay is applied only when there is a file to delete.
        Dim rtn As Boolean = True

        Dim fi As New IO.FileInfo(fileName)
        If fi.Exists Then
            If 0 < firstSleep Then System.Threading.Thread.Sleep(firstSleep)

            '読取専用属性を消去
            If (fi.Attributes And IO.FileAttributes.ReadOnly) > 0 Then
                ' Assigning Normal replaces the whole attribute set, not only the read-only flag,
                ' because FileInfo.Delete fails on a read-only file.
                fi.Attributes = IO.FileAttributes.Normal
            End If

            ' Up to ten attempts, with a 100 ms pause after each failure except the last, so about
            ' 900 ms of waiting at most; the result is False only when all ten attempts threw.
            For i As Integer = 1 To 10
                Try
                    fi.Delete()
                    rtn = True
                    Exit For
                Catch ex As Exception
                    rtn = False
                    'エラーが発生すればスリープ後にリトライ
                    If (i < 10) Then System.Threading.Thread.Sleep(100)
                End Try
            Next
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' クリップボードクリア
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ClipboardClear() As Boolean
        ' ret carries each Win32 result, where nonzero means success, so True comes back only when
        ' opening, emptying and closing all succeed; any exception forces False.
        Dim ret As Integer
        ' para is never assigned, so OpenClipboard receives a zero window handle.
        Dim para As IntPtr

        Try
            ret = NativeMethods.OpenClipboard(para)
            If Not ret = 0 Then
                ret = NativeMethods.EmptyClipboard()
            End If
            If Not ret = 0 Then
                ret = NativeMethods.CloseClipboard()
            Else
                ' Reached when opening or emptying failed; CloseClipboard is still called so an
                ' opened clipboard is not left open, and its result is ignored so ret stays 0 and
                ' the method returns False.
                NativeMethods.CloseClipboard()
            End If
        Catch ex As Exception
            ret = 0
        End Try

        Return Not (ret = 0)
    End Function

    ''' <summary>
    ''' imagesフォルダから画像の取得
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetImageFromFile(ByVal fileName As String) As Image
        Try
            If IsNothing(fileName) Then
                Return Nothing
            End If

            ' fileName is resolved relative to the images folder under the application base
            ' directory; a null name, a missing file or a load error all give Nothing.
            Dim path As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "images")
            path = IO.Path.Combine(path, fileName)
            If Not IO.File.Exists(path) Then
                Return Nothing
            End If

            ' Image.FromFile keeps the file open for the life of the returned Image, so the caller
            ' owns the image and the file stays locked until it is disposed.
            Return Image.FromFile(path)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' ファイルのコピー
    ''' </summary>
    ''' <param name="sourceFileName"></param>
    ''' <param name="destFileName"></param>
    ''' <remarks></remarks>
    Public Shared Sub CopyFile(ByVal sourceFileName As String, ByVal destFileName As String)
        _CopyMoveFile(sourceFileName, destFileName, True)
    End Sub
    ''' <summary>
    ''' ファイルの移動
    ''' </summary>
    ''' <param name="sourceFileName"></param>
    ''' <param name="destFileName"></param>
    ''' <remarks></remarks>
    Public Shared Sub MoveFile(ByVal sourceFileName As String, ByVal destFileName As String)
        _CopyMoveFile(sourceFileName, destFileName, False)
    End Sub

    ''' <summary>
    ''' ファイルのコピー・移動
    ''' </summary>
    ''' <param name="sourceFileName"></param>
    ''' <param name="destFileName"></param>
    ''' <param name="isCopy"></param>
    ''' <remarks></remarks>
    Private Shared Sub _CopyMoveFile(ByVal sourceFileName As String, ByVal destFileName As String, ByVal isCopy As Boolean)

        ' A missing source is not an error: the call returns without copying, moving or raising.
        If Not System.IO.File.Exists(sourceFileName) Then
            Exit Sub
        End If

        ' The destination folder, along with any missing parent folders, is created first, because
        ' File.Copy and File.Move do not create folders.
        Dim destDirPath As String = System.IO.Path.GetDirectoryName(destFileName)
        If Not System.IO.Directory.Exists(destDirPath) Then
            System.IO.Directory.CreateDirectory(destDirPath)
        End If

        ' Copy overwrites an existing destination while Move does not. Failures are retried ten
        ' times, 100 ms apart, and the error of the last try is raised to the caller.
        For i As Integer = 1 To 10
            Try
                If (isCopy) Then
                    'コピー
                    System.IO.File.Copy(sourceFileName, destFileName, True)
                Else
                    '移動
                    System.IO.File.Move(sourceFileName, destFileName)
                End If

                'ZoneIdentifier削除
                ClearZoneIdentifier(destFileName)

                ' ClearZoneIdentifier swallows its own errors, so only a failed copy or move leads
                ' to a retry.
                Exit For                'コピー・移動成功でループを抜ける
            Catch ex As Exception
                'エラーが発生すればスリープ後にリトライ
                If (i < 10) Then System.Threading.Thread.Sleep(100)
                ' Throw with no argument rethrows the caught exception with its original stack
                ' trace.
                If (i = 10) Then Throw
            End Try
        Next
    End Sub

    ''' <summary>
    ''' フォルダのコピー
    ''' </summary>
    ''' <param name="sourceDirName"></param>
    ''' <param name="destDirName"></param>
    ''' <remarks></remarks>
    Public Shared Sub CopyDirectory(ByVal sourceDirName As String, ByVal destDirName As String)
        ' Copies a tree recursively: the files of each folder first, then each subfolder into a
        ' folder of the same name under destDirName; a missing source returns silently.
        If Not IO.Directory.Exists(sourceDirName) Then
            Exit Sub
        End If
        ' Attributes are copied only when this call creates the folder; an existing destination
        ' keeps its own attributes, and files already in it are overwritten.
        If Not IO.Directory.Exists(destDirName) Then
            IO.Directory.CreateDirectory(destDirName)
            '属性をコピー
            IO.File.SetAttributes(destDirName, IO.File.GetAttributes(sourceDirName))
        End If

        'コピー先のディレクトリにあるファイルをコピー
        For Each filePath As String In IO.Directory.GetFiles(sourceDirName)
            'コピー先のファイル名作成
            Dim destFilePath As String = IO.Path.Combine(destDirName, IO.Path.GetFileName(filePath))
            'ファイルをコピー
            IO.File.Copy(filePath, destFilePath, True)
            'ZoneIdentifier削除
            ClearZoneIdentifier(destFilePath)
        Next

        ' Nothing in this method is retried, so the first failing file or folder raises to the
        ' caller and leaves the tree partly copied.
        For Each dirPath As String In IO.Directory.GetDirectories(sourceDirName)
            CopyDirectory(dirPath, IO.Path.Combine(destDirName, IO.Path.GetFileName(dirPath)))
        Next
    End Sub

    ''' <summary>
    ''' セキュリティゾーン削除
    ''' </summary>
    ''' <param name="fileName">ファイルパス</param>
    ''' <remarks></remarks>
    Public Shared Sub ClearZoneIdentifier(ByVal fileName As String)
        ' Works through the late-bound Scripting.FileSystemObject COM object; any exception is
        ' caught and ignored, so the call never fails visibly.
        Dim fso As Scripting.FileSystemObject
        Dim drive As Scripting.Drive
        Dim ftx As Scripting.TextStream
        Try
            fso = DirectCast(CreateObject("Scripting.FileSystemObject"), Scripting.FileSystemObject)
            drive = fso.GetDrive(fso.GetDriveName(fileName))
            ' Alternate data streams exist only on NTFS, so other file systems are skipped.
            If drive.FileSystem = "NTFS" Then
                ' The name fileName:Zone.Identifier addresses the alternate stream that holds the
                ' download zone mark.
                Dim stream As String = fileName + ":Zone.Identifier"
                If fso.FileExists(stream) Then
                    ' Opening for writing truncates the stream, and writing an empty string leaves
                    ' it empty, so the mark's content is erased while the stream itself remains.
                    ftx = fso.OpenTextFile(stream, Scripting.IOMode.ForWriting)
                    ftx.Write("")
                    ftx.Close()
                End If
            End If
        Catch ex As Exception
        Finally
            ' Dropping the references leaves release of the COM objects to the garbage collector.
            ftx = Nothing
            drive = Nothing
            fso = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' DPI情報の取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDpi() As Dpi
        Dim rtn As New Dpi
        Try
            ' Marking the process as system-DPI aware makes GetDeviceCaps report the actual system
            ' DPI instead of a virtualized 96; any failure here is ignored.
            NativeMethods.SetProcessDpiAwareness(NativeMethods.ProcessDPIAwareness.PROCESS_SYSTEM_DPI_AWARE)
        Catch ex As Exception

        End Try

        ' A zero window handle asks GetDC for the device context of the whole screen.
        Dim hwnd As IntPtr = Nothing
        Dim hdc As IntPtr = NativeMethods.GetDC(hwnd)

        ' hwnd is zero, so this checks that GetDC succeeded; on failure x and y stay 0.
        If Not (hdc = hwnd) Then
            rtn.x = NativeMethods.GetDeviceCaps(hdc, NativeMethods.EnmDeviceCaps.LOGPIXELSX)
            rtn.y = NativeMethods.GetDeviceCaps(hdc, NativeMethods.EnmDeviceCaps.LOGPIXELSY)

            ' The screen device context is released only when one was obtained.
            NativeMethods.ReleaseDC(hwnd, hdc)
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' ツールチップの幅を設定
    ''' </summary>
    ''' <param name="toolTip"></param>
    ''' <param name="width"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetMaxToolTipWidth(ByVal toolTip As ToolTip, ByVal width As Integer)
        ' ToolTip exposes no public window handle, so its non-public Handle property is read
        ' through reflection.
        Dim handle As IntPtr = DirectCast(GetType(System.Windows.Forms.ToolTip).InvokeMember("Handle", System.Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetProperty, Nothing, toolTip, Nothing), IntPtr)
        ' Setting a maximum tip width makes the tooltip wrap any text wider than width pixels onto
        ' further lines.
        NativeMethods.SendMessage(handle, NativeMethods.TTM_SETMAXTIPWIDTH, 0, width)
    End Sub

    ''' <summary>
    ''' ウィンドウ状態の取得
    ''' </summary>
    ''' <param name="hWnd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWindowState(ByVal hWnd As IntPtr) As FormWindowState
        ' An invalid handle, a failed GetWindowPlacement or any other show command all map to
        ' Normal.
        If (Not (NativeMethods.IsWindow(hWnd) = NativeMethods.APIBool.FALSE)) Then
            Dim placement As New NativeMethods.WINDOWPLACEMENT
            ' GetWindowPlacement requires length to hold the structure size before the call.
            placement.length = Len(placement)
            If (Not (NativeMethods.GetWindowPlacement(hWnd, placement) = NativeMethods.APIBool.FALSE)) Then
                Select Case placement.showCmd
                    Case NativeMethods.ShowWindowStatuses.SW_SHOWMAXIMIZED
                        Return FormWindowState.Maximized
                    Case NativeMethods.ShowWindowStatuses.SW_SHOWMINIMIZED
                        Return FormWindowState.Minimized
                    Case NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL
                        Return FormWindowState.Normal
                End Select
            End If
        End If

        Return FormWindowState.Normal
    End Function
    ''' <summary>
    ''' ウィンドウ状態の設定
    ''' </summary>
    ''' <param name="hWnd"></param>
    ''' <param name="state"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetWindowState(ByVal hWnd As IntPtr, ByVal state As FormWindowState)
        If (Not (NativeMethods.IsWindow(hWnd) = NativeMethods.APIBool.FALSE)) Then
            ' Normal, and any state not listed below, maps to SW_SHOWNORMAL.
            Dim showCmd As NativeMethods.ShowWindowStatuses = NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL
            Select Case state
                Case FormWindowState.Maximized
                    showCmd = NativeMethods.ShowWindowStatuses.SW_SHOWMAXIMIZED
                Case FormWindowState.Minimized
                    showCmd = NativeMethods.ShowWindowStatuses.SW_SHOWMINIMIZED
            End Select

            ' ShowWindow is skipped when GetWindowState already reports the requested state.
            Dim beforeState As FormWindowState = GetWindowState(hWnd)
            If (Not state = beforeState) Then
                NativeMethods.ShowWindow(hWnd, showCmd)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ウィンドウ座標判定
    ''' </summary>
    ''' <param name="hWnd">判定するウインドウのハンドル</param>
    ''' <param name="baseRect">判定する座標</param>
    ''' <param name="position">判定する形式</param>
    ''' <returns>座標等が一致すればTrue</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckWindowRect(ByVal hWnd As IntPtr, ByVal baseRect As Rectangle, ByVal position As ArrangePositionStyle) As Boolean
        Dim rtn As Boolean = False
        Dim rect As New NativeMethods.RECT
        ' A zero handle, or a failure to read the placement or the rectangle, counts as a match,
        ' so callers get True when there is nothing to compare.
        If (hWnd = IntPtr.Zero) Then
            Return True
        End If

        Dim placement As New NativeMethods.WINDOWPLACEMENT
        placement.length = Len(placement)
        If (NativeMethods.GetWindowPlacement(hWnd, placement) = NativeMethods.APIBool.FALSE) Then
            Return True
        End If

        ' Only a window in the normal show state is compared; a maximized or minimized window
        ' gives False.
        Select Case placement.showCmd
            Case NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL
                If (NativeMethods.GetWindowRect(hWnd, rect) = NativeMethods.APIBool.FALSE) Then
                    Return True
                End If
                ' Each style compares the window's screen rectangle with one part of baseRect. For
                ' baseRect (0, 0, 1920, 1080), HorizontalBottom expects left 0, top 540, width
                ' 1920 and height 540. VerticalRight expects left 960, top 0, width 960 and height
                ' 1080.
                Select Case position
                    Case ArrangePositionStyle.Full
                        If (Not rect.Left = baseRect.X) Or (Not rect.Top = baseRect.Y) Or (Not rect.Right - rect.Left = baseRect.Width) Or (Not rect.Bottom - rect.Top = baseRect.Height) Then
                            rtn = False
                        Else
                            rtn = True
                        End If
                    Case ArrangePositionStyle.HorizontalTop
                        If (Not rect.Left = baseRect.X) Or (Not rect.Top = baseRect.Y) Or (Not rect.Right - rect.Left = baseRect.Width) Or (Not rect.Bottom - rect.Top = baseRect.Height / 2) Then
                            rtn = False
                        Else
                            rtn = True
                        End If
                    Case ArrangePositionStyle.HorizontalBottom
                        If (Not rect.Left = baseRect.X) Or (Not rect.Top = baseRect.Y + baseRect.Height / 2) Or (Not rect.Right - rect.Left = baseRect.Width) Or (Not rect.Bottom - rect.Top = baseRect.Height / 2) Then
                            rtn = False
                        Else
                            rtn = True
                        End If
                    Case ArrangePositionStyle.VerticalLeft
                        If (Not rect.Left = baseRect.X) Or (Not rect.Top = baseRect.Y) Or (Not rect.Right - rect.Left = baseRect.Width / 2) Or (Not rect.Bottom - rect.Top = baseRect.Height) Then
                            rtn = False
                        Else
                            rtn = True
                        End If
                    Case ArrangePositionStyle.VerticalRight
                        If (Not rect.Left = baseRect.X + baseRect.Width / 2) Or (Not rect.Top = baseRect.Y) Or (Not rect.Right - rect.Left = baseRect.Width / 2) Or (Not rect.Bottom - rect.Top = baseRect.Height) Then
                            rtn = False
                        Else
                            rtn = True
                        End If
                    ' A style outside the enum leaves rtn False.
                    Case Else

                End Select
            Case Else
                rtn = False
        End Select

        ' For every style except Full, a mismatch shows the window with SW_SHOWNOACTIVATE. That
        ' command also returns a maximized or minimized window to its normal size and position,
        ' without activating it.
        If (Not rtn And Not (position = ArrangePositionStyle.Full)) Then
            '座標が一致しない場合は、最前面で座標変更されてしまうため最前面解除
            NativeMethods.ShowWindow(hWnd, NativeMethods.ShowWindowStatuses.SW_SHOWNOACTIVATE)
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' アプリケーション終了ボタンの無効化
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub DisableCloseButton(ByVal handle As IntPtr)
        Try
            ' GetSystemMenu with FALSE returns the window's own menu, so the item with command
            ' SC_CLOSE is removed for this window only; errors are ignored.
            NativeMethods.RemoveMenu(NativeMethods.GetSystemMenu(handle, NativeMethods.APIBool.FALSE), NativeMethods.SC_CLOSE, NativeMethods.enmSelectMenuMethod.MF_BYCOMMAND)
        Catch ex As Exception

        End Try
    End Sub

#Region "PCレジストリ"

    ''' <summary>
    ''' レジストリから値を取得
    ''' </summary>
    ''' <param name="key">キー情報（*+2-3）</param>
    ''' <param name="name">名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegValue(ByVal key As String, ByVal name As String) As Object
        ' Reads from HKEY_CURRENT_USER only; a missing key, a missing value or any exception all
        ' give Nothing, and the key is closed in Finally on every path.
        Dim rtn As Object = Nothing
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
            If Not IsNothing(regKey) Then
                rtn = regKey.GetValue(name)
            End If
        Catch ex As Exception
            rtn = Nothing
        Finally
            'キーを閉じる
            If Not IsNothing(regKey) Then regKey.Close()
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' 指定したキーの配下にあるキー一覧を取得
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyNames(ByVal key As String) As String()
        ' Returns an empty array, never Nothing, when the key is missing or cannot be read.
        Dim rtn As String() = New String() {}
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
            If Not IsNothing(regKey) Then
                rtn = regKey.GetSubKeyNames()
            End If
        Catch ex As Exception
            rtn = New String() {}
        Finally
            'キーを閉じる
            If Not IsNothing(regKey) Then regKey.Close()
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' レジストリに値を設定
    ''' </summary>
    ''' <param name="key">キー情報（*+2-3）</param>
    ''' <param name="name">名称</param>
    ''' <param name="value">設定する値</param>
    ''' <param name="valueKind">設定する値の種類</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SetRegValue(ByVal key As String, ByVal name As String, ByVal value As Object, Optional ByVal valueKind As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.String) As Boolean
        Dim rtn As Boolean = False
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            ' Opening with writable True is required for SetValue; a key that does not exist is
            ' not created, so the method returns False.
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, True)
            If Not IsNothing(regKey) Then
                regKey.SetValue(name, value, valueKind)
                rtn = True
            End If
        Catch ex As Exception
            rtn = False
        Finally
            'キーを閉じる
            If Not IsNothing(regKey) Then regKey.Close()
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' レジストリの値を削除
    ''' </summary>
    ''' <param name="key">キー情報（*+2-3）</param>
    ''' <param name="name">名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteRegValue(ByVal key As String, ByVal name As String) As Boolean
        Dim rtn As Boolean = False
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, True)
            If Not IsNothing(regKey) Then
                ' DeleteValue raises when the value does not exist, so deleting an absent value
                ' returns False.
                regKey.DeleteValue(name)
                rtn = True
            End If
        Catch ex As Exception
            rtn = False
        Finally
            'キーを閉じる
            If Not IsNothing(regKey) Then regKey.Close()
        End Try

        Return rtn
    End Function

#End Region

#Region "ArrangePositionStyle"

    ''' <summary>
    ''' 座標形式
    ''' </summary>
    ''' <remarks></remarks>
    Enum ArrangePositionStyle
        ''' <summary>
        ''' Members start at 1, so zero or any other unlisted value falls into Case Else in
        ''' CheckWindowRect.
        ''' </summary>
        Full = 1
        HorizontalTop = 2
        HorizontalBottom = 3
        VerticalLeft = 4
        VerticalRight = 5
    End Enum

#End Region

#Region "レジストリ値退避"

    ''' <summary>
    ''' レジストリ値の退避クラス
    ''' </summary>
    ''' <remarks></remarks>
    Class EscapeRegValue
        ''' <summary>
        ''' Escape fills these fields and Restore reads them back; an instance holds one saved value
        ''' at a time, and each Escape overwrites the last.
        ''' </summary>
        Private _tmpKey As String
        Private _tmpName As String
        Private _tmpValue As Object = Nothing
        Private _tmpKind As Microsoft.Win32.RegistryValueKind

        ''' <summary>
        ''' キー情報（*+2-3）
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property EscapeKey() As String
            Get
                Return _tmpKey
            End Get
        End Property
        ''' <summary>
        ''' 名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property EscapeName() As String
            Get
                Return _tmpName
            End Get
        End Property
        ''' <summary>
        ''' 値
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property EscapeValue() As Object
            Get
                Return _tmpValue
            End Get
        End Property
        ''' <summary>
        ''' 値の種類
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property EscapeValueKind() As Microsoft.Win32.RegistryValueKind
            Get
                Return _tmpKind
            End Get
        End Property

        ''' <summary>
        ''' クリアする
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Clear()
            ' After Clear the saved value is Nothing, so a following Restore skips SetRegValue and
            ' goes straight to DeleteRegValue.
            _tmpKey = ""
            _tmpName = ""
            _tmpValue = Nothing
            _tmpKind = Microsoft.Win32.RegistryValueKind.Unknown

        End Sub

        ''' <summary>
        ''' PCレジストリの値を退避
        ''' </summary>
        ''' <param name="key"></param>
        ''' <param name="name"></param>
        ''' <param name="valueKind"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Escape(ByVal key As String, ByVal name As String, ByVal valueKind As Microsoft.Win32.RegistryValueKind) As Object
            _tmpKey = key
            _tmpName = name
            ' The kind comes from the caller, not from the registry, and is used only when Restore
            ' writes the value back.
            _tmpKind = valueKind

            ' Nothing here means the value was absent or unreadable when it was saved.
            _tmpValue = GetRegValue(_tmpKey, _tmpName)

            Return _tmpValue
        End Function

        ''' <summary>
        ''' 退避したPCレジストリの値を復元
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Restore() As Boolean
            Dim rtn As Boolean = False
            ' A saved value is written back with its saved kind. If nothing was saved, or writing
            ' failed, the value is deleted instead, so a value absent at Escape but created later
            ' is removed. The result is False only when that delete also fails, for example when
            ' the value is still absent.
            If Not IsNothing(_tmpValue) Then
                rtn = SetRegValue(_tmpKey, _tmpName, _tmpValue, _tmpKind)
            End If
            If (Not rtn) Then
                rtn = DeleteRegValue(_tmpKey, _tmpName)
            End If

            Return rtn
        End Function

    End Class

#End Region

#Region "Structure"

    ''' <summary>
    ''' Dpi情報
    ''' </summary>
    ''' <remarks></remarks>
    Structure Dpi
        ''' <summary>
        ''' Pixels per logical inch on each axis, as read by GetDpi; both stay 0 when the screen
        ''' device context could not be obtained.
        ''' </summary>
        Dim x As Single
        Dim y As Single
    End Structure

#End Region

End Class
