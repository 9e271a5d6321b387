''' <summary>
''' A modal dialog that stands in for MessageBox. Each ShowDialog overload replaces the footer
''' panel's buttons, then _ShowDialog sets the message and a system icon, centres the buttons and
''' shows the form topmost. Each button carries a DialogResult, so clicking it closes the form with
''' that result. Load sets the title from clsMos.AppConstName.
''' </summary>
Public Class dlgMessage

    Private Sub dlgMessage_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = clsMos.AppConstName
    End Sub

    ''' <summary>
    ''' Shows a single button with the caller's caption that returns OK.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal text As String, ByVal buttonText As String, ByVal icon As MessageBoxIcon) As DialogResult

        Dim btns() As Button = {_GetNewButton(buttonText, DialogResult.OK)}
        ' Buttons from an earlier call on the same instance are disposed and cleared first, so
        ' they neither stay in the footer nor pile up.
        For i As Integer = pnlFooter.Controls.Count - 1 To 0 Step -1
            pnlFooter.Controls(i).Dispose()
        Next
        pnlFooter.Controls.Clear()
        pnlFooter.Controls.AddRange(btns)

        Return _ShowDialog(text, icon)

    End Function

    Public Shadows Function ShowDialog(ByVal text As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult

        Dim btns() As Button
        Select Case buttons
            Case MessageBoxButtons.AbortRetryIgnore
                btns = {_GetNewButton("中止(&A)", DialogResult.Abort), _
                        _GetNewButton("再試行(&R)", DialogResult.Retry), _
                        _GetNewButton("無視(&I)", DialogResult.Ignore)}
                ' DisableCloseButton is called only for AbortRetryIgnore and YesNo, the sets that
                ' have no Cancel button.
                clsCommon.DisableCloseButton(Me.Handle)
            Case MessageBoxButtons.OKCancel
                btns = {_GetNewButton("OK", DialogResult.OK), _
                        _GetNewButton("キャンセル", DialogResult.Cancel)}
            Case MessageBoxButtons.RetryCancel
                btns = {_GetNewButton("再試行(&R)", DialogResult.Retry), _
                        _GetNewButton("キャンセル", DialogResult.Cancel)}
            Case MessageBoxButtons.YesNo
                btns = {_GetNewButton("はい(&Y)", DialogResult.Yes), _
                        _GetNewButton("いいえ(&N)", DialogResult.No)}
                clsCommon.DisableCloseButton(Me.Handle)
            Case MessageBoxButtons.YesNoCancel
                btns = {_GetNewButton("はい(&Y)", DialogResult.Yes), _
                        _GetNewButton("いいえ(&N)", DialogResult.No), _
                        _GetNewButton("キャンセル", DialogResult.Cancel)}
            ' OK, and any value not listed above, get a single OK button.
            Case Else
                btns = {_GetNewButton("OK", DialogResult.OK)}
        End Select
        For i As Integer = pnlFooter.Controls.Count - 1 To 0 Step -1
            pnlFooter.Controls(i).Dispose()
        Next
        pnlFooter.Controls.Clear()
        pnlFooter.Controls.AddRange(btns)

        Return _ShowDialog(text, icon)

    End Function

    Private Function _ShowDialog(ByVal text As String, ByVal icon As MessageBoxIcon) As DialogResult

        lblMessage.Text = text

        Select Case icon
            Case MessageBoxIcon.Information
                picIcon.Image = SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Error
                picIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Warning
                picIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question
                picIcon.Image = SystemIcons.Question.ToBitmap
            Case Else
                picIcon.Image = Nothing
        End Select

        ' Replacing the buttons does not resize the panel, so the layout handler is called
        ' directly to position the new buttons.
        pnlFooter_SizeChanged(pnlFooter, Nothing)
        Me.TopMost = True

        Return MyBase.ShowDialog()

    End Function

    ''' <summary>
    ''' Every button is 86 by 30 with a margin of 10 on each side, which the footer layout uses for
    ''' its spacing.
    ''' </summary>
    Private Shared Function _GetNewButton(ByVal text As String, ByVal dialogResult As DialogResult) As Button

        Dim btn As New Button
        btn.Text = text
        btn.DialogResult = dialogResult
        btn.Width = 86
        btn.Height = 30
        btn.Margin = New Padding(10, 10, 10, 10)

        Return btn

    End Function

    ''' <summary>
    ''' Buttons are centred as a group, with the larger of adjacent margins as the gap; in a
    ''' 400-wide panel, two buttons span 86 + 10 + 86 = 182, so they start at 109 and 205.
    ''' </summary>
    Private Sub pnlFooter_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pnlFooter.SizeChanged

        '全体幅を求めてその幅から開始座標を計算する
        Dim totalWidth As Integer = 0
        Dim lastIndex As Integer = pnlFooter.Controls.Count - 1
        For index = 0 To lastIndex

            totalWidth += pnlFooter.Controls(index).Width

            If lastIndex > index Then
                '現在のコントロールの右マージンと次にスタックされるコントロールの左マージンを比べて大きいほう採用
                If pnlFooter.Controls(index).Margin.Right > pnlFooter.Controls(index + 1).Margin.Left Then
                    totalWidth += pnlFooter.Controls(index).Margin.Right
                Else
                    totalWidth += pnlFooter.Controls(index + 1).Margin.Left
                End If
            End If

        Next

        ' The offset goes negative when the buttons are wider than the panel, and CInt rounds
        ' halves to even, so (401 - 182) / 2 = 109.5 gives 110.
        Dim offsetX As Integer = CInt((pnlFooter.Width - totalWidth) / 2)
        '全体幅から開始座標を算出して、端からいくつかコントロールを配置
        For index = 0 To lastIndex
            pnlFooter.Controls(index).Left = offsetX
            pnlFooter.Controls(index).Top = pnlFooter.Controls(index).Margin.Top

            offsetX += pnlFooter.Controls(index).Width

            If lastIndex > index Then
                '現在のコントロールの右マージンと次にスタックされるコントロールの左マージンを比べて大きいほう採用
                If pnlFooter.Controls(index).Margin.Right > pnlFooter.Controls(index + 1).Margin.Left Then
                    offsetX += pnlFooter.Controls(index).Margin.Right
                Else
                    offsetX += pnlFooter.Controls(index + 1).Margin.Left
                End If
            End If

        Next

    End Sub
End Class
