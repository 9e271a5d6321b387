' Steps through a task's answer as numbered images with optional sound, using a picture box, a
' Windows Media Player control and two timers. PlayAnimation records the exam, project and task
' numbers and counts the matching images. It then calls _Play, which shows the current step's
' image and either starts that step's sound or a four-second timer. When a clip completes, a
' one-second timer starts. Either timer's tick advances a step while auto-play is on, or raises
' PlayFinish at the last step. The sound and auto-play flags live on the shared start-menu object.
Imports System.Windows.Forms

Public Class ucAnswer
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the sound and auto-play settings, read through _IsSound and _IsAutoPlay, so a change
    ''' made by SetIsSound or SetIsAutoPlay is seen at the next step.
    ''' </summary>
    Private _StartMenu As velrovikStartMenu

    Dim _AnswerStepQuantity As Short    ' ステップ数
    Dim _AnswerStep As Short            ' ステップ位置

    Dim _ExamNo As Short
    Dim _QuestNo As Short
    Dim _ProjectNo As Short
    Dim _TaskNo As Short

    ''' <summary>
    ''' Set from PlayAnimation until CloseSound; the two setting setters restart playback only while
    ''' it is True.
    ''' </summary>
    Dim _IsOpenAnimation As Boolean = False

    Private ReadOnly Property _IsSound As Boolean
        Get
            Return _StartMenu.IsAnswerSoundOn
        End Get
    End Property
    Private ReadOnly Property _IsAutoPlay As Boolean
        Get
            Return _StartMenu.IsAnswerAutoPlay
        End Get
    End Property
    Public Sub SetIsSound(value As Boolean)
        _StartMenu.IsAnswerSoundOn = value
        ' Replaying the current step applies the new setting at once: with sound off, _Play starts
        ' the four-second timer instead of a clip.
        If _IsOpenAnimation And _StartMenu.IsAnswerAutoPlay Then
            If _StartMenu.IsAnswerSoundOn = False Then
                Me.wmpAnswer.Ctlcontrols.stop()
            End If
            timPlay.Enabled = False
            timSoundOff.Enabled = False
            _Play()
        End If
    End Sub
    Public Sub SetIsAutoPlay(value As Boolean)
        _StartMenu.IsAnswerAutoPlay = value
        ' Restarts only when the player status is one of the listed texts or empty, so a clip
        ' still playing is not cut off; its completion starts timPlay, whose tick reads the new
        ' flag.
        If _IsOpenAnimation And _StartMenu.IsAnswerAutoPlay And (Me.wmpAnswer.status = "停止" Or Me.wmpAnswer.status = "準備完了" Or Me.wmpAnswer.status = "") Then
            timPlay.Enabled = False
            timSoundOff.Enabled = False
            _Play()
        End If
    End Sub
    Public ReadOnly Property CanPrev() As Boolean
        Get
            Return _AnswerStep > 0
        End Get
    End Property
    Public ReadOnly Property CanNext() As Boolean
        Get
            ' With no images the quantity is 0, so the bound is -1 and this is False.
            Return _AnswerStep < _AnswerStepQuantity - 1
        End Get
    End Property


    Public Event PlayFinish As EventHandler    ' 再生完了
    Public Event ChangeStep As EventHandler    ' ステップ変更


    Public Sub New()
        InitializeComponent()
        ' Lets _Play start a clip just by assigning URL.
        Me.wmpAnswer.settings.autoStart = True
        _StartMenu = velrovikStartMenu
    End Sub

    Public Sub PlayAnimation(ByVal examNo As Short, ByVal questNo As Short, ByVal projectNo As Short, ByVal taskNo As Short, ByVal isTop As Boolean)
        _ExamNo = examNo
        _QuestNo = questNo
        _ProjectNo = projectNo
        _TaskNo = taskNo

        _AnswerStepQuantity = _GetImageFileQuantity()
        ' isTop picks the first or the last step; with no images the step becomes -1 and _Play
        ' only clears the picture.
        If isTop Then
            _AnswerStep = 0
        Else
            _AnswerStep = _AnswerStepQuantity - 1
        End If
        _IsOpenAnimation = True
        timPlay.Enabled = False
        timSoundOff.Enabled = False
        _Play()
    End Sub
    Public Function PrevStep() As Boolean
        If CanPrev Then
            ' Cancelling a pending auto-advance keeps its tick from moving forward again right
            ' after stepping back.
            timPlay.Enabled = False
            _AnswerStep -= 1
            _Play()
            Return True
        Else
            Return False
        End If
    End Function
    Public Function NextStep() As Boolean
        If CanNext Then
            ' While the one-second auto-advance is pending, the step is left unchanged here,
            ' though True is still returned.
            If timPlay.Enabled = False Then
                _AnswerStep += 1
                _Play()
            End If
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub CloseSound()
        timPlay.Enabled = False
        timSoundOff.Enabled = False
        Me.wmpAnswer.Ctlcontrols.stop()
        Me.wmpAnswer.close()
        ' Once cleared, SetIsSound and SetIsAutoPlay no longer restart playback.
        _IsOpenAnimation = False
    End Sub
    Private Function _Play() As Boolean
        Dim result As Boolean = False

        ' ChangeStep is raised before any file check, so listeners hear of every step change, even
        ' one whose image is missing.
        Me.wmpAnswer.Ctlcontrols.stop()

        RaiseEvent ChangeStep(Me, EventArgs.Empty)

        If _AnswerStepQuantity > 0 Then
            ' A step at or past the count changes nothing and returns False; result becomes True
            ' only when the step's image file exists.
            If _AnswerStepQuantity > _AnswerStep Then
                ' 画像ファイルをセット
                Dim imageFilePath As String = _GetImageFilePath()
                If System.IO.File.Exists(imageFilePath) Then
                    Dim oldImage As Image = picAnswer.Image
                    picAnswer.Image = Image.FromFile(imageFilePath)
                    ' The old image is disposed only after the new one is assigned, so the picture
                    ' box never holds a disposed image.
                    If oldImage IsNot Nothing Then oldImage.Dispose()

                    If _IsSound Then
                        ' 音声を再生
                        If _AnswerStepQuantity > 0 Then
                            Dim soundFilePath As String = _GetSoundFilePath()
                            If System.IO.File.Exists(soundFilePath) Then
                                Me.wmpAnswer.URL = soundFilePath
                            End If
                        End If
                    Else
                        timSoundOff.Enabled = False
                        ' Disabling before setting the interval restarts the four-second
                        ' countdown; its tick is handled by timPlay_Tick.
                        timSoundOff.Interval = 4000
                        timSoundOff.Enabled = True
                    End If

                    result = True
                End If
            End If
        Else
            picAnswer.Image = Nothing
        End If

        Return result
    End Function
    Private Function _GetImageFileQuantity() As Short
        Dim result As Short = 0
        ' Counts images in the images folder and its subfolders that match the task's name
        ' pattern; the result is 0 when the folder is missing.
        Dim path As String = IO.Path.Combine(_GetAnswerFilesPath(), "images")
        Dim searchFileName As String = String.Format("{0:0}-k{1:0}s{2:0}-??.png", _ExamNo, _ProjectNo, _TaskNo)
        If System.IO.Directory.Exists(path) Then
            For Each file As String In System.IO.Directory.GetFiles(path, searchFileName, IO.SearchOption.AllDirectories)
                result += 1
            Next
        End If
        Return result
    End Function
    Private Function _GetImageFilePath() As String
        ' File numbers start at 1, and the last step uses clsMosBase.FinalAnswerNo instead: with 3
        ' images, step 2 gives 3 >= 3, so FinalAnswerNo is used, while step 0 for exam 1, project
        ' 2, task 3 gives 1-k2s3-01.png.
        Dim answerNo As Short = _AnswerStep + 1
        If answerNo >= _AnswerStepQuantity Then
            answerNo = clsMosBase.FinalAnswerNo
        End If
        Dim path As String = IO.Path.Combine(_GetAnswerFilesPath(), "images")
        Dim fileName As String = String.Format("{0:0}-k{1:0}s{2:0}-{3:00}.png", _ExamNo, _ProjectNo, _TaskNo, answerNo)
        Return IO.Path.Combine(path, fileName)
    End Function
    Private Function _GetSoundFilePath() As String
        ' Same numbering as _GetImageFilePath, so a step's image and sound share one base name.
        Dim answerNo As Short = _AnswerStep + 1
        If answerNo >= _AnswerStepQuantity Then
            answerNo = clsMosBase.FinalAnswerNo
        End If
        Dim path As String = IO.Path.Combine(_GetAnswerFilesPath(), "sounds")
        Dim fileName As String = String.Format("{0:0}-k{1:0}s{2:0}-{3:00}.mp3", _ExamNo, _ProjectNo, _TaskNo, answerNo)
        Return IO.Path.Combine(path, fileName)
    End Function
    Private Function _GetAnswerFilesPath() As String
        ' Answer files sit under data, then the exam number, then answerfiles, beside the program.
        Return IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data", _ExamNo.ToString("0"), "answerfiles")
    End Function

    Private Sub wmpAnswer_PlayStateChange(sender As Object, e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles wmpAnswer.PlayStateChange
        ' When the status equals the listed text, a one-second pause is started before its tick
        ' may advance.
        If Me.wmpAnswer.status = "完了" Then
            timPlay.Enabled = False
            timPlay.Interval = 1000
            timPlay.Enabled = True
        End If
    End Sub
    Private Sub timPlay_Tick(sender As Object, e As EventArgs) Handles timPlay.Tick, timSoundOff.Tick

        ' Both timers route here; disabling both means one tick advances at most one step.
        timSoundOff.Enabled = False

        timPlay.Enabled = False
        If _IsAutoPlay Then
            If CanNext Then
                _AnswerStep += 1
                _Play()

            Else
                RaiseEvent PlayFinish(Me, EventArgs.Empty)
            End If


        End If
    End Sub

End Class
