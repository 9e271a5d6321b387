' Base class for the Q1 questions that wraps the Office session. BeforeOpen calls Escape(True) on
' a typed-URL holder and AfterClose calls Restore on the same instance. After load, it reformats
' one chart's data labels for question numbers 45 and up.
Imports Microsoft.Office.Interop

Public Class Q1Base
	Inherits clsExcelQuest

	Private _TmpInternetExplorerTypedUrls As clsOfficeQuest.InternetExplorerTypedURLs = New clsOfficeQuest.InternetExplorerTypedURLs()
	Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
		_TmpInternetExplorerTypedUrls.Escape(True)
	End Sub


	Public Overrides Sub AfterLoad(Optional isRestore As Boolean = False)
		MyBase.AfterLoad()
		' For question 45 and up, series 1 of the chart in the first sheet's second shape shows
		' thousands separators, with negatives in red parentheses.
		If 45 <= _ExamQuest.QuestNo Then
			Dim ws As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(1)
			Dim objChart As Excel.ChartObject = ws.Shapes.Item(2).OLEFormat.Object
			Dim chart As Excel.Chart = objChart.Chart
			Dim series As Excel.Series = chart.SeriesCollection(1)
			Dim dlabels As Excel.DataLabels = series.DataLabels()
			dlabels.NumberFormat = "#,##0_);[Red](#,##0)"

		End If

	End Sub

	Public Overrides Sub AfterClose()
		_TmpInternetExplorerTypedUrls.Restore()
	End Sub
End Class
