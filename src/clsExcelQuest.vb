' Drives Excel-based tasks on top of clsOfficeQuest and supplies shared helpers for checking
' workbook content. The lifecycle overrides switch off Excel's AutoComplete and set its
' EvaluateToError option when a workbook opens, then put both back before it closes. Save retries
' until the save succeeds. Static comparers check formulas, cell formatting, borders, fonts,
' validation rules and comment text, treating missing (Nothing or DBNull) values consistently.
' Other helpers extract the saved .xlsx package into a folder so later calls such as
' GetSheetXmlPath can read its XML parts, and CustomMargin saves and restores custom margin values
' in the current user's registry.
Imports System.Xml
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Public MustInherit Class clsExcelQuest
    Inherits clsOfficeQuest

    ''' <summary>
    ''' Holds six margin values read from the Office options registry key under HKCU so they can be
    ''' removed for a while and put back later; Escape must run before Restore on the same instance
    ''' for Restore to bring anything back.
    ''' </summary>
    Public Class CustomMargin

        Private ReadOnly _TmpRegKeyList() As String = {"CustomTopMargin", "CustomBottomMargin", "CustomLeftMargin", "CustomRightMargin", "CustomHeaderMargin", "CustomFooterMargin"}
        ''' <summary>
        ''' Only names that had a value at the last Escape are stored here, so a missing entry means
        ''' "was absent" and Restore deletes that value.
        ''' </summary>
        Private _TmpRegValueList As New Dictionary(Of String, Long)

        Public Sub New()
        End Sub

        Public Sub Clear()
            _TmpRegValueList.Clear()
        End Sub

        ''' <summary>
        ''' Reads each listed value and stores it as a Long, deleting it from the registry when
        ''' isClear is True; with isClear False it only takes a snapshot.
        ''' </summary>
        Public Sub Escape(Optional ByVal isClear As Boolean = True)

            Dim targetKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(clsMos.OfficeOptionsKey, True)
            Dim v As Object
            Dim l As Long

            ' Any earlier snapshot is dropped, so a second Escape replaces the first rather than
            ' merging with it.
            _TmpRegValueList.Clear()

            For Each s As String In _TmpRegKeyList
                v = targetKey.GetValue(s)
                If Not IsNothing(v) Then
                    l = CLng(v)
                    _TmpRegValueList.Add(s, l)
                    If isClear Then
                        targetKey.DeleteValue(s)
                    End If
                End If
            Next

            targetKey.Close()

        End Sub

        ''' <summary>
        ''' Writes every saved value back as a DWORD and deletes any listed value that was absent at
        ''' Escape time but exists now. If Escape never ran, the dictionary is empty and all six
        ''' values present are deleted.
        ''' </summary>
        Public Sub Restore()

            Dim targetKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(clsMos.OfficeOptionsKey, True)
            Dim l As Long

            For Each s As String In _TmpRegKeyList
                If _TmpRegValueList.TryGetValue(s, l) Then
                    targetKey.SetValue(s, l, Microsoft.Win32.RegistryValueKind.DWord)
                Else
                    If Not IsNothing(targetKey.GetValue(s)) Then
                        targetKey.DeleteValue(s)
                    End If
                End If
            Next

            targetKey.Close()

        End Sub

    End Class

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Bit flags for CompRange; combine them with Or, for example NumberFormat Or Font = 5 checks
    ''' only number format and font. All is 63.
    ''' </summary>
    Public Enum CompRangeStatuses
        NumberFormat = 1
        Alignment = 2
        Font = 4
        Border = 8
        Interior = 16
        Lock = 32
        All = NumberFormat Or Alignment Or Font Or Border Or Interior Or Lock
    End Enum

    ''' <summary>
    ''' The 26 column letters that GetRangeString uses as base-26 digits.
    ''' </summary>
    Private Shared Property _ColStringList() As String() = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

    ''' <summary>
    ''' Tries to save up to ten times, pausing 100 ms after each failure; if all ten attempts throw,
    ''' the method returns without raising anything.
    ''' </summary>
    Public Overrides Sub Save()
        For xi As Integer = 0 To 9
            Try
                ' SendEsc runs before every attempt, ahead of both the workbook save and the base
                ' save.
                SendEsc()
                CType(_Excel.App.ActiveWorkbook, Microsoft.Office.Interop.Excel._Workbook).Save()
                MyBase.Save()

                Exit For
            Catch ex As Exception
                System.Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Overrides Sub SetMark(ByVal isTimeOut As Boolean)

        MyBase.SetMark(isTimeOut)

    End Sub

    ''' <summary>
    ''' Passes the Excel main window handle to NativeMethods.VALVITIXUtilSendEsc when the handle is
    ''' non-zero; any exception is swallowed, so Save can call it without guarding.
    ''' </summary>
    Public Sub SendEsc()

        Try
            If Not _Excel.App.Hwnd = 0 Then
                NativeMethods.VALVITIXUtilSendEsc(_Excel.App.Hwnd)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)

        MyBase.BeforeOpen()
        MyBase.BeforeOpen()

    End Sub

    Public Overrides Sub AfterLoad(Optional ByVal isRestore As Boolean = False)

        MyBase.AfterLoad()

    End Sub

    ''' <summary>
    ''' Stores the user's AutoComplete and EvaluateToError settings and then overrides them;
    ''' BeforeClose writes the stored values back, so the two calls must come as a pair, in this
    ''' order.
    ''' </summary>
    Public Overrides Sub AfterOpen(Optional ByVal isRestore As Boolean = False)

        MyBase.AfterOpen()

        '入力候補を表示しないように設定。
        If _Excel.App.EnableAutoComplete = True Then
            Me._AutoComplete = _Excel.App.EnableAutoComplete
        End If
        _Excel.App.EnableAutoComplete = False

        '選択したセル内の数式を値に変換
        Me._EscEvaluateToError = _Excel.App.ErrorCheckingOptions.EvaluateToError
        _Excel.App.ErrorCheckingOptions.EvaluateToError() = True

    End Sub

    Private _AutoComplete As Boolean
    Private _EscEvaluateToError As Boolean
    ''' <summary>
    ''' Puts back the two Excel options saved by AfterOpen before the base close logic runs. If
    ''' AfterOpen never ran, both options are set to False.
    ''' </summary>
    Public Overrides Sub BeforeClose()
        _Excel.App.EnableAutoComplete = Me._AutoComplete

        _Excel.App.ErrorCheckingOptions.EvaluateToError() = Me._EscEvaluateToError

        MyBase.BeforeClose()

    End Sub

    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
    End Sub

    ''' <summary>
    ''' The base class's _App viewed as the Excel window wrapper that every instance member here
    ''' uses.
    ''' </summary>
    Protected ReadOnly Property _Excel As clsExcelWindow
        Get
            Return Me._App
        End Get
    End Property

    Public Shared Function GetRangeString(ByVal colNum As Integer, ByVal rowNum As Integer) As String

        Return GetRangeString(colNum, rowNum, False, False)

    End Function

    Public Shared Function GetRangeString(ByVal colNum As Integer, ByVal rowNum As Integer, ByVal isAbsolute As Boolean) As String

        Return GetRangeString(colNum, rowNum, isAbsolute, isAbsolute)

    End Function

    ''' <summary>
    ''' Builds an A1-style reference by treating colNum as a bijective base-26 number. Example:
    ''' colNum 28 becomes refNum 27, giving "B"; then (27-1)/26 = 1, which becomes 0 and gives "A",
    ''' so the result is "AB". With both flags set and rowNum 5 it gives "$AB$5". A colNum of 0 or
    ''' less adds no letters and returns only the row.
    ''' </summary>
    Public Shared Function GetRangeString(ByVal colNum As Integer, ByVal rowNum As Integer, ByVal isAbsoluteCol As Boolean, ByVal isAbsoluteRow As Boolean) As String

        Dim sb As New System.Text.StringBuilder("")
        Dim refNum As Integer
        Dim cLength As Integer = _ColStringList.Length

        refNum = colNum
        Do While refNum >= 1
            ' Subtracting one first maps 1..26 onto 0..25, so column 26 becomes "Z" and not "A"
            ' carried into a second digit.
            refNum -= 1
            sb.Insert(0, _ColStringList(refNum Mod cLength))
            ' The remainder is removed before dividing, so the floating-point "/" divides exactly
            ' and the value stored back into the Integer has no rounding.
            refNum -= refNum Mod cLength
            refNum /= cLength
        Loop

        If isAbsoluteCol Then sb.Insert(0, "$")
        If isAbsoluteRow Then sb.Append("$")
        sb.Append(rowNum.ToString())

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Returns whether the window shows workSheet in the given view. The sheet is activated only
    ''' long enough to read View, and the sheet that was shown before is activated again so the
    ''' user's view does not change.
    ''' </summary>
    Public Shared Function CompWindowView(ByVal excelWindow As Excel.Window, ByVal workSheet As Excel.Worksheet, ByVal windowView As Excel.XlWindowView) As Boolean

        Dim ret As Boolean = False
        Dim viewedWorksheet As Excel.Worksheet = excelWindow.ActiveSheet

        If Not workSheet.Equals(viewedWorksheet) Then workSheet.Activate()

        If excelWindow.View = windowView Then ret = True

        If Not workSheet.Equals(viewedWorksheet) Then viewedWorksheet.Activate()

        CompWindowView = ret

    End Function

    ''' <summary>
    ''' Treats two formulas as equal when they differ only in spaces outside double-quoted text.
    ''' Example: =SUM( A1, "a b") matches =SUM(A1,"a b").
    ''' </summary>
    Public Shared Function CompFormula(ByVal formulaString1 As String, ByVal formulaString2 As String) As Boolean

        Return _RemoveSpace(formulaString1) = _RemoveSpace(formulaString2)

    End Function

    ''' <summary>
    ''' Walks the string from its end so that Remove does not shift characters that are still to be
    ''' visited. Each quote flips the in-string state, so a doubled quote inside a literal flips it
    ''' twice and leaves it unchanged.
    ''' </summary>
    Private Shared Function _RemoveSpace(ByVal str As String) As String
        Dim sb As New StringBuilder(str)
        Dim isInString As Boolean = False
        For i As Integer = sb.Length - 1 To 0 Step -1
            If CStr(sb(i)) = """" Then
                isInString = Not isInString
            ElseIf Not isInString AndAlso CStr(sb(i)) = " " Then
                sb.Remove(i, 1)
            End If
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Compares the formatting groups chosen by xlCompFlag. Each check is added to a clsResult and
    ''' the method returns its IsRight. Two Nothing ranges, or two DBNull ones, count as equal; only
    ''' one missing counts as different.
    ''' </summary>
    Public Shared Function CompRange(ByRef xlRange1 As Microsoft.Office.Interop.Excel.Range, ByRef xlRange2 As Microsoft.Office.Interop.Excel.Range, Optional ByVal xlCompFlag As CompRangeStatuses = CompRangeStatuses.All) As Boolean

        Dim result As New clsResult
        result.AddResult(True)

        ' The And/Or operators here do not short-circuit, but IsNothing and IsDBNull are safe to
        ' call on both arguments.
        If IsNothing(xlRange1) And IsNothing(xlRange2) Then
            result.AddResult(True)
        ElseIf IsNothing(xlRange1) Or IsNothing(xlRange2) Then
            result.AddResult(False)
        ElseIf IsDBNull(xlRange1) And IsDBNull(xlRange2) Then
            result.AddResult(True)
        ElseIf IsDBNull(xlRange1) Or IsDBNull(xlRange2) Then
            result.AddResult(False)
        Else
            '数値形式
            If (xlCompFlag And CompRangeStatuses.NumberFormat) Then
                result.AddResult(CompStringProperty(xlRange1.NumberFormat, xlRange2.NumberFormat))
            End If
            '配置
            If (xlCompFlag And CompRangeStatuses.Alignment) Then
                result.AddResult(CompIntegerProperty(xlRange1.HorizontalAlignment, xlRange2.HorizontalAlignment))
                result.AddResult(CompIntegerProperty(xlRange1.VerticalAlignment, xlRange2.VerticalAlignment))
            End If
            'フォント
            If (xlCompFlag And CompRangeStatuses.Font) Then
                result.AddResult(CompFont(xlRange1.Font, xlRange2.Font))
            End If
            '罫線
            If (xlCompFlag And CompRangeStatuses.Border) Then
                result.AddResult(CompBorders(xlRange1.Borders, xlRange2.Borders))
            End If
            '網掛け
            If (xlCompFlag And CompRangeStatuses.Interior) Then
                ' Color is compared as Double because Excel reports colours as numbers; DBNull,
                ' which Excel returns when cells in a range differ, falls into the DBNull branches
                ' of the helper.
                result.AddResult(CompDoubleProperty(xlRange1.Interior.Color, xlRange2.Interior.Color))
                result.AddResult(CompIntegerProperty(xlRange1.Interior.Pattern, xlRange2.Interior.Pattern))
                result.AddResult(CompIntegerProperty(xlRange1.Interior.PatternColor, xlRange2.Interior.PatternColor))
            End If
            '保護
            If (xlCompFlag And CompRangeStatuses.Lock) Then
                result.AddResult(CompBooleanProperty(xlRange1.Locked, xlRange2.Locked))
            End If
        End If

        Return result.IsRight

    End Function

    ''' <summary>
    ''' All four scalar comparers follow the same pattern: both Nothing or both DBNull means equal,
    ''' exactly one of them means different, and otherwise both values are converted with CBool,
    ''' CInt, CDbl or CStr and compared. A value that cannot be converted makes the conversion throw
    ''' to the caller.
    ''' </summary>
    Public Shared Function CompBooleanProperty(ByVal object1 As Object, ByVal object2 As Object) As Boolean

        Dim result As New clsResult
        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        Else
            result.AddResult(CBool(object1) = CBool(object2))
        End If

        Return result.IsRight

    End Function

    Public Shared Function CompIntegerProperty(ByVal object1 As Object, ByVal object2 As Object) As Boolean

        Dim result As New clsResult
        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        Else
            result.AddResult(CInt(object1) = CInt(object2))
        End If

        Return result.IsRight

    End Function

    Public Shared Function CompDoubleProperty(ByVal object1 As Object, ByVal object2 As Object) As Boolean

        Dim result As New clsResult
        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        Else
            result.AddResult(CDbl(object1) = CDbl(object2))
        End If

        Return result.IsRight

    End Function

    Public Shared Function CompStringProperty(ByVal object1 As Object, ByVal object2 As Object) As Boolean

        Dim result As New clsResult
        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        Else
            result.AddResult(CStr(object1) = CStr(object2))
        End If

        Return result.IsRight

    End Function

    ''' <summary>
    ''' Compares only Color, Name and Size; other font attributes such as bold or italic are not
    ''' looked at.
    ''' </summary>
    Public Shared Function CompFont(ByVal object1 As Microsoft.Office.Interop.Excel.Font, ByVal object2 As Microsoft.Office.Interop.Excel.Font) As Boolean

        Dim result As New clsResult
        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        Else
            result.AddResult(CompDoubleProperty(object1.Color, object2.Color))
            result.AddResult(CompStringProperty(object1.Name, object2.Name))
            result.AddResult(CompDoubleProperty(object1.Size, object2.Size))
        End If

        Return result.IsRight

    End Function

    ''' <summary>
    ''' Compares the collection-wide LineStyle and Color, then runs CompBorder on seven individual
    ''' borders: the four outer edges, both diagonals and the inside vertical.
    ''' </summary>
    Public Shared Function CompBorders(ByVal object1 As Microsoft.Office.Interop.Excel.Borders, ByVal object2 As Microsoft.Office.Interop.Excel.Borders) As Boolean

        Dim result As New clsResult
        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        Else
            result.AddResult(CompIntegerProperty(object1.LineStyle, object2.LineStyle))
            result.AddResult(CompDoubleProperty(object1.Color, object2.Color))
            result.AddResult(CompBorder(object1(Excel.XlBordersIndex.xlEdgeBottom), object2(Excel.XlBordersIndex.xlEdgeBottom)))
            result.AddResult(CompBorder(object1(Excel.XlBordersIndex.xlEdgeLeft), object2(Excel.XlBordersIndex.xlEdgeLeft)))
            result.AddResult(CompBorder(object1(Excel.XlBordersIndex.xlEdgeRight), object2(Excel.XlBordersIndex.xlEdgeRight)))
            result.AddResult(CompBorder(object1(Excel.XlBordersIndex.xlEdgeTop), object2(Excel.XlBordersIndex.xlEdgeTop)))
            result.AddResult(CompBorder(object1(Excel.XlBordersIndex.xlDiagonalUp), object2(Excel.XlBordersIndex.xlDiagonalUp)))
            result.AddResult(CompBorder(object1(Excel.XlBordersIndex.xlDiagonalDown), object2(Excel.XlBordersIndex.xlDiagonalDown)))
            result.AddResult(CompBorder(object1(Excel.XlBordersIndex.xlInsideVertical), object2(Excel.XlBordersIndex.xlInsideVertical)))
        End If

        Return result.IsRight

    End Function

    ''' <summary>
    ''' A single border matches when both its LineStyle and its Color match.
    ''' </summary>
    Public Shared Function CompBorder(ByVal object1 As Microsoft.Office.Interop.Excel.Border, ByVal object2 As Microsoft.Office.Interop.Excel.Border) As Boolean

        Dim result As New clsResult
        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        Else
            result.AddResult(CompIntegerProperty(object1.LineStyle, object2.LineStyle))
            result.AddResult(CompDoubleProperty(object1.Color, object2.Color))
        End If

        Return result.IsRight

    End Function

    ''' <summary>
    ''' Reading Type is attempted on each object first; any exception is taken to mean that object
    ''' has no validation rule. Two objects without rules are equal, and a rule on only one side is
    ''' a difference.
    ''' </summary>
    Public Shared Function CompValidation(ByVal object1 As Microsoft.Office.Interop.Excel.Validation, ByVal object2 As Microsoft.Office.Interop.Excel.Validation) As Boolean

        Dim tmpType As Integer
        Dim result As New clsResult
        Dim object1HasRule As Boolean = False
        Dim object2HasRule As Boolean = False

        ' These probes run before the Nothing checks, so a Nothing argument first shows up as
        ' having no rule; the Nothing branches below still decide the result for it.
        Try
            tmpType = object1.Type
            object1HasRule = True
        Catch ex As Exception
            object1HasRule = False
        End Try

        Try
            tmpType = object2.Type
            object2HasRule = True
        Catch ex As Exception
            object2HasRule = False
        End Try

        If IsNothing(object1) And IsNothing(object2) Then
            result.AddResult(True)
        ElseIf IsNothing(object1) Or IsNothing(object2) Then
            result.AddResult(False)
        ElseIf IsDBNull(object1) And IsDBNull(object2) Then
            result.AddResult(True)
        ElseIf IsDBNull(object1) Or IsDBNull(object2) Then
            result.AddResult(False)
        ElseIf Not object1HasRule And Not object2HasRule Then
            result.AddResult(True)
        ElseIf Not object1HasRule Or Not object2HasRule Then
            result.AddResult(False)
        Else
            ' Every field is compared with =, so properties that do not apply to the rule type
            ' must also read back the same on both sides.
            result.AddResult(object1.AlertStyle = object2.AlertStyle)
            result.AddResult(object1.ErrorMessage = object2.ErrorMessage)
            result.AddResult(object1.ErrorTitle = object2.ErrorTitle)
            result.AddResult(object1.Formula1 = object2.Formula1)
            result.AddResult(object1.Formula2 = object2.Formula2)
            result.AddResult(object1.IgnoreBlank = object2.IgnoreBlank)
            result.AddResult(object1.IMEMode = object2.IMEMode)
            result.AddResult(object1.InCellDropdown = object2.InCellDropdown)
            result.AddResult(object1.InputMessage = object2.InputMessage)
            result.AddResult(object1.InputTitle = object2.InputTitle)
            result.AddResult(object1.Operator = object2.Operator)
            result.AddResult(object1.ShowError = object2.ShowError)
            result.AddResult(object1.ShowInput = object2.ShowInput)
            result.AddResult(object1.Type = object2.Type)
            result.AddResult(object1.Value = object2.Value)
        End If

        Return result.IsRight

    End Function

    ''' <summary>
    ''' Drops everything up to and including the first colon in object1, then compares the trimmed
    ''' rest with object2 trimmed; object2 is never cut. Example: "Name: hello" against "hello"
    ''' compares "hello" with "hello". CompStr decides the final equality.
    ''' </summary>
    Public Shared Function CompComment(ByVal object1 As String, ByVal object2 As String) As Boolean

        Dim colonIndex As Integer = object1.IndexOf(":")
        If colonIndex < 0 Then Return CompStr(object1.Trim(), object2.Trim())
        Return CompStr(object1.Substring(colonIndex + 1).Trim(), object2.Trim())

    End Function

    ''' <summary>
    ''' Saves the active workbook with alerts suppressed, copies the file as temp.zip into a new
    ''' folder "__" + workbook name beside the workbook, and extracts every package part there.
    ''' Returns that folder path, or "" on any failure; DeleteExcelXML removes the folder.
    ''' </summary>
    Public Shared Function WriteExcelXML(ByRef app As Microsoft.Office.Interop.Excel.Application) As String

        Dim retStr As String = ""

        Try
            Dim isDispAlert As Boolean
            isDispAlert = app.DisplayAlerts
            app.DisplayAlerts = False
            app.ActiveWorkbook.Save()
            ' DisplayAlerts is restored only when Save succeeds; if Save throws, the Catch returns
            ' "" and the suppressed setting stays.
            app.DisplayAlerts = isDispAlert

            Dim tmpPath As String = IO.Path.Combine(app.ActiveWorkbook.Path, "__" & app.ActiveWorkbook.Name)
            Dim zipPath As String = IO.Path.Combine(tmpPath, "temp.zip")
            My.Computer.FileSystem.CreateDirectory(tmpPath)

            My.Computer.FileSystem.CopyFile(app.ActiveWorkbook.FullName, zipPath, True)

            ' Entry names are decoded as shift_jis, and files already in the folder are
            ' overwritten, so running it again reuses the same folder.
            Using zipfile As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zipPath, New Ionic.Zip.ReadOptions With {.Encoding = System.Text.Encoding.GetEncoding("shift_jis")})
                zipfile.ExtractExistingFile = Ionic.Zip.ExtractExistingFileAction.OverwriteSilently
                zipfile.ExtractAll(tmpPath)
            End Using

            retStr = tmpPath

        Catch ex As Exception
            retStr = ""
        End Try

        Return retStr

    End Function

    ''' <summary>
    ''' Returns True when the path is empty or missing, or when the folder was deleted; returns
    ''' False only if deleting throws.
    ''' </summary>
    Public Shared Function DeleteExcelXML(ByVal filePath As String) As Boolean

        Try
            If filePath.Length > 0 AndAlso IO.Directory.Exists(filePath) Then
                clsMosBase.DeleteInnerFiles(filePath)
                IO.Directory.Delete(filePath, True)
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Uses late binding to read Item(propertyName) and then its Value, so any collection exposing
    ''' those members works. Returns the value as text, or Nothing if the property is missing, its
    ''' value is Nothing, or any call fails.
    ''' </summary>
    Public Shared Function GetDocumentPropertyValue(ByVal oDocProps As Object, ByVal propertyName As String) As String

        Dim retStr As String = Nothing

        Try

            Dim objType As Type = oDocProps.GetType()
            Dim oDocProp As Object = objType.InvokeMember("Item", _
                                                          Reflection.BindingFlags.GetProperty, _
                                                          Nothing, _
                                                          oDocProps, _
                                                          New Object() {propertyName})

            ' DocumentPropertyオブジェクトのTypeオブジェクトを取得  
            Dim dpType As Type = oDocProp.GetType

            ' Valueプロパティの値を取得する  
            retStr = dpType.InvokeMember("Value", _
                                         Reflection.BindingFlags.GetProperty, _
                                         Nothing, _
                                         oDocProp, _
                                         New Object() {}).ToString

        Catch ex As Exception

            retStr = Nothing

        End Try

        Return retStr

    End Function

    ''' <summary>
    ''' Splits the arguments of a formula of the exact form =formulaName(...) on commas. Example:
    ''' "SUM" with "=SUM(A1,B2)" gives {"A1","B2"}.
    ''' </summary>
    Public Shared Function getArgList(ByVal formulaName As String, ByVal formulaString As String) As String()

        Dim argStrings() As String = Nothing
        Dim ptnStr As String = "=" + formulaName + "("

        ' IndexOf finds the first ")", so a formula with a nested call such as =SUM(MAX(A1),B1)
        ' fails this test and Nothing is returned, as happens for any other form. A match is
        ' case-sensitive.
        If formulaString.IndexOf(ptnStr) = 0 And formulaString.IndexOf(")") = formulaString.Length - 1 Then
            ' Arguments are not trimmed, and commas inside quoted text also split.
            argStrings = formulaString.Substring(ptnStr.Length, formulaString.Length - ptnStr.Length - ")".Length).Split(CChar(","))
        End If

        Return argStrings

    End Function

    ''' <summary>
    ''' Compares the two arrays as multisets of trimmed strings, ignoring order. Each match removes
    ''' one occurrence, so duplicates must match in count. Example: {"a","a","b"} against {"b","a"}
    ''' leaves one "a" behind, so the check fails.
    ''' </summary>
    Public Shared Function isSameList(ByVal str1() As String, ByVal str2() As String) As Boolean

        Dim result As New clsResult
        Dim list1 As New List(Of String)
        Dim tmp As String

        For Each s As String In str1
            list1.Add(s.Trim())
        Next

        For Each s As String In str2
            tmp = s.Trim()
            If list1.Contains(tmp) Then
                list1.Remove(tmp)
            Else
                result.AddResult(False)
                ' Stopping at the first unmatched item is enough, since that mismatch has already
                ' been recorded.
                Exit For
            End If
        Next
        result.AddResult(list1.Count = 0)

        Return result.IsRight

    End Function

    ''' <summary>
    ''' Returns the 1-based index in the active workbook's Sheets collection of the first worksheet
    ''' whose name matches findName, or -1 if none. Names are converted to full-width before
    ''' comparing, so half-width and full-width forms match.
    ''' </summary>
    Public Function findSheetNumber(ByVal findName As String) As Integer
        Dim foundSheetNumber As Integer = -1
        Dim sheetCount As Integer = _Excel.App.ActiveWorkbook.Sheets.Count
        For i As Integer = 1 To sheetCount
            Try
                Dim workSheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(i)
                If workSheet.Type = Excel.XlSheetType.xlWorksheet Then
                    If StrConv(workSheet.Name, VbStrConv.Wide) = StrConv(findName, VbStrConv.Wide) Then
                        foundSheetNumber = i
                        Exit For
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        Return foundSheetNumber
    End Function

    ''' <summary>
    ''' Same search as findSheetNumber, limited to sheets whose COM type name is "Chart"; checking
    ''' the type first means no cast exception is needed.
    ''' </summary>
    Public Function findChartSheetNumber(ByVal findName As String) As Integer
        Dim foundSheetNumber As Integer = -1
        Dim sheetCount As Integer = _Excel.App.ActiveWorkbook.Sheets.Count
        For i As Integer = 1 To sheetCount
            If TypeName(_Excel.App.ActiveWorkbook.Sheets(i)) = "Chart" Then
                Dim chartSheet As Excel.Chart = _Excel.App.ActiveWorkbook.Sheets(i)
                If StrConv(chartSheet.Name, VbStrConv.Wide) = StrConv(findName, VbStrConv.Wide) Then
                    foundSheetNumber = i
                    Exit For
                End If
            End If
        Next
        Return foundSheetNumber
    End Function

    ''' <summary>
    ''' xl\workbook.xmlより指定した名前のシートが参照するxmlのパスを取得する
    ''' </summary>
    ''' <param name="excelXmlPath"></param>
    ''' <param name="sheetName"></param>
    ''' <returns></returns>
    Public Function GetSheetXmlPath(ByVal excelXmlPath As String, ByVal sheetName As String) As String

        Dim retStr As String = ""
        Try

            Dim doc As New System.Xml.XmlDocument
            Dim nm As New System.Xml.XmlNamespaceManager(doc.NameTable)
            clsXml.AddNamespace(nm)
            nm.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
            doc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(excelXmlPath, "xl\workbook.xml")))
            ' XPath 1.0 literals cannot escape quotes, so each apostrophe is spliced in through
            ' concat. Example: O'Neil becomes concat('O', "'", 'Neil', ''); the trailing '' keeps
            ' concat valid when the name has no apostrophe.
            Dim sheetNode As XmlNode = doc.SelectSingleNode(String.Format("/xl:workbook/xl:sheets/xl:sheet[@name=concat('{0}', '')]", sheetName.Replace("'", "', ""'"", '")), nm)

            If Not IsNothing(sheetNode) Then
                ' The attribute is looked up by its qualified name "r:id", so it is found only
                ' when the file uses that exact prefix.
                Dim relId As XmlAttribute = sheetNode.Attributes("r:id")
                Dim tgtNode As XmlNode = Nothing

                If Not IsNothing(relId) Then

                    doc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(excelXmlPath, "xl\_rels\workbook.xml.rels")))
                    ' The relationships part is walked by element Name rather than by
                    ' namespace-aware XPath; the nested exits stop at the first Relationship whose
                    ' Id matches.
                    For Each nd1 As XmlNode In doc.SelectNodes("/", nm)
                        For Each nd2 As XmlNode In nd1.ChildNodes
                            If nd2.Name = "Relationships" Then
                                For Each nd3 As XmlNode In nd2.ChildNodes
                                    If nd3.Name = "Relationship" AndAlso nd3.Attributes("Id").Value = relId.Value Then
                                        tgtNode = nd3
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not IsNothing(tgtNode) Then Exit For
                        Next
                        If Not IsNothing(tgtNode) Then Exit For
                    Next
                End If

                If Not IsNothing(tgtNode) Then
                    retStr = System.Uri.UnescapeDataString(tgtNode.Attributes("Target").Value)
                End If

            End If

        Catch ex As Exception
            retStr = ""
        End Try

        Return retStr

    End Function

End Class
