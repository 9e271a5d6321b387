''' <summary>
''' Holds exam question categories read from an exam's category XML and finds the category that a
''' question number belongs to. clsExamQuestCategory is a plain record. clsExamQuestCategoryList
''' fills a dictionary keyed by category number from examCategory elements with idx 1, 2, 3 and so
''' on. Each category covers the question numbers from its StartQuestNo up to one less than the next
''' category's StartQuestNo. The highest-numbered category has no upper end, so lookups assume that
''' start numbers rise with category number.
''' </summary>
Public Class clsExamQuestCategory

    ''' <summary>
    ''' カテゴリ番号
    ''' </summary>
    ''' <remarks></remarks>
    Public CategoryNo As Short

    ''' <summary>
    ''' 開始クエスチョン番号
    ''' </summary>
    ''' <remarks></remarks>
    Public StartQuestNo As Integer

    ''' <summary>
    ''' テキスト
    ''' </summary>
    ''' <remarks></remarks>
    Public Text As String

    ''' <summary>
    ''' イメージファイル名
    ''' </summary>
    ''' <remarks></remarks>
    Public ImageFileName As String

    ''' <summary>
    ''' タイトル
    ''' </summary>
    ''' <remarks></remarks>
    Public Title As String

    ''' <summary>
    ''' テンプレート
    ''' </summary>
    ''' <remarks></remarks>
    Public Template As String

End Class

Public Class clsExamQuestCategoryList

    ''' <summary>
    ''' カテゴリリスト
    ''' </summary>
    ''' <remarks></remarks>
    Public CategoryList As New Dictionary(Of Short, clsExamQuestCategory)

    ''' <summary>
    ''' インスタンスを初期化する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

#Region "セッター"

    ''' <summary>
    ''' カテゴリリストを設定する
    ''' </summary>
    ''' <param name="examNo">試験番号</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetCategoryList(examNo As Short) As Boolean
        ' Loads the category file for examNo and passes its root node to SetCategoryListXml, then
        ' returns that method's success or failure.
        Dim _Document As Xml.XmlDocument = clsXml.LoadXml(clsMosBase.GetExamCategoryFilePath(examNo), False)

        If SetCategoryListXml(clsXml.GetRootNode(_Document)) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' カテゴリ用XMLから設定する
    ''' </summary>
    ''' <param name="categoryXml">カテゴリ用XMLノード</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetCategoryListXml(categoryXml As Xml.XmlNode) As Boolean
        Try
            Dim _CategoryXml As Xml.XmlElement = Nothing
            ' Category numbers come from this idx counter, not from file order. Elements idx 1, 2,
            ' 3 are read until GetTargetNode finds none, so with elements idx 1, 2 and 4 only 1
            ' and 2 are loaded.
            Dim _Idx As Short = 1
            Dim _Continued As Boolean = True

            Do While _Continued
                _CategoryXml = clsXml.GetTargetNode(categoryXml, "examCategory", "idx", _Idx)

                If Not IsNothing(_CategoryXml) Then

                    Dim _Category As New clsExamQuestCategory()
                    _Category.CategoryNo = _Idx
                    ' The startItem text is converted to Integer implicitly. A value that does not
                    ' convert throws, the catch returns False, and any categories already added
                    ' stay in the list.
                    _Category.StartQuestNo = _CategoryXml.GetAttribute("startItem")
                    _Category.ImageFileName = _CategoryXml.GetAttribute("image")
                    _Category.Text = _CategoryXml.InnerText
                    _Category.Title = _CategoryXml.GetAttribute("title")
                    _Category.Template = _CategoryXml.GetAttribute("template")

                    CategoryList.Add(_Idx, _Category)

                    _Continued = True
                Else
                    _Continued = False
                End If

                _Idx = _Idx + 1
            Loop

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "ゲッター"

    ''' <summary>
    ''' クエスチョンのカテゴリを取得する
    ''' </summary>
    ''' <param name="questNo">クエスチョン番号</param>
    ''' <param name="firstExamOnly">trueの場合、最初の問題のカテゴリだけ返す。それ以外はnothingを返す</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCategory(questNo As Integer, Optional firstExamOnly As Boolean = False) As clsExamQuestCategory
        For Each _CategoryNo As Short In CategoryList.Keys
            If IsCategoryInnerQuest(_CategoryNo, questNo) Then
                ' With firstExamOnly, a match counts only on the category's first question. For
                ' starts 1, 6 and 12, questNo 7 falls in category 2 (questions 6 to 11) but gives
                ' Nothing, while questNo 6 returns category 2.
                If Not firstExamOnly Or questNo = CategoryList(_CategoryNo).StartQuestNo Then
                    Return CategoryList(_CategoryNo)
                End If

                Return Nothing
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' クエスチョンがカテゴリに含まれている場合True
    ''' </summary>
    ''' <param name="categoryNo">カテゴリno</param>
    ''' <param name="questNo">クエスチョンNo </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsCategoryInnerQuest(categoryNo As Short, questNo As Integer) As Boolean
        ' categoryNo must already be a key, or the dictionary lookups below throw. Whether
        ' categoryNo + 1 exists decides between a closed range and the open-ended last category.
        If CategoryList.ContainsKey(categoryNo + 1) Then
            If CategoryList(categoryNo).StartQuestNo <= questNo And CategoryList(categoryNo + 1).StartQuestNo - 1 >= questNo Then
                Return True
            End If
        ElseIf CategoryList(categoryNo).StartQuestNo <= questNo Then
            Return True
        End If

        Return False
    End Function

#End Region

End Class
