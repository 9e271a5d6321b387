' Shows one question category: a title, the category's image from the exam's image path, and an
' instruction link. SetData fills these in and sizes the control around the image. Link clicks
' raise QuestLinkClick with this control as sender, which exposes ImageFileName, CategoryName and
' a caller-set LinkControl.
Imports System.IO
Public Class ucExamImageLine

    Public Event QuestLinkClick As EventHandler
    Dim _LinkControl As Control = Nothing
    Public Property LinkControl() As Control
        Get
            Return _LinkControl
        End Get
        Set(ByVal value As Control)
            _LinkControl = value
        End Set
    End Property

    Dim _ImageFileName As String
    Public ReadOnly Property ImageFileName() As String
        Get
            Return _ImageFileName
        End Get
    End Property

    Public ReadOnly Property CategoryName() As String
        Get
            Return lblTitle.Text
        End Get
    End Property

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()


        '背景色
        pnlTItle.BackgroundImage = clsCommon.GetImageFromFile("bg_category_header.png")
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Public Sub SetData(ByVal examNo As Short, ByVal examQuestCategory As clsExamQuestCategory)
        ' Stored before the existence check, so it is set even when the file is missing; in that
        ' case the picture stays empty and the size is unchanged.
        _ImageFileName = examQuestCategory.ImageFileName
        lblTitle.Text = examQuestCategory.Text
        Dim path As String = clsMosBase.GetExamImageFilePath(examNo, examQuestCategory.ImageFileName)
        If System.IO.File.Exists(path) Then
            Dim img As Image = Image.FromFile(path)
            picImage.Image = img
            picImage.Width = img.Width
            picImage.Height = img.Height

            ' Width reaches one pixel past the picture and height 15 below it: a picture at left
            ' 10 and 200 wide gives Right 210 and Width 211. MinimumSize pins only the width.
            Me.Width = picImage.Right + 1
            Me.Height = picImage.Bottom + 15
            Me.MinimumSize = New Size(Me.Width, 0)
        End If
    End Sub

    Private Sub lblInstructionLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInstructionLink.Click
        RaiseEvent QuestLinkClick(Me, e)
    End Sub

    Private Sub lblInstructionLink_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInstructionLink.MouseEnter
        lblInstructionLink.ForeColor = Color.FromArgb(254, 93, 38)
    End Sub

    Private Sub lblInstructionLink_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInstructionLink.MouseLeave
        lblInstructionLink.ForeColor = Color.White
    End Sub

End Class
