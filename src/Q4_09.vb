' Checks that cell A12 of the "改善ポイント" sheet shows the expected text and links to A4 of the
' "食品摂取一覧表" sheet, while A11, A13 and B12 have no link. Each check adds a clsResult entry, and
' Mark returns IsRight.
Imports Microsoft.Office.Interop

Public Class Q4_09
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()

        Try
            Dim shNo As Integer = findSheetNumber("改善ポイント")
            If 0 < shNo Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim targetSheet As Excel.Worksheet = book.Sheets(shNo)

                ret.AddResult(CStr(targetSheet.Range("A12").Text) = "※食品摂取一覧表を参照する")
                ' Hyperlinks(1) is read only when a link exists, so a missing link records False
                ' instead of throwing; SubAddress is the in-workbook target.
                If 0 <> targetSheet.Range("A12").Hyperlinks.Count Then
                    ret.AddResult(targetSheet.Range("A12").Hyperlinks(1).SubAddress = "食品摂取一覧表!A4")
                Else
                    ret.AddResult(False)
                End If
                ' The neighbouring cells must have no hyperlink, so a link applied to a wider
                ' range fails.
                ret.AddResult(targetSheet.Range("A11").Hyperlinks.Count = 0)
                ret.AddResult(targetSheet.Range("A13").Hyperlinks.Count = 0)
                ret.AddResult(targetSheet.Range("B12").Hyperlinks.Count = 0)
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
