' Checks the first chart on the worksheet for its chart type, plot orientation and data-label
' settings. Mark picks a sheet and walks the 1-based Shapes collection. It inspects only the first
' shape whose type is a chart, reaching the Chart through its ChartObject and the labels through
' series 1. Each property test goes into clsResult, and any exception becomes one False result.
Imports Microsoft.Office.Interop

Public Class Q1_08
    Inherits Q1Base
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim rs As New clsResult()

        Try
            Dim sheetno = Me.findSheetNumber("Sheet1")
            If sheetno < 0 Then sheetno = Me.findSheetNumber("進捗管理") Else rs.AddResult(False)

            With _Excel.App.ActiveWorkbook
                With CType(.Sheets(sheetno), Excel._Worksheet)
                    Dim intPictures As Integer = 0
                    Dim loop1 As Integer
                    If .Shapes.Count > 0 Then
                        For loop1 = 1 To .Shapes.Count
                            If .Shapes.Item(loop1).Type = Core.MsoShapeType.msoChart _
                                    Then
                                intPictures += 1
                            End If
                        Next
                    End If

                    ' Shapes are indexed from 1, so the loop runs from 1 to Count.
                    If .Shapes.Count > 0 Then
                        For loop1 = 1 To .Shapes.Count
                            If .Shapes.Item(loop1).Type = Core.MsoShapeType.msoChart _
                                Then
                                rs.AddResult(.Shapes.Item(loop1).Visible = True)

                                ' OLEFormat.Object on a chart shape is its embedded ChartObject,
                                ' whose Chart exposes the type, PlotBy and series.
                                Dim ch = CType(.Shapes.Item(loop1).OLEFormat.Object, Excel.ChartObject).Chart
                                Dim srs = CType(ch.SeriesCollection(1), Excel.Series)
                                ' Labels are taken from the first series only, so other series are
                                ' not examined.
                                Dim dl = CType(srs.DataLabels(), Excel.DataLabels)
                                '図の種類が100%積み上げ横棒または100%積み上げ縦棒
                                rs.AddResult(ch.ChartType = Excel.XlChartType.xlBarStacked100 _
                                        Or ch.ChartType = Excel.XlChartType.xlColumnStacked100)
                                '行と列の入れ替えが列
                                rs.AddResult(ch.PlotBy = Excel.XlRowCol.xlColumns)
                                'ラベルが表示されていること
                                If srs.HasDataLabels Then
                                    '[図形の書式]をメインとするタスクであり、タスクオリエンテッドの観点から、.AutoShapeTypeをマーク対象とする
                                    rs.AddResult(dl.Format.AutoShapeType = Core.MsoAutoShapeType.msoShapeRectangularCallout)
                                    ' Series name and value must be shown, and category name,
                                    ' legend key and percentage must be hidden. A label showing
                                    ' all five fails.
                                    rs.AddResult(dl.ShowSeriesName = True)
                                    rs.AddResult(dl.ShowValue = True)
                                    rs.AddResult(dl.ShowCategoryName = False)
                                    rs.AddResult(dl.ShowLegendKey = False)
                                    rs.AddResult(dl.ShowPercentage = False)
                                Else
                                    ' A series without data labels yields a single False in place
                                    ' of the six label checks.
                                    rs.AddResult(False)
                                End If
                                ' Leaving after the first chart means later charts on the sheet
                                ' are never marked.
                                Exit For
                            End If
                        Next
                    Else
                        ' A sheet with no shapes at all records False.
                        rs.AddResult(False)
                    End If
                End With
            End With
        Catch ex As Exception
            rs.AddResult(False)
        End Try

        Return rs.IsRight
    End Function

End Class
