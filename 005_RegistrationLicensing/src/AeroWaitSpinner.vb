Imports System.ComponentModel

Public Class AeroWaitSpinner

#Region "Private Variables"

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, so every control change made
    ''' from a tick goes through InvokeControl.
    ''' </summary>
    Private WithEvents tmr As New Timers.Timer
    Private cnt As Integer = 1
    Private _numberOfFrames As Integer = 0
    Private _spinnerSize As SpinnerSizeType
    Private _state As SpinnerState = SpinnerState.Stopped
    Private _frameSpeed As Double = 32
#End Region

#Region "Properties"

    '' <summary>
    '' Sets the spinner size
    '' </summary>
    Public Enum SpinnerSizeType
        Small
        Medium
    End Enum
    <Description("Sets the spinner size"), DefaultValue(0), Category("Design")> _
    Public Property SpinnerSize() As SpinnerSizeType
        Get
            Return _spinnerSize
        End Get
        Set(ByVal value As SpinnerSizeType)
            _spinnerSize = value
            SetNumberOfFrames()
        End Set
    End Property

    Public Enum SpinnerState
        Started
        Stopped
    End Enum
    '' <summary>
    '' Stops or starts the spinner.
    '' </summary>
    <Description("Stops or starts the spinner."), DefaultValue(1), Category("Design")> _
    Public Property State() As SpinnerState
        Get
            Return _state
        End Get
        Set(ByVal value As SpinnerState)
            _state = value
            Select Case value
                Case SpinnerState.Started
                    StartSpinner()
                Case SpinnerState.Stopped
                    StopSpinner()
            End Select

            ' Repaints so the change shows at once rather than at the next paint.
            Me.InvokeControl(Me, Sub(x) x.Refresh())

        End Set
    End Property

    '' <summary>
    '' Specifies the delay between frames. The higher the slower.
    '' </summary>
    <Description("Specifies the delay between frames. The higher the slower."), DefaultValue(32), Category("Design")> _
    Public Property FrameSpeed() As Double
        Get
            Return _frameSpeed
        End Get
        Set(ByVal value As Double)
            _frameSpeed = value
            ' Interval is in milliseconds and the timer rejects zero or negative values; 32 gives
            ' roughly 31 frames per second.
            tmr.Interval = value
        End Set
    End Property

#End Region

#Region "Methods"

    Private Sub tmr_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmr.Elapsed
        ' cnt is 1-based and selects image cnt - 1; it goes back to 1 when it reaches the frame
        ' count of the current size, or is past it after a change to a size with fewer frames.
        If cnt >= _numberOfFrames Then cnt = 1
        Select Case _spinnerSize
            Case SpinnerSizeType.Medium
                Me.InvokeControl(Me, Sub(x) x.BackgroundImage = imgMedium.Images(cnt - 1))
            Case SpinnerSizeType.Small
                Me.InvokeControl(Me, Sub(x) x.BackgroundImage = imgSmall.Images(cnt - 1))
        End Select
        cnt += 1
    End Sub

    '' <summary>
    '' Starts the spinner
    '' </summary>
    Public Sub StartSpinner()
        tmr.Interval = _frameSpeed
        tmr.Start()
    End Sub

    '' <summary>
    '' Stops the spinner. Use the <see cref="State"></see> property to stop the spinner when in design-time.
    '' </summary>
    Public Sub StopSpinner()
        tmr.Stop()
        Me.InvokeControl(Me, Sub(x) x.BackgroundImage = Nothing)
        Me.InvokeControl(Me, Sub(x) x.Refresh())
        ' Reset so the next start begins at the first frame.
        cnt = 1
    End Sub

    ''' <summary>
    ''' The frame count is otherwise set only when SpinnerSize is assigned, so a control left at the
    ''' default size gets its count here.
    ''' </summary>
    Private Sub AeroWaitSpinner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetNumberOfFrames()
    End Sub

    Private Sub SetNumberOfFrames()
        Select Case _spinnerSize
            Case SpinnerSizeType.Small
                _numberOfFrames = imgSmall.Images.Count
            Case SpinnerSizeType.Medium
                _numberOfFrames = imgMedium.Images.Count
        End Select
    End Sub

    ''' <summary>
    ''' Thread-safe Control update
    ''' </summary>
    Private Sub InvokeControl(Of T As Control)(ByVal Control As T, ByVal Action As Action(Of T))
        ' Re-enters itself on the UI thread through a blocking Invoke; if marshalling throws, the
        ' exception is swallowed and the update is dropped.
        If Control.InvokeRequired Then
            Try
                Control.Invoke(New Action(Of T, Action(Of T))(AddressOf InvokeControl),
                  New Object() {Control, Action})
            Catch ex As Exception
            End Try
        Else
            Action.Invoke(Control)
        End If
    End Sub

#End Region

End Class
