''' <summary>
''' Fills a category header with a background image and a title built from the project count and the
''' category title.
''' </summary>
Public Class ucExamListHeader

    Public Sub SetData(ByVal i As Integer, ByVal clsQuestCategory As clsExamQuestCategory, projectCnt As Integer)
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_category_header.png")
        Me.lblTitle.Text = String.Format("プロジェクト{0} {1}", projectCnt, clsQuestCategory.Title)
    End Sub
End Class
