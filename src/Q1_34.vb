' Grades frozen panes on "売上表". Mark reads the first window of the active workbook and checks that
' exactly three rows and no columns are frozen.
Imports Microsoft.Office.Interop

Public Class Q1_34 : Inherits Q1Base

    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean

        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findSheetNumber("売上表")
            If 0 < shIndex Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(shIndex)


                Dim wnd As Excel.Window
                wnd = book.Windows(1)

                '見出しは３行目
                Call sheet.Activate()

                ' The window's freeze and split values describe whichever sheet is active, so the
                ' target sheet is activated first. SplitRow 3 with SplitColumn 0 keeps rows 1 to 3
                ' fixed.
                clsR.AddResult(wnd.FreezePanes)
                clsR.AddResult(wnd.SplitRow = 3)
                clsR.AddResult(wnd.SplitColumn = 0)

            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
