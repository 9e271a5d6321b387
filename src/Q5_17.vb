' Verifies a three-traffic-light icon set on H5:H30 of 取扱商品: its criteria types, thresholds,
' operators and icons, and that it covers exactly that range. hasCondFormat records whether the
' full criteria check ran at all.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_17
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Try
            ' The flag stays False unless the first condition has exactly three criteria. It is
            ' added at the end, so a missing or different format still produces a failing check
            ' even when nothing else was added, including when the sheet is absent.
            Dim hasCondFormat As Boolean = False
            Dim shtNo As Integer = findSheetNumber("取扱商品")
            If shtNo > 0 Then
                Dim bk As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sht As Excel.Worksheet = bk.Sheets(shtNo)
                If sht.Range("H5:H30").FormatConditions.Count > 0 Then
                    ' If the first condition is not an icon set, CType throws an
                    ' InvalidCastException and control goes to Catch, which records a failure.
                    Dim ic As Microsoft.Office.Interop.Excel.IconSetCondition = CType(sht.Range("H5:H30").FormatConditions(1), Microsoft.Office.Interop.Excel.IconSetCondition)
                    objRes.AddResult(ic.IconSet.ID = Microsoft.Office.Interop.Excel.XlIconSet.xl3TrafficLights1)
                    If ic.IconCriteria.Count = 3 Then
                        ' The first criterion is the lower bound, at 0 percent. The others are
                        ' plain numbers with >=. For example, 1500 shows red, 3000 shows yellow
                        ' (at least 2000 but below 5000) and 6000 shows green.
                        objRes.AddResult(ic.IconCriteria(1).Type = Microsoft.Office.Interop.Excel.XlConditionValueTypes.xlConditionValuePercent)
                        objRes.AddResult(ic.IconCriteria(2).Type = Microsoft.Office.Interop.Excel.XlConditionValueTypes.xlConditionValueNumber)
                        objRes.AddResult(ic.IconCriteria(3).Type = Microsoft.Office.Interop.Excel.XlConditionValueTypes.xlConditionValueNumber)

                        objRes.AddResult(CDbl(ic.IconCriteria(1).Value) = 0)
                        objRes.AddResult(CDbl(ic.IconCriteria(2).Value) = 2000)
                        objRes.AddResult(CDbl(ic.IconCriteria(3).Value) = 5000)
                        objRes.AddResult(ic.IconCriteria(1).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                        objRes.AddResult(ic.IconCriteria(2).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                        objRes.AddResult(ic.IconCriteria(3).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                        objRes.AddResult(ic.IconCriteria(1).Icon = Excel.XlIcon.xlIconRedCircleWithBorder)
                        objRes.AddResult(ic.IconCriteria(2).Icon = Excel.XlIcon.xlIconYellowCircle)
                        objRes.AddResult(ic.IconCriteria(3).Icon = Excel.XlIcon.xlIconGreenCircle)
                        ' The values must stay visible beside the icons.
                        objRes.AddResult(ic.ShowIconOnly = False)
                        hasCondFormat = True
                    End If
                End If
                ' These boundary probes require the rule to stop exactly at H5:H30: one rule on
                ' H30, and none on the header H4, the next row H31, or the neighbouring columns G
                ' and I.
                objRes.AddResult(sht.Range("H30").FormatConditions.Count = 1)
                objRes.AddResult(sht.Range("H4").FormatConditions.Count = 0)
                objRes.AddResult(sht.Range("H31").FormatConditions.Count = 0)
                objRes.AddResult(sht.Range("G5").FormatConditions.Count = 0)
                objRes.AddResult(sht.Range("I30").FormatConditions.Count = 0)
            End If
            objRes.AddResult(hasCondFormat)
        Catch ex As Exception
            objRes.AddResult(False)
        End Try

        Return objRes.IsRight
    End Function
End Class
