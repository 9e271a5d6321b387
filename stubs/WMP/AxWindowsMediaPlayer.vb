' Stand-in for the Windows Media Player control (AxWMPLib / WMPLib), which can't be had off
' Windows: a plain Control (AxHost can't be created under Mono) with the members ucAnswer uses.
' It plays no sound: a narration started through URL is reported as finished at once, through
' the PlayStateChange event and the status texts that the player shows on Japanese Windows.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace WMPLib

    Public Interface IWMPControls
        Sub [stop]()
    End Interface

    Public Interface IWMPSettings
        Property autoStart As Boolean
    End Interface

End Namespace

Namespace AxWMPLib

    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer

        Public Sub New(newState As Integer)
            Me.newState = newState
        End Sub
    End Class

    Public Delegate Sub _WMPOCXEvents_PlayStateChangeEventHandler(sender As Object, e As _WMPOCXEvents_PlayStateChangeEvent)

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize, WMPLib.IWMPControls, WMPLib.IWMPSettings

        ' WMPPlayState の値
        Private Const wmppsStopped As Integer = 1
        Private Const wmppsPlaying As Integer = 3
        Private Const wmppsMediaEnded As Integer = 8
        Private Const wmppsReady As Integer = 10

        Private _URL As String = ""
        Private _Status As String = ""
        Private _AutoStart As Boolean = True
        Private WithEvents _EndTimer As New Timer With {.Interval = 1}

        Public Event PlayStateChange As _WMPOCXEvents_PlayStateChangeEventHandler

        ''' <summary>
        ''' This is only stored, whereas AxHost would load the control's saved settings from it.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public ReadOnly Property Ctlcontrols As WMPLib.IWMPControls
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property settings As WMPLib.IWMPSettings
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property status As String
            Get
                Return _Status
            End Get
        End Property

        Public Property URL As String
            Get
                Return _URL
            End Get
            Set(value As String)
                _EndTimer.Stop()
                _URL = value
                If _AutoStart Then
                    ' The stub goes straight to playing and skips the transitioning state that
                    ' Windows Media Player reports first when it opens a new URL.
                    _ChangeState(wmppsPlaying, "再生中")
                    _EndTimer.Start()
                Else
                    _ChangeState(wmppsReady, "準備完了")
                End If
            End Set
        End Property

        Private Property autoStart As Boolean Implements WMPLib.IWMPSettings.autoStart
            Get
                Return _AutoStart
            End Get
            Set(value As Boolean)
                _AutoStart = value
            End Set
        End Property

        Private Sub [stop]() Implements WMPLib.IWMPControls.stop
            _EndTimer.Stop()
            If _URL <> "" Then _ChangeState(wmppsStopped, "停止")
        End Sub

        Public Sub close()
            _EndTimer.Stop()
            _URL = ""
            _Status = ""
        End Sub

        ' 再生終了：完了を通知してから停止状態になる
        Private Sub _EndTimer_Tick(sender As Object, e As EventArgs) Handles _EndTimer.Tick
            _EndTimer.Stop()
            _ChangeState(wmppsMediaEnded, "完了")
            _ChangeState(wmppsStopped, "停止")
        End Sub

        Private Sub _ChangeState(newState As Integer, statusText As String)
            _Status = statusText
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(newState))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _EndTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
