Imports MOS2016

''' <summary>
''' The answer animation: ucAnswer plays a task's step images and steps on by itself.
''' </summary>
Public Class AnswerTests

    <Fact>
    Public Sub Animation_StepsThroughOneTask_WithSoundOnAndOff()
        For Each soundOn As Boolean In {True, False}
            Using answer As New ucAnswer()
                Dim steps As Integer = 0
                Dim finished As Boolean = False
                AddHandler answer.ChangeStep, Sub(sender, e) steps += 1
                AddHandler answer.PlayFinish, Sub(sender, e) finished = True
                answer.SetIsSound(soundOn)
                answer.SetIsAutoPlay(True)

                ' Exam 1, project 2, task 3: steps 1-k2s3-01 and 1-k2s3-99.
                answer.PlayAnimation(1, 8, 2, 3, True)
                Assert.True(answer.CanNext)
                ' With sound the narration's end moves on after 1 s; without, each step stays 4 s.
                Dim limit As Date = Now.AddSeconds(15)
                Do Until finished OrElse Now > limit
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Loop
                answer.CloseSound()

                Assert.True(finished, String.Format("sound {0}: stopped after {1} steps", soundOn, steps))
                Assert.Equal(2, steps)
                Assert.True(answer.CanPrev)
                Assert.False(answer.CanNext)
                Assert.NotNull(CType(answer.Controls("picAnswer"), PictureBox).Image)
            End Using
        Next
    End Sub

End Class
