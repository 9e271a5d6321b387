' Sets up, grades and removes a task built on files in the study folder on the desktop.
' BeforeProject copies 顧客.txt from the folder GetResourcesFolderPath(4) returns, and AfterProject
' deletes it. Both build the folder path from clsMos's folder names. Mark reopens
' mogi4-kadai5.xlsx from that folder and checks the workbook name, the theme name in the exported
' theme1.xml, and row stripes on the 商品 sheet's first table.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Xml
Imports System.IO

Public Class Q4_24
    Inherits Q4Base

    ''' <summary>
    ''' Copies 顧客.txt into the study folder, over a copy left from an earlier run. File.Copy
    ''' throws if the folder is missing.
    ''' </summary>
    Public Overrides Sub BeforeProject()
        'デスクトップにファイルを用意

        Dim StudyFolderPath As String = ""
        Dim ResourcesFolderPath As String = ""

        StudyFolderPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

        ResourcesFolderPath = clsMosBase.GetResourcesFolderPath(4)
        '学習用にファイルをコピー

        Dim StudyDestFilePath As String = Path.Combine(StudyFolderPath, "顧客.txt")
        Dim StudySrcTextFilePath As String = Path.Combine(ResourcesFolderPath, "顧客.txt")
        ' Overwrite is True, so a copy left from an earlier run is replaced.
        File.Copy(StudySrcTextFilePath, StudyDestFilePath, True)

    End Sub


    Public Overrides Sub AfterProject()
        '学習用ファイルを削除
        Dim StudyFolderPath As String = ""
        Dim StudyTextFilePath As String = ""

        StudyFolderPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        StudyTextFilePath = Path.Combine(StudyFolderPath, "顧客.txt")
        ' File.Delete does not throw when the file is already absent, so AfterProject can run
        ' after a BeforeProject that failed to copy.
        File.Delete(StudyTextFilePath)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim clsr As New clsResult
        Dim strTempFolder As String = ""
        Dim StudyDestXlsxFilePath As String = ""
        Dim StudyFolderPath As String = ""


        StudyFolderPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

        StudyDestXlsxFilePath = Path.Combine(StudyFolderPath, "mogi4-kadai5.xlsx")

        ' Grading reads the active workbook, so the current file is closed and the saved task
        ' workbook is opened first; the name check below confirms the open.
        _App.CloseFile()
        _App.OpenFile(StudyDestXlsxFilePath)

        Try

            'ファイルが開けているかチェック
            clsr.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi4-kadai5.xlsx")

            '/* 新テーマ"インテグラル"が設定されていることを確認*/
            Dim xmlDocumentTheme As New XmlDocument

            'テーマファイルを取得
            strTempFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
            ' A Return here still runs the Finally block with the empty path.
            If strTempFolder.Length <= 0 Then Return False

            'Xmlファイル
            xmlDocumentTheme.LoadXml(My.Computer.FileSystem.ReadAllText(Path.Combine(strTempFolder, "xl\theme\theme1.xml")))

            Dim isIntegralTheme As Boolean = False


            ' Attributes is zero-based, so index 1 is the second attribute of a:theme in document
            ' order. A missing element or attribute throws, and the Catch adds False.
            If xmlDocumentTheme.GetElementsByTagName("a:theme")(0).Attributes(1).InnerText = "インテグラル" Then
                isIntegralTheme = True
            End If


            '/* 商品シートで縞模様を設定している表に、 縞模様が表示するようにしていることを確認 */
            Dim ProductSheetNo As Integer = findSheetNumber("商品")
            ' The theme result is computed above but added last, after the table check.
            If ProductSheetNo > 0 Then
                '商品シートが存在する場合

                Dim xlBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim xlSheet As Excel._Worksheet = xlBook.Sheets(ProductSheetNo)

                ' Only ListObjects(1), the first table on the sheet, is checked for row stripes.
                If xlSheet.ListObjects.Count > 0 Then
                    'テーブルがある場合
                    '縞模様を表示
                    clsr.AddResult(xlSheet.ListObjects(1).ShowTableStyleRowStripes)
                Else
                    'テーブルがない場合
                    clsr.AddResult(False)
                End If
            Else
                'ワークシートがない場合
                clsr.AddResult(False)
            End If

            '/* テーマ"インテグラル"が設定されていることを確認 */
            clsr.AddResult(isIntegralTheme)

        Catch ex As Exception
            clsr.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(strTempFolder)
        End Try

        Return clsr.IsRight
    End Function

End Class
