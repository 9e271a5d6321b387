' Drives Excel through COM automation for the base office-window class. It starts a visible Excel
' instance, locates its main window handle, opens, saves and closes workbooks, and releases the
' COM objects afterwards. Before Excel starts, the Maximized and Pos option values in the user's
' registry are saved into fields and replaced with a fixed window layout; after Excel closes they
' are written back or deleted. Dialog lookup asks the base class first and then searches Excel's
' process for its dialog window classes. The public file operations report failure by returning
' False instead of throwing.
Imports System.IO
Imports Microsoft.Office.Interop

''' <summary>
''' Excelウィンドウの制御を行うためのクラス。
''' </summary>
''' <remarks></remarks>
Public Class clsExcelWindow
    Inherits clsOfficeWindow

    ''' <summary>
    ''' Set by _OpenOffice and cleared by _Release; the file operations and _Quit dereference it
    ''' without a Nothing check, so they need a prior successful _OpenOffice.
    ''' </summary>
    Private _Excel As Excel.Application
    Private _Hwnd As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Filled by _EscapePropertiesBeforeOpen; a Nothing here makes _RestorePropertiesAfterClose
    ''' delete the registry value instead of writing it back.
    ''' </summary>
    Private _EscRegMaximized As Object
    Private _EscRegPos As Object

    Public ReadOnly Property App() As Excel.Application
        Get
            Return _Excel
        End Get
    End Property

    Public Overrides ReadOnly Property Hwnd() As System.IntPtr
        Get
            Return _Hwnd
        End Get
    End Property

    ''' <summary>
    ''' オフィスまたはサービスを終了します。（参照等の状態に関わらず、プロセスをすべて削除します。）
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub _Quit()
        ' The handle is cleared before Quit, so Hwnd returns IntPtr.Zero from here on, even if
        ' Quit throws.
        _Hwnd = IntPtr.Zero
        _Excel.Quit()
    End Sub

    ''' <summary>
    ''' オフィスの参照中のプロセスや変数などをすべて解放して削除します。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function _Release() As Integer

        Dim ret As Integer = _Release(_Excel)
        _Excel = Nothing

        Return ret

    End Function

    ''' <summary>
    ''' ブックを閉じる前のイベントで、終了してよいとき以外のクローズをキャンセルします。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub _AddClosingHandler()
        ' Hooks the base _Closing handler to the before-close event of every workbook; CloseFile
        ' sets _CanClose just before each close it performs.
        AddHandler _Excel.WorkbookBeforeClose, AddressOf _Closing
    End Sub

    ''' <summary>
    ''' オフィスまたはサービスを開きます。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function _OpenOffice() As Boolean
        Try
            ''Excelオブジェクトの作成
            _Excel = CreateObject("Excel.Application.16")
            _Excel.Visible = True
            Dim windowHandles As New List(Of IntPtr)
            ' Collects windows matching the main window class and title from clsMos; the first
            ' match becomes Hwnd, and with none found Hwnd stays IntPtr.Zero while the method
            ' still returns True.
            _RefreshWindowHandleList(windowHandles, clsMos.WindowClassName, clsMos.InnerWindowTitle)
            If windowHandles.Count > 0 Then
                _Hwnd = windowHandles(0)
            End If


        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 指定されファイルをオフィスで開きます。
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns>成功の場合、真を戻す</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenFile(ByVal fileName As String) As Boolean
        Dim ret As Boolean = True
        ' A missing file returns False without calling Excel, and errors raised by Workbooks.Open
        ' are also mapped to False.
        If File.Exists(fileName) Then
            Try
                _Excel.Workbooks.Open(fileName)
            Catch ex As Exception
                ret = False
            End Try
        Else
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' ファイル名を付けて文書を保存します。
    ''' </summary>
    ''' <param name="fileName">ファイル名</param>
    ''' <returns>成功の場合に真</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveFile(ByVal fileName As String) As Boolean
        Dim ret As Boolean = True
        Dim backup As String = Nothing
        Try
            ' An existing target is copied to a temporary file and deleted, so SaveAs writes to an
            ' empty path and the old file can be put back if the save fails.
            If File.Exists(fileName) Then
                Dim tmp As String = Path.GetTempFileName()
                File.Copy(fileName, tmp, True)
                backup = tmp
                File.Delete(fileName)
            End If
            ' Saves the first workbook in the collection, not necessarily the active one, then
            ' closes every open workbook.
            _Excel.Workbooks(1).SaveAs(fileName, AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
            _Excel.Workbooks.Close()
        Catch ex As Exception
            ret = False
        End Try
        ' The backup is restored only when saving failed and the target is absent, then deleted in
        ' either case; errors here are ignored so ret reflects the save alone.
        If backup IsNot Nothing Then
            Try
                If Not ret AndAlso Not File.Exists(fileName) Then File.Copy(backup, fileName)
                File.Delete(backup)
            Catch ex As Exception
            End Try
        End If
        Return ret
    End Function

    ''' <summary>
    ''' ファイル名を付けずに文書を保存します。
    ''' </summary>
    ''' <returns>成功の場合に真</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveFile() As Boolean
        Dim ret As Boolean = True
        Try
            Dim activeDoc As Excel.Workbook = _Excel.Workbooks(1)
            activeDoc.Save()
            Threading.Thread.Sleep(100)
            _Excel.Workbooks.Close()
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' 文書を閉じます。
    ''' </summary>
    ''' <returns>成功の場合に真</returns>
    ''' <remarks></remarks>
    Public Overrides Function CloseFile() As Boolean
        Dim ret As Boolean = True
        Try
            ''マクロの終了
            _EndMacro()
            ''クリップボードのクリア
            clsCommon.ClipboardClear()
            ' The upper bound is read once and index 1 is closed on each pass, because closing a
            ' workbook shifts the rest down; the loop thus closes every workbook open at the
            ' start.
            For i As Integer = 1 To _Excel.Workbooks.Count
                Dim wb As Excel.Workbook = _Excel.Workbooks(1)
                _CanClose = True
                ' Close(False) discards unsaved changes, and the reference is then released
                ' through the base _Release.
                wb.Close(False)
                _Release(wb)
                wb = Nothing
            Next

            ' Two collect-and-finalize rounds let the runtime wrappers left by the Excel calls be
            ' finalized, releasing their COM references.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            ''GC.Collect() は、２回呼ぶと確実らしい
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

