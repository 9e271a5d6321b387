' Checks the first chart on the worksheet for its placement and width, plus the average column in
' E3:E6. Mark finds a sheet and loops over the 1-based Shapes collection. On the first chart shape
' it casts the OLE object to ChartObject and records each check in clsResult. An exception records
' False.
Imports Microsoft.Office.Interop

Public Class Q1_09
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

                    If .Shapes.Count > 0 Then
                        For loop1 = 1 To .Shapes.Count
                            If .Shapes.Item(loop1).Type = Core.MsoShapeType.msoChart _
                                Then
                                rs.AddResult(.Shapes.Item(loop1).Visible = True)

                                Dim ch = CType(.Shapes.Item(loop1).OLEFormat.Object, Excel.ChartObject).Chart
                                ' sho is the ChartObject itself, kept alongside ch so that its
                                ' Placement and Width can be read.
                                Dim sho = CType(.Shapes.Item(loop1).OLEFormat.Object, Excel.ChartObject)
                                Dim srs = CType(ch.SeriesCollection(1), Excel.Series)

                                ' Placement is compared as a number. Width must equal the stored
                                ' value exactly, so a chart resized by even a fraction of a point
                                ' fails.
                                rs.AddResult(CInt(sho.Placement) = 3)
                                rs.AddResult(sho.Width = 414.7500915527344)
                                ' Text returns the displayed string, so the averages must show one
                                ' decimal. A value of 32 in General format displays "32" and fails
                                ' against "32.0".
                                rs.AddResult(CStr(.Range("E3").Text) = "平均点")
                                rs.AddResult(CStr(.Range("E4").Text) = "32.0")
                                rs.AddResult(CStr(.Range("E5").Text) = "32.8")
                                rs.AddResult(CStr(.Range("E6").Text) = "31.1")

                                ' The cell checks sit inside the chart branch, so they run once
                                ' and only when a chart exists.
                                Exit For
                            End If
                        Next
                    Else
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
