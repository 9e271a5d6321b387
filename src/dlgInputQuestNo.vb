''' <summary>
''' Dialog that asks for a question number. The ShowDialog overload stores the question count as the
''' upper bound before showing the form. When the form closes with Yes, the text is converted to
''' half-width and must be all digits and within 1 to that count. Otherwise a message is shown and
''' the close is cancelled.
''' </summary>
Public Class dlgInputQuestNo
    ''' <summary>
    ''' This is zero unless the overload set it, so every entry would then fail the range check.
    ''' </summary>
    Private _QuestQty As Short
    Public ReadOnly Property QuestNo() As Short
        Get
            Return tbxQuestNo.Text
        End Get
    End Property

    Private Sub dlgInputQuestNo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = clsMos.AppConstName
        clsCommon.DisableCloseButton(Me.Handle)
    End Sub

    Overloads Function ShowDialog(ByVal questQty As Short) As Object
        _QuestQty = questQty
        Return MyBase.ShowDialog()
    End Function

    Private Sub dlgInputQuestNo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.Yes Then
            ' OrElse stops at the digit check, so the conversions below only see digit strings.
            ' With a count of 10, the input "１２" narrows to "12" and is rejected as greater than
            ' 10.
            If _IsDigit(StrConv(tbxQuestNo.Text, vbNarrow)) = False _
            OrElse CType(StrConv(tbxQuestNo.Text, vbNarrow), Int16) < 1 _
            OrElse CType(StrConv(tbxQuestNo.Text, vbNarrow), Int16) > _QuestQty Then
                dlgMessage.ShowDialog("問題番号が異なります。再入力してください。", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Cancelling keeps the dialog open so the user can enter the number again.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Function _IsDigit(ByVal value As String) As Boolean
        If Len(value) = 0 Then
            Return False
        End If

        Dim i As Integer
        For i = 1 To Len(value)
            If Mid(value, i, 1) Like "[0-9]" = False Then
                Return False
            End If
        Next i
        Return True
    End Function

End Class
