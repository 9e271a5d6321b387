''' <summary>
''' Wraps each question of this group in one InternetExplorerTypedURLs helper: BeforeOpen calls its
''' Escape(True), and AfterClose calls its Restore on that same instance afterwards.
''' </summary>
Public Class Q5Base
    Inherits clsExcelQuest

    Private _TmpInternetExplorerTypedUrls As New clsOfficeQuest.InternetExplorerTypedURLs

    ''' <summary>
    ''' 問題ファイルのエミュレートを開始
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        _TmpInternetExplorerTypedUrls.Escape(True)
    End Sub

    ''' <summary>
    ''' 問題ファイルのエミュレートを終了
    ''' </summary>
    Public Overrides Sub AfterClose()
        _TmpInternetExplorerTypedUrls.Restore()
    End Sub

End Class
