' Prepares, grades and cleans up a picture-insertion task on the 案内フォーマット sheet of
' mogi1-kadai7.xlsx. BeforeProject places logo.png in the study folder and AfterProject deletes it
' again. Mark reopens the workbook and inspects the first shape on the sheet, which must be a
' picture about 3.5 cm square, with a light upward diagonal pattern fill, placed near E1.
' Structural mismatches, such as no shape or the wrong anchor cells, return False at once, while
' measured properties are collected in ret.
Option Strict Off
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_31
    Inherits Q1Base
    ''' <summary>
    ''' Copies logo.png from the resources folder into the study folder. A copy left from an
    ''' earlier run is overwritten.
    ''' </summary>
    Public Overrides Sub BeforeProject()
        Dim destinationFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim sPath As String = clsMosBase.GetResourcesFolderPath(1)
        Dim filename As String
        filename = IO.Path.Combine(destinationFolder, "logo.png")
        Dim srcFile As String = IO.Path.Combine(sPath, "logo.png")
        IO.File.Copy(srcFile, filename, True)
    End Sub

    Public Overrides Sub AfterProject()
        Dim destinationFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim filename As String
        filename = IO.Path.Combine(destinationFolder, "logo.png")
        ' File.Delete does not throw when the file is already gone, so a repeated cleanup does not
        ' fail.
        IO.File.Delete(filename)
    End Sub

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        ' Office is closed before the base open logic runs, and the base is always called with
        ' False, whatever isRestore the caller passed.
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        '初期ファイル
        Dim filePath As String

        Dim destinationFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        filePath = IO.Path.Combine(destinationFolder, "mogi1-kadai7.xlsx")

        'ファイルが開かれていたら一度閉じる
        _App.CloseFile()

        'ファイルを開く
        _App.OpenFile(filePath)

        Dim ret As New clsResult
        Try
            '案内フォーマットシートに図が挿入されている事を判定する
            '案内フォーマットシートの検索
            Dim index As Integer = Me.findSheetNumber("案内フォーマット")
            If index < 0 Then
                Return False
            End If
            With _Excel.App.ActiveWorkbook
                'シートを指定
                Dim ws As Excel._Worksheet = .Sheets(index)
                '図形の数
                If ws.Shapes.Count <= 0 Then
                    Return False
                End If
                '1つ目の図形が図である事
                Dim ss As Excel.Shape = ws.Shapes.Item(1)
                If ss.Type <> MsoShapeType.msoPicture Then
                    Return False
                End If
                '図の横と縦は3.5cm
                Dim L3_5cm As Single = CSng(ws.Application.CentimetersToPoints(3.5))
                Dim lowerTolerance As Single = 0.0002F   '誤差のしきい値
                Dim upperTolerance As Single = 3.0F '誤差のしきい値
                '上端が0pt以上である事
                ret.AddResult(0.0F <= ss.Top)
                'しきい値
                '横幅
                ret.AddResult(L3_5cm - lowerTolerance < ss.Width And ss.Width < L3_5cm + upperTolerance)
                '高さ
                ret.AddResult(L3_5cm - lowerTolerance < ss.Height And ss.Height < L3_5cm + upperTolerance)

                '塗りつぶしはパターン
                ret.AddResult(ss.Fill.Type = MsoFillType.msoFillPatterned)
                ret.AddResult(ss.Fill.Pattern = MsoPatternType.msoPatternLightUpwardDiagonal)

                '左上セル D1
                Dim topLeftAddress, bottomRightAddress As String
                ' Address() with no arguments returns the absolute form, such as $D$1, which is
                ' why the comparisons below include dollar signs.
                topLeftAddress = ss.TopLeftCell.Address()
                '右下セル E2
                bottomRightAddress = ss.BottomRightCell.Address()
                'セル番地を判定
                If (topLeftAddress <> "$D$1" And topLeftAddress <> "$E$1") Then
                    Return False
                End If
                If (bottomRightAddress <> "$E$1" And bottomRightAddress <> "$E$2" And bottomRightAddress <> "$F$1" And bottomRightAddress <> "$F$2") Then
                    Return False
                End If

                'セルの高さの1/6を誤差として、E1の位置の手前にあれば良いとする
                Dim topHeight As Double = CDbl(ws.Range("E2").Height) / 6
                '上下近似
                Dim ss1_4top As Double = ss.Top
                Dim topLimit As Double = CDbl(ws.Range("E1").Top) + topHeight
                ret.AddResult(ss1_4top <= topLimit)
                '左右近似
                Dim ss1_4Left As Double = ss.Left
                ' The horizontal limit reuses the same row-based allowance, added to E1's left
                ' edge.
                Dim leftLimit As Double = CDbl(ws.Range("E1").Left) + topHeight
                ret.AddResult(ss1_4Left <= leftLimit)
            End With

            ' The normal path returns here, so the final return is reached only after an exception
            ' has added its failure.
            Return ret.IsRight
        Catch ex As Exception
            '万一途中で例外が発生してもそこまでの結果で採点
            ret.AddResult(False)
        End Try
        Return ret.IsRight
    End Function
End Class
