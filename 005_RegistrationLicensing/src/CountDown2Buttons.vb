' Shows a panel that counts down a configurable number of seconds and then hides itself. Setting
' State, or calling StartCountDown or StopCountDown, drives it. The one-second System.Timers timer
' raises Elapsed off the UI thread, so every label and panel change goes through InvokeControl.
' The counter cnt is shared by the start routine and the tick handler, and is reset from _Seconds
' on each start and stop.
Imports System.ComponentModel
Imports System.Timers
Public Class CountDown2Buttons
    Private WithEvents tmr As New Timers.Timer(1000)

    Private cnt As Integer
    Dim _Seconds As Integer = 5
    Public Shared Event ButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Private _state As CountDownState = CountDownState.Stopped

    Public Enum CountDownState
        Started = 0
        Stopped = 1
    End Enum


    <Category("Design"), _
        DefaultValue(CountDownState.Stopped), _
        Description("Specifies the state of the countdown timer.")> _
    Public Property State() As CountDownState
        Get
            Return _state
        End Get
        Set(ByVal value As CountDownState)
            _state = value
            Select Case value
                Case CountDownState.Started
                    StartCountDown()
                Case CountDownState.Stopped
                    StopCountDown()
            End Select
        End Set
    End Property

    <Category("Design"), _
         DefaultValue(5), _
         Description("The number of seconds to count down from.")> _
    Public Property Seconds() As Integer
        Get
            Return _Seconds
        End Get
        Set(ByVal value As Integer)
            _Seconds = value
            ' Changing Seconds also changes the live counter, so it affects a countdown already
            ' running.
            cnt = value
        End Set
    End Property

    Public Sub StartCountDown()
        pnlCountDown.BringToFront()
        cnt = _Seconds
        _state = CountDownState.Started
        ' With Seconds at 5, this shows "Continue in 5 secs...". After four ticks it shows
        ' "Continue in 1 sec...".
        InvokeControl(lblCountDown, Sub(x) x.Text = "Continue in " & cnt & IIf(cnt <= 1, " sec...", " secs..."))
        InvokeControl(pnlCountDown, Sub(x) x.Visible = True)

        tmr.Start()
    End Sub

    Public Sub StopCountDown()
        tmr.Stop()
        InvokeControl(pnlCountDown, Sub(x) x.Visible = False)
        cnt = _Seconds
        _state = CountDownState.Stopped
    End Sub

    Private Sub tmr_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmr.Elapsed
        ' Five ticks take cnt from 5 to 0, and the fifth tick stops the countdown and hides the
        ' panel.
        cnt -= 1

        If cnt <= 0 Then
            StopCountDown()
        Else
            InvokeControl(lblCountDown, Sub(x) x.Text = "Continue in " & cnt & IIf(cnt <= 1, " sec...", " secs..."))
        End If

    End Sub

    Private Sub InvokeControl(Of T As Control)(ByVal Control As T, ByVal Action As Action(Of T))
        If Control.InvokeRequired Then
            Try
                ' Re-enters this method on the control's UI thread, where InvokeRequired is False,
                ' so Action runs there; any exception from Invoke is discarded.
                Control.Invoke(New Action(Of T, Action(Of T))(AddressOf InvokeControl), Control, Action)
            Catch ex As Exception
            End Try
        Else
            Action(Control)
        End If
    End Sub

End Class
