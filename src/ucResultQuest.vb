''' <summary>
''' Shows one exam question as a row in a results list. SetData paints an alternating background and
''' rebuilds the question text as one label per line, indenting lines that start with full-width
''' spaces. It then sizes the row to those labels and picks the result, standard and marker images
''' from the clsExamQuest it keeps. The review checkbox writes its state back to that same question.
''' On mouse up it asks ParentHeader to refresh, so ParentHeader must be set before the user can
''' click. The answer button is passed on as UserAnswerClick.
''' </summary>
Public Class ucResultQuest

    Public QuestIndex As Integer
    Public ParentHeader As ucResultQuestCategoryHeader
    Event UserAnswerClick As System.EventHandler
    Private _ExamQuest As clsExamQuest

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        lblBottomLine.BackColor = Color.FromArgb(144, 178, 242)

        Me.pcpReview.SetImageFiles("bg_checkbox.png", "bg_checkbox_on.png")
        Me.pbpAnswer.SetImageFiles("btn_answer.png", "btn_answer_on.png", False)
        Me.pcpReview.Visible = False
        Me.mark.BackColor = Color.FromArgb(39, 162, 93)
        Me.finmark.BackColor = Color.FromArgb(68, 68, 68)
    End Sub

    Public Sub SetData(ByVal viewIndex As Integer,
                       ByVal questIndex As Integer,
                       ByRef examQuest As clsExamQuest,
                       ByVal visibleLine As Boolean)

        ' Row colour depends only on the parity of viewIndex, so consecutive rows alternate.
        Me._SetBackColor(viewIndex)

        ' Kept so the review checkbox handler can write Check back to this question; that handler
        ' does nothing while this field is still Nothing.
        _ExamQuest = examQuest
        Me.QuestIndex = questIndex

        Me.lblTitleNo.Text = String.Format("タスク（{0}）", CStr(examQuest.Task))

        ' ■ 改行サンプル
        '   問題文ラベルの AutoSize を True にしている場合、
        '   \r\nを埋め込んだ文字列をSplitしたものを、
        '   問題文ラベルと同じサイズ・特徴をもつラベルのTextに指定し、
        '   コントロールに追加してください。

        ' 文字を改行ごとに分割し、
        Dim lines() As String = Split(examQuest.Text, vbCrLf)
        Dim totalHeight As Integer = 0    ' コントロールの高さを決定するための変数を用意し、

        Me.lblQuestBase.Visible = False


        Dim positionTop As Integer = Me.lblQuestBase.Location.Y
        ' Each line becomes its own label stacked under the previous one, and positionTop moves
        ' down by the height AutoSize gave that label.
        For i As Integer = 0 To lines.Length - 1

            ' ラベルのサイズを設定する宣言
            Dim lbl As New Label
            lbl.AutoSize = Me.lblQuestBase.AutoSize
            lbl.MaximumSize = Me.lblQuestBase.MaximumSize
            lbl.Font = Me.lblQuestBase.Font
            lbl.UseMnemonic = False

            ' 一行分を表示するラベルに文字列をコピーし、
            lbl.Text = lines(i)

            ' 表示位置を今の縦座標に指定する
            lbl.Location = New Point(Me.lblQuestBase.Location.X, positionTop)

            ' 行ごとにパディングを調整
            If i = 0 Then
                ' Only the first and last lines get the 5-pixel top and bottom padding, so several
                ' lines read as one block; a single line gets both.
                If lines.Length <= 1 Then
                    ' 改行がないテキストの時はデフォルトのパディング
                    lbl.Padding = New Padding(0, 5, 0, 5)
                Else
                    lbl.Padding = New Padding(0, 5, 0, 0)
                End If
            ElseIf i = lines.Length - 1 Then
                lbl.Padding = New Padding(0, 0, 0, 5)
            Else
                lbl.Padding = New Padding(0, 0, 0, 0)
            End If

            ' インデントに対応
            '7 = 全角スペース使用時　5 = 全角スペース使用時
            If lines(i).Length >= 7 AndAlso lines(i).Substring(0, 7) = "　　　　　　　" Then
                lbl.Padding = New System.Windows.Forms.Padding(70,
                                                    lbl.Padding.Top,
                                                    lbl.Padding.Right,
                                                    lbl.Padding.Bottom)
                lbl.Text = lines(i).Substring(7)
            ElseIf lines(i).Length >= 5 AndAlso lines(i).Substring(0, 5) = "　　　　　" Then
                lbl.Padding = New System.Windows.Forms.Padding(50,
                                                    lbl.Padding.Top,
                                                    lbl.Padding.Right,
                                                    lbl.Padding.Bottom)
                lbl.Text = lines(i).Substring(5)
            ElseIf lines(i).Length >= 3 AndAlso lines(i).Substring(0, 3) = "　　　" Then
                lbl.Padding = New System.Windows.Forms.Padding(30,
                                                    lbl.Padding.Top,
                                                    lbl.Padding.Right,
                                                    lbl.Padding.Bottom)
                lbl.Text = lines(i).Substring(3)
            Else
                lbl.Text = lines(i)
            End If

            ' コントロールに追加し、
            Me.Controls.Add(lbl)

            ' コントロールの高さに先ほど追加したラベルの高さを足し込む
            totalHeight += lbl.Height

            '次のラベル位置を合わせる
            positionTop += lbl.Height
        Next
        ' The row height is the sum of the stacked line labels plus the bottom line.
        totalHeight += Me.lblBottomLine.Height

        Me.Height = totalHeight

        ' 特殊バージョンを追記
        If _ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then
            Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_right_review.png")
        ElseIf _ExamQuest.ReviewResult = clsResult.ResultTypes.Miss Then
            Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_miss_review.png")
        Else
            ' 未解答設問でタイムオーバーしていればタイムオーバーの画像を使用
            If _ExamQuest.IsTimeOut Then
                If _ExamQuest.Result = clsResult.ResultTypes.Right Then
                    Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_right_review.png")
                Else
                    Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_miss_review.png")
                End If
            Else
                If _ExamQuest.Result = clsResult.ResultTypes.Right Then
                    Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_right.png")
                Else
                    Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_miss.png")
                End If
            End If
        End If

        ' Standard is 1-based and must lie from 1 to StandardList.Length; for example, Standard 3
        ' with five entries loads img_standard3.png, while 0 or 6 hides the picture.
        If clsMos.StandardList.Length > _ExamQuest.Standard - 1 And _ExamQuest.Standard >= 1 Then
            Me.picStandardNo.Image = clsCommon.GetImageFromFile(String.Format("img_standard{0}.png", _ExamQuest.Standard))
        Else
            Me.picStandardNo.Visible = False
        End If

        Me.mark.Visible = examQuest.Mark
        Me.finmark.Visible = examQuest.FinMark

        ' Hiding the bottom line also shrinks the row by one pixel.
        If visibleLine = False Then
            Me.lblBottomLine.Visible = False
            Me.Height = Me.Height - 1
        End If

        ' This runs after _ExamQuest is assigned, so any CheckedChanged it raises writes back to
        ' this same question.
        pcpReview.Checked = _ExamQuest.Check

    End Sub

    Private Sub _SetBackColor(ByVal viewIndex As Integer)
        Dim backColor As Color
        ' Even indices get the darker blue and odd ones the lighter; picResult copies the colour
        ' so its image sits on a matching background.
        If viewIndex Mod 2 = 0 Then
            backColor = Color.FromArgb(218, 227, 244)
        Else
            backColor = Color.FromArgb(234, 241, 251)
        End If
        Me.BackColor = backColor
        Me.picResult.BackColor = backColor
    End Sub

    Private Sub ucResultQuest_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The free width left of pnlAnswer is split into four equal gaps; for example, 400 - 100 -
        ' 60 - 40 = 200 gives 50 pixels. Only pnlStandard and pnlReview are moved, and pnlResult
        ' stays where it is.
        Dim paddingValue As Integer = CInt((pnlAnswer.Left - pnlResult.Width - pnlStandard.Width - pnlReview.Width) / 4)
        pnlStandard.Left = pnlResult.Right + paddingValue
        pnlReview.Left = pnlStandard.Right + paddingValue
    End Sub

    Private Sub pcpReview_CheckedChanged(ByVal sender As System.Object) Handles pcpReview.CheckedChanged
        ' Guards against CheckedChanged firing before SetData has stored a question.
        If IsNothing(_ExamQuest) = False Then
            _ExamQuest.Check = pcpReview.Checked
        End If
    End Sub

    Private Sub pcpReview_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcpReview.MouseUp
        ' ParentHeader is never assigned in this class; if the owner leaves it Nothing, this
        ' raises a NullReferenceException.
        ParentHeader.RefreshCheck()
    End Sub

    Private Sub pbpAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbpAnswer.Click
        ' The button's own sender is passed on, so handlers receive pbpAnswer rather than this row
        ' as the sender.
        RaiseEvent UserAnswerClick(sender, e)
    End Sub

End Class
