' Grades an icon-set conditional format on "進捗管理" D4:D7. Mark checks the range's first format
' condition for its icon style, thresholds, operators and icons, then confirms that the
' neighbouring cells carry no conditions. bFound is set only after a three-criterion icon set has
' been inspected, so a missing sheet, a missing rule or a different criterion count fails.
Imports Microsoft.Office.Interop

Public Class Q1_36 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim bFound As Boolean = False

            Dim shIndex As Integer
            shIndex = findSheetNumber("進捗管理")
            If 0 < shIndex Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel.Worksheet = book.Sheets(shIndex)

                If sheet.Range("D4:D7").FormatConditions.Count > 0 Then

                    Dim cfs As Excel.IconSetCondition
                    ' The first condition is assigned to an IconSetCondition. If it is another
                    ' kind of rule, the conversion throws and the Catch records False.
                    cfs = sheet.Range("D4:D7").FormatConditions(1)
                    clsR.AddResult(cfs.IconSet.ID = Excel.XlIconSet.xl3Symbols)
                    If cfs.IconCriteria.Count = 3 Then

                        clsR.AddResult(cfs.IconCriteria(1).Type = Excel.XlConditionValueTypes.xlConditionValuePercent)
                        clsR.AddResult(cfs.IconCriteria(2).Type = Excel.XlConditionValueTypes.xlConditionValueNumber)
                        clsR.AddResult(cfs.IconCriteria(3).Type = Excel.XlConditionValueTypes.xlConditionValueNumber)
                        clsR.AddResult(cfs.IconCriteria(1).Value = 0)
                        ' The thresholds are read as follows: 0 percent and up shows the red
                        ' cross, 0.6 and up the yellow exclamation, and 0.8 and up the green
                        ' check. A cell holding 0.7 therefore shows the exclamation.
                        clsR.AddResult(cfs.IconCriteria(2).Value = 0.6)
                        clsR.AddResult(cfs.IconCriteria(3).Value = 0.8)
                        clsR.AddResult(cfs.IconCriteria(1).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                        clsR.AddResult(cfs.IconCriteria(2).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                        clsR.AddResult(cfs.IconCriteria(3).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)

                        clsR.AddResult(cfs.IconCriteria(1).Icon = Excel.XlIcon.xlIconRedCrossSymbol)
                        clsR.AddResult(cfs.IconCriteria(2).Icon = Excel.XlIcon.xlIconYellowExclamationSymbol)
                        clsR.AddResult(cfs.IconCriteria(3).Icon = Excel.XlIcon.xlIconGreenCheckSymbol)

                        clsR.AddResult(cfs.ShowIconOnly = False)
                        bFound = True
                    End If
                End If

                ' The cells just above, below, left and right of D4:D7 must be free of conditions,
                ' so a rule applied to a wider range fails.
                clsR.AddResult(sheet.Range("D8").FormatConditions.Count = 0)
                clsR.AddResult(sheet.Range("D3").FormatConditions.Count = 0)
                clsR.AddResult(sheet.Range("C4").FormatConditions.Count = 0)
                clsR.AddResult(sheet.Range("E7").FormatConditions.Count = 0)

            End If
            clsR.AddResult(bFound)
        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
