' Checks the formulas in row 6 of the "個人総合" sheet of the active workbook. Each cell from E6 to J6
' must count the blank entries of its own column. K6 must not be one of those counts. Each cell's
' formula text is compared with nine accepted spellings: COUNTBLANK, COUNTIF with an empty-string
' criterion, or COUNTIFS with the same criterion. Each spelling can name the table column, the
' plain range of rows 9 to 108, or that range with row-absolute references. Every check adds one
' entry to a clsResult and Mark returns its IsRight; a missing sheet or any exception adds a False
' entry instead.
Imports Microsoft.Office.Interop

Public Class Q4_06
    Inherits Q4Base

    ''' <summary>
    ''' Reads everything through the interop object for the active workbook, so the workbook being
    ''' marked must be the active one when this runs.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()

        Try
            ' findSheetNumber gives the sheet's position; only a value above zero is used as an
            ' index into Sheets, and zero or less leads to the single False entry below.
            Dim shNo As Integer = findSheetNumber("個人総合")
            If 0 < shNo Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim targetSheet As Excel.Worksheet = book.Sheets(shNo)

                ' Formula yields the cell's formula text rather than its computed value, so these
                ' checks judge how the count is written, not the number it produces.
                Dim formula As String = targetSheet.Range("E6").Formula
                ' The nine alternatives are joined with Or, which in VB evaluates every
                ' CompFormula call rather than stopping at the first match. The entry is True when
                ' any one of them matches. The plain ranges span rows 9 to 108, which is 100 rows.
                ret.AddResult(CompFormula(formula, "=COUNTBLANK(個人成績[ゆか])") _
                              Or CompFormula(formula, "=COUNTBLANK(E9:E108)") _
                              Or CompFormula(formula, "=COUNTBLANK(E$9:E$108)") _
                              Or CompFormula(formula, "=COUNTIF(個人成績[ゆか],"""")") _
                              Or CompFormula(formula, "=COUNTIF(E9:E108,"""")") _
                              Or CompFormula(formula, "=COUNTIF(E$9:E$108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(個人成績[ゆか],"""")") _
                              Or CompFormula(formula, "=COUNTIFS(E9:E108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(E$9:E$108,"""")"))

                formula = targetSheet.Range("F6").Formula
                ret.AddResult(CompFormula(formula, "=COUNTBLANK(個人成績[あん馬])") _
                              Or CompFormula(formula, "=COUNTBLANK(F9:F108)") _
                              Or CompFormula(formula, "=COUNTBLANK(F$9:F$108)") _
                              Or CompFormula(formula, "=COUNTIF(個人成績[あん馬],"""")") _
                              Or CompFormula(formula, "=COUNTIF(F9:F108,"""")") _
                              Or CompFormula(formula, "=COUNTIF(F$9:F$108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(個人成績[あん馬],"""")") _
                              Or CompFormula(formula, "=COUNTIFS(F9:F108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(F$9:F$108,"""")"))

                formula = targetSheet.Range("G6").Formula
                ret.AddResult(CompFormula(formula, "=COUNTBLANK(個人成績[つり輪])") _
                              Or CompFormula(formula, "=COUNTBLANK(G9:G108)") _
                              Or CompFormula(formula, "=COUNTBLANK(G$9:G$108)") _
                              Or CompFormula(formula, "=COUNTIF(個人成績[つり輪],"""")") _
                              Or CompFormula(formula, "=COUNTIF(G9:G108,"""")") _
                              Or CompFormula(formula, "=COUNTIF(G$9:G$108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(個人成績[つり輪],"""")") _
                              Or CompFormula(formula, "=COUNTIFS(G9:G108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(G$9:G$108,"""")"))

                formula = targetSheet.Range("H6").Formula
                ret.AddResult(CompFormula(formula, "=COUNTBLANK(個人成績[跳馬])") _
                              Or CompFormula(formula, "=COUNTBLANK(H9:H108)") _
                              Or CompFormula(formula, "=COUNTBLANK(H$9:H$108)") _
                              Or CompFormula(formula, "=COUNTIF(個人成績[跳馬],"""")") _
                              Or CompFormula(formula, "=COUNTIF(H9:H108,"""")") _
                              Or CompFormula(formula, "=COUNTIF(H$9:H$108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(個人成績[跳馬],"""")") _
                              Or CompFormula(formula, "=COUNTIFS(H9:H108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(H$9:H$108,"""")"))

                formula = targetSheet.Range("I6").Formula
                ret.AddResult(CompFormula(formula, "=COUNTBLANK(個人成績[平行棒])") _
                              Or CompFormula(formula, "=COUNTBLANK(I9:I108)") _
                              Or CompFormula(formula, "=COUNTBLANK(I$9:I$108)") _
                              Or CompFormula(formula, "=COUNTIF(個人成績[平行棒],"""")") _
                              Or CompFormula(formula, "=COUNTIF(I9:I108,"""")") _
                              Or CompFormula(formula, "=COUNTIF(I$9:I$108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(個人成績[平行棒],"""")") _
                              Or CompFormula(formula, "=COUNTIFS(I9:I108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(I$9:I$108,"""")"))

                ' J is the last of the six counted columns; column K gets a different kind of
                ' check below.
                formula = targetSheet.Range("J6").Formula
                ret.AddResult(CompFormula(formula, "=COUNTBLANK(個人成績[鉄棒])") _
                              Or CompFormula(formula, "=COUNTBLANK(J9:J108)") _
                              Or CompFormula(formula, "=COUNTBLANK(J$9:J$108)") _
                              Or CompFormula(formula, "=COUNTIF(個人成績[鉄棒],"""")") _
                              Or CompFormula(formula, "=COUNTIF(J9:J108,"""")") _
                              Or CompFormula(formula, "=COUNTIF(J$9:J$108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(個人成績[鉄棒],"""")") _
                              Or CompFormula(formula, "=COUNTIFS(J9:J108,"""")") _
                              Or CompFormula(formula, "=COUNTIFS(J$9:J$108,"""")"))

                ' K6 adds two entries and both are negated, so they pass only when BeginWith does
                ' not report K6's formula as starting with either prefix.
                ret.AddResult(Not clsOfficeQuest.BeginWith(CStr(targetSheet.Range("K6").Formula), "=COUNTBLANK"))
                ret.AddResult(Not clsOfficeQuest.BeginWith(CStr(targetSheet.Range("K6").Formula), "=COUNTIF"))
            Else
                ' With no matching sheet, a single False entry is recorded and no per-cell entries
                ' are added.
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ' Any COM or conversion failure while reading adds a False entry; entries already
            ' added before the failure stay in ret.
            ret.AddResult(False)
        End Try

        ' The outcome is whatever IsRight derives from all the entries added above.
        Return ret.IsRight
    End Function
End Class
