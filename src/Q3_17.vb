' Marks an icon-set task on the 7月 sheet through Excel interop. The first format condition on
' E5:E35 is cast to an icon-set condition. Its three-arrow set and each of its three criteria are
' then compared field by field. After that, four cells just outside the range must have no
' conditions. foundCriteria turns True only when the criteria block was reached, so a missing
' sheet, a missing condition or a wrong criteria count still adds a False at the end.
Imports Microsoft.Office.Interop

Public Class Q3_17
    Inherits Q3Base

#Region " Mark "

    protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim foundCriteria As Boolean = False ' 最終的に３つの条件設定を行うのでフラグを用意する
            Dim sheetNumber As Integer = Me.findSheetNumber("7月")
            If sheetNumber > 0 Then
                With _Excel.App.ActiveWorkbook
                    Dim ws As Excel.Worksheet = CType(.Sheets(sheetNumber), Excel.Worksheet)
                    If ws.Range("E5:E35").FormatConditions.Count > 0 Then

                        ' The cast fails if the first condition is of another kind, such as a
                        ' cell-value rule, and control goes to the catch.
                        With CType(ws.Range("E5:E35").FormatConditions(1), Excel.IconSetCondition)
                            result.AddResult(CType(.IconSet, Excel.IconSet).ID = Excel.XlIconSet.xl3Arrows)
                            ' When the count differs, none of the criterion checks run and
                            ' foundCriteria stays False.
                            If .IconCriteria.Count = 3 Then

                                result.AddResult(.IconCriteria(1).Type = Excel.XlConditionValueTypes.xlConditionValuePercent)
                                result.AddResult(.IconCriteria(2).Type = Excel.XlConditionValueTypes.xlConditionValueNumber)
                                result.AddResult(.IconCriteria(3).Type = Excel.XlConditionValueTypes.xlConditionValueNumber)

                                ' Criterion 1 is the lowest band starting at 0 percent, and
                                ' criteria 2 and 3 are fixed numbers. With >= on each, 240 gets
                                ' the red down arrow, 270 the yellow side arrow and 310 the green
                                ' up arrow.
                                result.AddResult(.IconCriteria(1).Value = 0)
                                result.AddResult(.IconCriteria(2).Value = 250)
                                result.AddResult(.IconCriteria(3).Value = 300)

                                result.AddResult(.IconCriteria(1).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                                result.AddResult(.IconCriteria(2).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                                result.AddResult(.IconCriteria(3).Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)

                                result.AddResult(.IconCriteria(1).Icon = Excel.XlIcon.xlIconRedDownArrow)
                                result.AddResult(.IconCriteria(2).Icon = Excel.XlIcon.xlIconYellowSideArrow)
                                result.AddResult(.IconCriteria(3).Icon = Excel.XlIcon.xlIconGreenUpArrow)
                                ' The cell values must stay visible beside the arrows.
                                result.AddResult(.ShowIconOnly = False)

                                foundCriteria = True

                            End If
                        End With

                    End If

                    ' These four checks run whether or not the icon checks ran, and E36, E4, D5
                    ' and F35 must each carry no condition.
                    result.AddResult(ws.Range("E36").FormatConditions.Count = 0)
                    result.AddResult(ws.Range("E4").FormatConditions.Count = 0)
                    result.AddResult(ws.Range("D5").FormatConditions.Count = 0)
                    result.AddResult(ws.Range("F35").FormatConditions.Count = 0)
                End With
            End If
            result.AddResult(foundCriteria)
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
#End Region
End Class