#Region "end macro"

    Private Sub _EndMacro()

    End Sub

#End Region

#Region "Escape/Restore"

    ''' <summary>
    ''' オフィス実行前のプロパティの退避
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub _EscapePropertiesBeforeOpen(ByVal isRestore As Boolean)
        ''デスクトップの領域を取得
        Dim rect1 As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        ' The options key is opened only to test that it exists; without it nothing is saved or
        ' changed, and the handle is closed at once.
        Dim rk As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(clsMos.OfficeOptionsKey, True)
        If IsNothing(rk) Then
            Return
        End If
        rk.Close()

        ''レジストリの退避
        _EscRegMaximized = clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "Maximized")
        _EscRegPos = clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "Pos")

        ''「標準」に戻す。
        clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "Maximized", 2, Microsoft.Win32.RegistryValueKind.DWord)
        ' Pos is stored as left,top,width,height from the primary screen's working area shrunk by
        ' TileWindowMargin; a 1920x1040 area at 0,0 with Left 8, Top 8, Horizontal 16 and Vertical
        ' 16 gives -8,-8,1904,1024.
        clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "Pos", (rect1.Left - TileWindowMargin.Left) & "," & (rect1.Top - TileWindowMargin.Top) & "," & (rect1.Width - TileWindowMargin.Horizontal) & "," & (rect1.Height - TileWindowMargin.Vertical), Microsoft.Win32.RegistryValueKind.String)

    End Sub

    ''' <summary>
    ''' オフィス実行後のエスケープ処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub _EscapePropertiesAfterOpen(ByVal isRestore As Boolean)
        If IsNothing(_Excel) Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' オフィス実行前のエスケープ処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub _RestorePropertiesBeforeClose()
        If IsNothing(_Excel) Then
            Return
        End If

    End Sub

    ''' <summary>
    ''' オフィス実行後のエスケープ処理．レジストリの場合はプロパティの状態
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub _RestorePropertiesAfterClose()
        Dim rk As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(clsMos.OfficeOptionsKey, True)
        If IsNothing(rk) Then
            Return
        End If
        rk.Close()

        ''レジストリを退避した場合
        If Not IsNothing(_EscRegMaximized) Then
            clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "Maximized", _EscRegMaximized, Microsoft.Win32.RegistryValueKind.DWord)
        Else
            clsCommon.DeleteRegValue(clsMos.OfficeOptionsKey, "Maximized")
        End If

        If Not IsNothing(_EscRegPos) Then
            clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "Pos", _EscRegPos, Microsoft.Win32.RegistryValueKind.String)
        Else
            clsCommon.DeleteRegValue(clsMos.OfficeOptionsKey, "Pos")
        End If

    End Sub

#End Region

#Region "Overides dialog"

    ''' <summary>
    ''' ダイアログのハンドルを出力します.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides Function GetDialogBox() As IntPtr
        ' A dialog found by the base class takes precedence over the Excel-specific search below.
        Dim ret As IntPtr = MyBase.GetDialogBox()
        If NativeMethods.IsWindow(ret) Then
            Return ret
        End If

        ''Excelのウィンドウが存在する場合
        If NativeMethods.IsWindow(Me.Hwnd) Then
            Dim pid As Integer
            Try
                ' The main window's process id limits the search to dialogs of this Excel
                ' instance; the two dialog class names are tried in order and the first valid
                ' window wins, while any exception falls through to IntPtr.Zero.
                NativeMethods.GetWindowThreadProcessId(Me.Hwnd, pid)
                ''Excelウィンドウの探索
                ret = _GetDialogBox("bosa_sdm_Microsoft Office Excel 15.0", Nothing, pid)
                If NativeMethods.IsWindow(ret) Then Return ret
                ret = _GetDialogBox("bosa_sdm_XL9", Nothing, pid)
                If NativeMethods.IsWindow(ret) Then Return ret

            Catch ex As Exception

            End Try
        End If
        Return IntPtr.Zero
    End Function
#End Region

End Class
