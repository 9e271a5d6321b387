' Opens mogi4-kadai2.xlsx from a study folder on the desktop and checks two shapes on its "改善ポイント"
' sheet. Shape properties are copied into paired arrays indexed 0 and 1. The second shape must
' match the first in style, type, size and fill colour, carry the expected text, and sit over the
' cells near F3 with its top inside a band around row 3. Hard preconditions return False at once:
' wrong workbook, missing sheet, a shape count other than two, or wrong first text or anchor
' cells. The other checks become clsResult entries.
Imports Microsoft.Office.Interop

Public Class Q4_08
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean
        Dim filename As String
        Dim stPath As String
        Dim ret As New clsResult()

        stPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        filename = System.IO.Path.Combine(stPath, "mogi4-kadai2.xlsx")

        ' The file is closed and opened again before any check, and the name test below confirms
        ' that the opened workbook is the active one.
        _App.CloseFile()
        _App.OpenFile(filename)

        Try
            If _Excel.App.ActiveWorkbook.Name <> "mogi4-kadai2.xlsx" Then
                Return False
            End If

            Dim shNo As Integer = findSheetNumber("改善ポイント")
            If shNo <= 0 Then
                Return False
            End If

            Dim targetSheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shNo)

            ' Exactly two shapes are required, which also keeps the loop below within the
            ' two-element arrays.
            If targetSheet.Shapes.Count <> 2 Then
                Return False
            End If

            Dim sText(1) As String
            Dim iStyle(1) As Integer
            Dim iType(1) As Integer
            Dim dHeight(1) As Single
            Dim dWidth(1) As Single
            Dim iRGB(1) As Integer

            Dim iShape As Integer
            Dim oShp As Excel.Shape
            sText(0) = ""
            sText(1) = ""
            iStyle(0) = -1
            iStyle(1) = -1
            iType(0) = -1
            iType(1) = -1
            dHeight(0) = -1
            dHeight(1) = -1
            dWidth(0) = -1
            dWidth(1) = -1
            iRGB(0) = -1
            iRGB(1) = -1

            For iShape = 0 To targetSheet.Shapes.Count - 1
                ' Shapes.Item is 1-based, hence iShape + 1.
                oShp = targetSheet.Shapes.Item(iShape + 1)
                sText(iShape) = oShp.TextFrame2.TextRange.Text
                iStyle(iShape) = oShp.ShapeStyle
                iType(iShape) = oShp.Type
                dHeight(iShape) = oShp.Height
                dWidth(iShape) = oShp.Width
                iRGB(iShape) = oShp.Fill.ForeColor.RGB
            Next

            ' The first shape's text is a hard requirement, so the order of the shapes matters:
            ' the shape listed first must be the one with this text.
            If sText(0) <> "食物繊維を多くとろう" Then
                Return False
            End If

            ret.AddResult(sText(1) = "肉だけでなく、魚もとろう")
            ' These compare the two shapes with each other, not with fixed values, so any style,
            ' type or colour passes as long as both shapes share it.
            ret.AddResult(iStyle(0) = iStyle(1))
            ret.AddResult(iType(0) = iType(1))
            ' Height and Width are Single values compared exactly, so sizes that differ by any
            ' fraction fail.
            ret.AddResult(dHeight(0) = dHeight(1))
            ret.AddResult(dWidth(0) = dWidth(1))
            ret.AddResult(iRGB(0) = iRGB(1))

            Dim topLeftAddress As String
            Dim bottomRightAddress As String

            ' Only the second shape's corner cells are checked, and each corner accepts either of
            ' two addresses, which allows one row of leeway.
            topLeftAddress = targetSheet.Shapes.Item(2).TopLeftCell.Address
            bottomRightAddress = targetSheet.Shapes.Item(2).BottomRightCell.Address

            If Not (topLeftAddress = "$F$3" Or topLeftAddress = "$F$2") Then
                Return False
            End If

            If Not (bottomRightAddress = "$H$4" Or bottomRightAddress = "$H$5") Then
                Return False
            End If

            Dim tolerance As Double
            ' The allowed band is a quarter of row 3's height on either side of its top edge. For
            ' example, F3.Top 30 and height 20 give tolerance 5, so the shape's Top must lie from
            ' 25 to 35.
            tolerance = (CType(targetSheet.Range("F3").Height, Double) * 1 / 4)

            Dim shapeTop As Double
            Dim maxTop As Double
            Dim minTop As Double

            ' Shape Top and Range Top are both in points, so they compare directly.
            shapeTop = targetSheet.Shapes.Item(2).Top

            minTop = CType(targetSheet.Range("F3").Top, Double) - tolerance
            maxTop = CType(targetSheet.Range("F3").Top, Double) + tolerance

            ' There is one entry per bound, and both comparisons are inclusive.
            ret.AddResult(minTop <= shapeTop)
            ret.AddResult(shapeTop <= maxTop)
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight

    End Function
End Class
