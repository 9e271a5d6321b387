' Requires the 優勝回数 sheet's page setup to have text only in the right header, with every other
' header and footer section empty.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Public Class Q2_40
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim num As Integer = Me.findSheetNumber("優勝回数")

            If 0 < num Then
                Dim ps As Excel.PageSetup
                Dim sheet As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(num)

                'ページ設定タブ
                ps = sheet.PageSetup

                result.AddResult(ps.LeftHeader = "")
                result.AddResult(ps.CenterHeader = "")
                ' The right header must equal the expected text once it is widened. The next three
                ' checks reject a full-width Ｆ, Ｏ or Ｍ in the raw header, so those letters are
                ' accepted only when typed half-width.
                result.AddResult(StrConv(ps.RightHeader, VbStrConv.Wide, 0) = "ＦＯＭマスターズ水泳選手権")
                result.AddResult(ps.RightHeader.IndexOf("Ｆ") = -1)
                result.AddResult(ps.RightHeader.IndexOf("Ｏ") = -1)
                result.AddResult(ps.RightHeader.IndexOf("Ｍ") = -1)
                result.AddResult(ps.LeftFooter = "")
                result.AddResult(ps.CenterFooter = "")
                result.AddResult(ps.RightFooter = "")
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)

        End Try

        Return result.IsRight
    End Function
End Class
