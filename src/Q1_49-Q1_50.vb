' Marking checks on the active Excel workbook. Q1_49 requires a named worksheet and a named chart
' sheet to exist, with the worksheet's number below the chart sheet's. Q1_50 compares the
' workbook's keywords property.
Imports Microsoft.Office.Interop

Public Class Q1_49
	Inherits Q1Base

	Protected Overrides Function Mark() As Boolean
		Dim cResult = New clsResult
		Try
			Dim sNumDa As Integer = Me.findSheetNumber("進捗管理")
			Dim iNumDa As Integer = Me.findChartSheetNumber("提出状況")

			cResult.AddResult(sNumDa >= 1)
			cResult.AddResult(iNumDa >= 1)
			cResult.AddResult(sNumDa < iNumDa)
		Catch ex As Exception
			' Any exception, such as a missing workbook or sheet, adds one failing result instead
			' of propagating.
			cResult.AddResult(False)
		End Try
		Return cResult.IsRight
	End Function
End Class
Public Class Q1_50
	Inherits Q1Base

	Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
		_Excel.CloseOffice(False)
		MyBase.BeforeOpen(False)
	End Sub


	Protected Overrides Function Mark() As Boolean

		Dim cResult = New clsResult

		Try
			Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
			' The keywords are widened with StrConv before comparing, so half-width characters in
			' the property still match the full-width expected text.
			Dim dsp As String = StrConv(GetDocumentPropertyValue(book.BuiltinDocumentProperties, "keywords"), VbStrConv.Wide)
			cResult.AddResult(dsp = "アート課題進捗")

		Catch ex As Exception
			cResult.AddResult(False)
		End Try

		Return cResult.IsRight
	End Function
End Class
