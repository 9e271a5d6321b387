' Base for the Q2 checks: BeforeOpen calls Escape(True) on one InternetExplorerTypedURLs instance,
' and AfterClose calls Restore on that same instance.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices

Public Class Q2Base
    Inherits clsExcelQuest
        Private _TmpInternetExplorerTypedUrls As New clsOfficeQuest.InternetExplorerTypedURLs

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _TmpInternetExplorerTypedUrls.Escape(True)


    End Sub


    Public Overrides Sub AfterClose()
        _TmpInternetExplorerTypedUrls.Restore()
    End Sub

End Class
