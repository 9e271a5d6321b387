' Two graders on the Q3 base. Q3_01 reloads mogi3-kadai1.xlsx from the desktop study folder and
' checks the workbook name, that no sheet named Sheet1 remains, that the 会員 table shows a totals
' row averaging 年齢, and that the 商品 table spans B3:F23 without one given product. Q3_02 checks the
' D1 hyperlink on 商品, its text, address and screen tip, and that neighbouring cells have none.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class Q3_01
	Inherits Q3Base

	Protected Overrides Function Mark() As Boolean
		Dim clsRet As New clsResult
		Dim kadaiFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
		Dim filePath As String = Path.Combine(kadaiFilePath, "mogi3-kadai1.xlsx")
		' The workbook is closed and reopened from disk so the checks read the saved
		' mogi3-kadai1.xlsx rather than the in-memory state.
		_App.CloseFile()
		_App.OpenFile(filePath)
		Try
			clsRet.AddResult((_Excel.App.ActiveWorkbook.Name = "mogi3-kadai1.xlsx"))
			Dim sheetnum As Integer = findSheetNumber("Sheet1")
			' A negative result means no sheet named Sheet1 remains and 会員 is looked up; if Sheet1
			' still exists a False is recorded and the table checks then run on Sheet1.
			If sheetnum < 0 Then
				sheetnum = findSheetNumber("会員")
			Else
				clsRet.AddResult(False)
			End If
			Dim _sheet As Excel._Worksheet
			If sheetnum > 0 Then
				_sheet = _Excel.App.ActiveWorkbook.Sheets(sheetnum)
				If Not _sheet.Range("B3:H23").ListObject Is Nothing Then
					clsRet.AddResult(_sheet.Range("B3:H23").ListObject.ShowTotals)
					clsRet.AddResult(_sheet.Range("B3:H23").ListObject.ListColumns("年齢").TotalsCalculation = Excel.XlTotalsCalculation.xlTotalsCalculationAverage)
				Else
					clsRet.AddResult(False)
				End If
			Else
				clsRet.AddResult(False)
			End If
			sheetnum = findSheetNumber("商品")
			If sheetnum > 0 Then
				_sheet = _Excel.App.ActiveWorkbook.Sheets(sheetnum)
				Dim _r As Excel.Range = _sheet.ListObjects(1).Range
				clsRet.AddResult(_r.Address = _sheet.Range("B3:F23").Address)
				Dim cname As String
				Dim i As Integer
				' Row 3 is the header and rows 4 to 23 the data rows; any row still holding code
				' B-203 or that product name adds False, failing the task.
				For i = 4 To 23
					cname = CType(_sheet.Range("B" & i).Text, String)
					clsRet.AddResult(cname <> "B-203")
					cname = CType(_sheet.Range("C" & i).Text, String)
					clsRet.AddResult(cname <> "しっとりジェル（S）")
				Next
			Else
				clsRet.AddResult(False)

			End If
		Catch ex As Exception
			clsRet.AddResult(False)
		End Try
		Return clsRet.IsRight

	End Function
End Class

Public Class Q3_02
	Inherits Q3Base

	Protected Overrides Function Mark() As Boolean
		Dim clsRet As New clsResult

		Try
			Dim sheetNum As Integer = findSheetNumber("商品")
			If sheetNum > 0 Then
				Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
				Dim _sheet As Excel._Worksheet = CType(_book.Sheets(sheetNum), Excel._Worksheet)
				clsRet.AddResult(CType(_sheet.Range("D1").Text, String) = "商品詳細")
				If _sheet.Range("D1").Hyperlinks.Count <> 0 Then
					clsRet.AddResult(_sheet.Range("D1").Hyperlinks(1).Address = "http://www.goods-catalog.example/goods/")
					' Both full-width and half-width katakana spellings of the screen tip are
					' accepted.
					clsRet.AddResult(_sheet.Range("D1").Hyperlinks(1).ScreenTip = "商品のホームページへ" Or _sheet.Range("D1").Hyperlinks(1).ScreenTip = "商品のﾎｰﾑﾍﾟｰｼﾞへ")
				Else
					clsRet.AddResult(False)
				End If
				' C1, E1 and D2 must have no hyperlinks, so a link applied to a wider range fails.
				clsRet.AddResult(_sheet.Range("C1").Hyperlinks.Count = 0)
				clsRet.AddResult(_sheet.Range("E1").Hyperlinks.Count = 0)
				clsRet.AddResult(_sheet.Range("D2").Hyperlinks.Count = 0)
			Else
				clsRet.AddResult(False)
			End If
		Catch ex As Exception
			clsRet.AddResult(False)
		End Try
		Return clsRet.IsRight
	End Function
End Class
