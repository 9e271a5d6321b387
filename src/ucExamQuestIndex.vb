''' <summary>
''' Draws one selectable row of an exam question list and shows its check state and enabled state
''' through colors and fonts. SetData loads the question number and title, takes the initial check
''' from the question object, stores a linked control and whether to show the bottom rule, then
''' repaints through _RefreshChecked. The Checked and LineEnabled setters and MouseLeave also
''' repaint through _RefreshChecked, which undoes the hover style that MouseEnter applies. Clicks on
''' the row or any of its child controls surface as a single TitleClick event.
''' </summary>
Public Class ucExamQuestIndex

    Private _LineEnabled As Boolean = True
    Public Property LineEnabled As Boolean
        Get
            Return _LineEnabled
        End Get
        Set(ByVal value As Boolean)
            _LineEnabled = value
            _RefreshChecked()
        End Set
    End Property

    Private _QuestIndex As Integer
    Public ReadOnly Property QuestIndex As Integer
        Get
            Return _QuestIndex
        End Get
    End Property

    Public ReadOnly Property LinkControl As Control
        Get
            Return _LinkControl
        End Get
    End Property

    Private _IsChecked As Boolean = False
    Public Property Checked As Boolean
        Get
            Return _IsChecked
        End Get
        Set(ByVal value As Boolean)
            _IsChecked = value
            _RefreshChecked()
        End Set
    End Property

    Public Event TitleClick As EventHandler

    Private _LinkControl As Control = Nothing
    Private _ExamQuest As clsExamQuest
    Private _OwnedFonts As New List(Of Font)


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.DoubleBuffered = True
        picCheck.Image = clsCommon.GetImageFromFile("img_exam_list_check.png")

    End Sub

    Public Sub SetData(viewIndex As Integer, questIndex As Integer, ByRef examQuest As clsExamQuest, linkControl As Control, visibleLine As Boolean)

        _QuestIndex = questIndex
        lblQuestNo.Text = String.Format("({0})", examQuest.QuestNo)
        lblTitle.Text = examQuest.Title
        _ExamQuest = examQuest
        ' The check is only read from the question here, and setting Checked later does not write
        ' back to the question object.
        _IsChecked = _ExamQuest.Check
        _LinkControl = linkControl
        lblBottomLine.Visible = visibleLine

        _RefreshChecked()
    End Sub

    ''' <summary>
    ''' The check state decides the background and tick visibility, and LineEnabled decides the text
    ''' color. Both fonts are reset to Regular so any bold hover style is cleared.
    ''' </summary>
    Private Sub _RefreshChecked()

        If _IsChecked Then
            picCheck.Visible = True
            picCheck.BackColor = Color.FromArgb(&HFFFFCC99)
            Me.BackColor = Color.FromArgb(&HFFFFCC99)
        Else
            picCheck.Visible = False
            Me.BackColor = Color.White

        End If

        If _LineEnabled Then
            lblQuestNo.ForeColor = Color.Black
            lblTitle.ForeColor = Color.Black
        Else
            lblQuestNo.ForeColor = Color.FromArgb(&HFFAAAAAA)
            lblTitle.ForeColor = Color.FromArgb(&HFFAAAAAA)
        End If

        _SetLabelFont(lblQuestNo, FontStyle.Regular)
        _SetLabelFont(lblTitle, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Each created font is tracked in _OwnedFonts, and the replaced font is disposed only if this
    ''' control created it, so the designer's initial font is never disposed here.
    ''' </summary>
    Private Sub _SetLabelFont(lbl As Label, style As FontStyle)
        Dim oldFont As Font = lbl.Font
        Dim newFont As New Font(oldFont.Name, oldFont.Size, style)
        lbl.Font = newFont
        _OwnedFonts.Add(newFont)
        If _OwnedFonts.Remove(oldFont) Then
            oldFont.Dispose()
        End If
    End Sub

    Private Sub ucExamQuestIndex_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Height is the title height plus the rule when it is visible, so a 20-pixel title and a
        ' 1-pixel rule give 21. Setting Height raises Resize again, and the second pass computes
        ' the same value.
        Dim panelHeight As Integer = lblTitle.Height
        If lblBottomLine.Visible Then
            panelHeight += lblBottomLine.Height
        End If
        Me.Height = panelHeight
    End Sub

    Private Sub ucExamQuestIndex_Click(sender As Object, e As EventArgs) Handles Me.Click, picCheck.Click, lblQuestNo.Click, lblTitle.Click
        RaiseEvent TitleClick(Me, e)
    End Sub

    Private Sub ucExamQuestIndex_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, picCheck.MouseEnter, lblQuestNo.MouseEnter, lblTitle.MouseEnter
        ' Disabled rows get no hover highlight.
        If _LineEnabled = False Then
            Return
        End If

        picCheck.BackColor = Color.FromArgb(&HFFFF9326)
        Me.BackColor = Color.FromArgb(&HFFFF9326)
        lblQuestNo.ForeColor = Color.White
        _SetLabelFont(lblQuestNo, FontStyle.Bold)
        lblTitle.ForeColor = Color.White
        _SetLabelFont(lblTitle, FontStyle.Bold)
    End Sub

    Private Sub ucExamQuestIndex_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, picCheck.MouseLeave, lblQuestNo.MouseLeave, lblTitle.MouseLeave
        _RefreshChecked()
    End Sub
End Class
