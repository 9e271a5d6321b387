Imports Microsoft.Office.Interop
Imports MOS2016

''' <summary>
''' The exam data under data/ as the program reads it: every exam's tasks with their graders, the
''' random draw, the projects and their workbooks.
''' </summary>
Public Class ExamDataTests

    ''' <summary>
    ''' The sheets each project's graders look for by name, per exam and project; a leading * marks
    ''' a chart sheet.
    ''' </summary>
    Private Shared ReadOnly _ProjectSheets As String()() = {
        New String() {"Sheet1", "進捗管理|課題別得点", "販売店別売上|担当者別集計|売上一覧", "売上|商品", "日次集計|月次集計", "10月|11月|会員名簿", "案内フォーマット|売上表|支店名"},
        New String() {"歴代優勝者|大会記録|優勝回数", "商品一覧|年間集計", "売上一覧|集計|メニュー|*売上構成グラフ", "上期申込者数|年間申込者数|会員", "ご提案|スケジュール|国内会場リスト", "観葉植物|在庫管理", "1Q売上|上期集計|商品"},
        New String() {"会員|商品|売上|集計", "営業所別売上|営業所", "7月", "生徒|試験結果|試験分析", "Sheet1", "年間|2Q", "0701|時間帯別|0702"},
        New String() {"団体総合|個人総合", "改善ポイント|食品摂取一覧表", "売上一覧|商品別集計|店舗|地区別集計", "評価ポイント|社員リスト", "商品|請求書|顧客", "2016年", "集計|下期|商品"},
        New String() {"採用状況|判定基準", "月刊誌|季刊誌|新刊企画", "概要|予約状況|使用料", "取扱商品|第1四半期|種類別", "カード申込者数", "年間|1～3月号|4～6月号|7～9月号|10～12月号", "11月|店舗別|*店舗別売上金額"}}

    ''' <summary>
    ''' Walks every exam from 1 to ExamQty through SetQuest and checks its shape: 35 tasks, each
    ''' with a grader class named after its exam and task, seven tasks whose Task is 1 (as many as
    ''' the seven projects checked in the last test), and tasks spread over five distinct standards.
    ''' </summary>
    <Fact>
    Public Sub SetQuest_GivesEveryExam35TasksWithTheirGraders()
        For examNo As Short = 1 To clsMosBase.ExamQty
            Dim exam As New clsExam
            Assert.True(exam.SetQuest(examNo))
            Assert.Equal(35, exam.QuestList.Count)
            For Each quest In exam.QuestList
                ' The {1:00} format pads the task number to two digits, so exam 3's task 7 needs a
                ' grader of type Q3_07 and exam 1's task 26 one of type Q1_26.
                Assert.Equal(String.Format("Q{0}_{1:00}", examNo, quest.QuestNo), quest.OfficeResult.GetType().Name)
            Next
            Assert.Equal(7, exam.QuestList.Where(Function(q) q.Task = 1).Count())
            Assert.Equal(5, exam.QuestList.Select(Function(q) q.Standard).Distinct().Count())
        Next
    End Sub

    ''' <summary>
    ''' The random draw goes through the same SetQuest with ExamRandomNo and must give the same
    ''' shape as a fixed exam; its graders only have to exist, with no name required.
    ''' </summary>
    <Fact>
    Public Sub SetQuest_RandomDrawsSevenProjectsOverFiveStandards()
        Dim exam As New clsExam
        Assert.True(exam.SetQuest(clsMosBase.ExamRandomNo))
        Assert.True(exam.IsRandom)
        Assert.Equal(35, exam.QuestList.Count)
        Assert.Equal(7, exam.QuestList.Where(Function(q) q.Task = 1).Count())
        Assert.Equal(5, exam.QuestList.Select(Function(q) q.Standard).Distinct().Count())
        Assert.All(exam.QuestList, Sub(q) Assert.NotNull(q.OfficeResult))
    End Sub

    <Fact>
    Public Sub Projects_HaveTheirWorkbooksWithTheSheetsTheGradersLookFor()
        Dim window As New clsExcelWindow
        Assert.True(window.OpenOffice(IO.Path.GetTempPath()))
        Try
            For examNo As Short = 1 To clsMosBase.ExamQty
                Dim exam As New clsExam
                exam.SetQuest(examNo)
                Dim categoryList As New clsExamQuestCategoryList
                Assert.True(categoryList.SetCategoryList(examNo))
                Assert.Equal(7, categoryList.CategoryList.Count)
                For Each category In categoryList.CategoryList.Values
                    Dim template As String = clsMosBase.GetExamImageFilePath(examNo, category.Template)
                    Assert.True(IO.File.Exists(template), template)

                    ' The project's first task is the grader that opens the project's workbook.
                    Dim firstQuest As clsExamQuest = exam.QuestList.Single(Function(q) q.QuestNo = category.StartQuestNo)
                    Assert.Equal(1, CInt(firstQuest.Task))
                    Dim grader = DirectCast(firstQuest.OfficeResult, clsExcelQuest)
                    ' Initialize is given this window. Whatever it leaves open is then closed and
                    ' the bare template is opened, so the sheet lookups below search the template.
                    grader.Initialize(Nothing, window, IO.Path.GetTempPath(), firstQuest, False, False)
                    window.CloseFile()
                    Assert.True(window.OpenFile(template))
                    ' Exam and category numbers start at 1, hence the minus ones: exam 2's
                    ' category 3 gives 売上一覧|集計|メニュー|*売上構成グラフ, four names of which the last is a
                    ' chart sheet, looked up without its star.
                    For Each sheetName In _ProjectSheets(examNo - 1)(category.CategoryNo - 1).Split("|"c)
                        If sheetName.StartsWith("*") Then
                            ' A number above zero means the sheet was found, and the message names
                            ' the template and the sheet when it is not.
                            Assert.True(grader.findChartSheetNumber(sheetName.Substring(1)) > 0, template & " " & sheetName)
                        Else
                            Assert.True(grader.findSheetNumber(sheetName) > 0, template & " " & sheetName)
                        End If
                    Next
                Next
            Next
        Finally
            window.CloseOffice(True)
        End Try
    End Sub

End Class
