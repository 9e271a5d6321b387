' Tracks exam time with a Stopwatch, either counting up or counting down from a 3000-second limit,
' and formats the elapsed or remaining time as minutes and seconds. Every reading goes through
' _GetPassedSecond, which adds the _StartTime offset to the stopwatch's seconds, and the display
' is capped at 5999 seconds. Start resets both the offset and the stopwatch, so an offset set
' through UseTime must come after Start. Pause and Restart stop and resume the main stopwatch,
' while a second stopwatch measures how long the current pause has lasted.
Option Explicit On
Option Strict On

''' <summary>
''' 試験時間クラス
''' </summary>
''' <remarks></remarks>
Public Class clsExamTimer
    ''' <summary>
    ''' 残り時間（表示が3000に達した場合、終了）
    ''' </summary>
    ''' <remarks></remarks>
    Private _LimitTime As Long = 3000

    ''' <summary>
    ''' 最大表示秒数（表示が5999に達した場合、最大秒数)
    ''' </summary>
    ''' <remarks></remarks>
    Private _MaxViewTime As Long = 5999

    ''' <summary>
    ''' 計上タイプ
    ''' </summary>
    ''' <remarks></remarks>
    Private _IsCountUp As Boolean = True

    ''' <summary>
    ''' 測定開始時間
    ''' </summary>
    ''' <remarks></remarks>
    Private _StartTime As Long
    ''' <summary>
    ''' タイマー
    ''' </summary>
    ''' <remarks></remarks>
    Public _Timer As New System.Diagnostics.Stopwatch
    ''' <summary>
    ''' タイマー一時停止までの秒数
    ''' </summary>
    ''' <remarks></remarks>
    Private _StopTime As Long
    ''' <summary>
    ''' タイマー一時停止時間
    ''' </summary>
    ''' <remarks></remarks>
    Private _StopTimer As New System.Diagnostics.Stopwatch

#Region "プロパティ"
    ''' <summary>
    ''' 最大表示秒数到達判定（表示が5999に達した場合、6000秒）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsOverMaxViewTime() As Boolean
        Get
            ' Becomes True at 6000 seconds, one past the 5999 cap, because the compared value is a
            ' whole number.
            Return _MaxViewTime < _GetPassedSecond()
        End Get
    End Property

    ''' <summary>
    ''' 試験終了時間到達判定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsTimeOver() As Boolean
        Get
            ' Counting up there is no limit, so time never runs out; counting down, it runs out at
            ' 3000 seconds.
            If _IsCountUp Then Return False
            Return _LimitTime <= _GetPassedSecond()
        End Get
    End Property
    ''' <summary>
    ''' 経過時間（DateTime)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UseTime() As Date
        Get
            If Not IsOverMaxViewTime Then
                Return New DateTime(CLng(Math.Floor(_GetPassedSecond())) * TimeSpan.TicksPerSecond)
            End If
            Return New DateTime(_MaxViewTime * TimeSpan.TicksPerSecond)
        End Get
        Set(ByVal value As Date)
            ' For a Date holding less than one day, as the getter returns, ToOADate gives the
            ' fraction of a day. So 00:05:00 becomes an offset of 300 seconds, which is added to
            ' every later reading.
            _StartTime = CLng(value.ToOADate() * 86400)
        End Set
    End Property
#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="countUp"></param>
    ''' <remarks></remarks>
    Public Sub New(Optional ByVal countUp As Boolean = True)
        _IsCountUp = countUp
    End Sub

#End Region

#Region "タイマーを開始／停止／再開する"

    ''' <summary>
    ''' タイマー開始
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Start()
        ' Clears any offset set through UseTime as well as restarting the stopwatch from zero.
        _StartTime = 0
        _Timer.Reset()
        _Timer.Start()
    End Sub

    ''' <summary>
    ''' 一時停止
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Pause()
        _Timer.Stop()

        ' The pause stopwatch restarts from zero on each Pause, so _GetStopTime reports only the
        ' latest pause.
        _StopTime = 0
        _StopTimer.Reset()
        _StopTimer.Start()
    End Sub

    ''' <summary>
    ''' 再開
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Restart()
        _Timer.Start()

        _StopTimer.Stop()
    End Sub

    ''' <summary>
    ''' 文字列取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTimeString() As String

        Dim passedSecond As Long = _GetPassedSecond()

        If Not _IsCountUp Then
            If Me._MaxViewTime < passedSecond Then
                ' Past the display cap, the count-down shows a fixed -49:59, which is 3000 minus
                ' 5999 seconds. Below the cap the remainder can go negative: 3065 seconds elapsed
                ' gives -65 and "-01:05 ".
                passedSecond = (_MaxViewTime - _LimitTime) * -1
            Else
                passedSecond = _LimitTime - passedSecond
            End If
        Else
            If Me._MaxViewTime < passedSecond Then
                passedSecond = _MaxViewTime
            End If
        End If

        Dim minutes As Long = CLng(Fix(Math.Abs(passedSecond) / 60))
        Dim seconds As Long = Math.Abs(passedSecond) Mod 60

        ' A leading space in place of the minus sign keeps positive and negative strings the same
        ' width.
        If passedSecond >= 0 Or minutes = 0 And seconds = 0 Then
            Return String.Format(" {0:00}:{1:00} ", minutes, seconds)
        End If

        Return String.Format("-{0:00}:{1:00} ", minutes, seconds)
    End Function

    ''' <summary>
    ''' 結果用表示秒数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetResultTimeString() As String

        ' Always shows elapsed time, capped at 99:59, whichever way the timer counts.
        Dim passedSecond As Long = _GetPassedSecond()

        If Me._MaxViewTime < passedSecond Then
            passedSecond = _MaxViewTime
        End If

        Dim minutes As Long = CLng(Fix(passedSecond / 60))
        Dim seconds As Long = passedSecond Mod 60

        Return String.Format("{0:00}:{1:00}", minutes, seconds)
    End Function

    ''' <summary>
    ''' 秒数取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _GetPassedSecond() As Long
        ' CLng rounds to the nearest whole number with halves to even, so 1499 ms counts as 1
        ' second and 1500 ms as 2.
        Return CLng(_Timer.ElapsedMilliseconds / 1000 + _StartTime)
    End Function

    ''' <summary>
    ''' 一時停止-再開時間の取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function _GetStopTime() As Long
        ' Keeps its value after Restart, because the pause stopwatch is only stopped there, not
        ' reset.
        Return CLng(_StopTimer.ElapsedMilliseconds / 1000 + _StopTime)
    End Function

#End Region

End Class
