' Shows a check mark, an X, or no image as the control's background, chosen through DisplayedIcon.
' CheckImage and XImage let callers supply their own pictures; when they are unset, the setter
' fills them from img1, using index 0 for the check and 1 for the X. Every visual change goes
' through InvokeControl, so DisplayedIcon may be set from any thread.
Imports System.ComponentModel

Public Class CheckOrX
#Region "Properties"

    <Category("Design"), Description("Specifies whether to show the check or the x."), DefaultValue(32)> _
    Public Enum CheckOrXType
        Check
        X
        None
    End Enum
    Private _displayedIcon As CheckOrXType = CheckOrXType.None

    '' <summary>
    '' Specifies the Icon to display
    '' </summary>
    <Description("Specifies the Icon to display"), Category("Design")> _
    Public Property DisplayedIcon() As CheckOrXType
        Get
            Return _displayedIcon
        End Get
        Set(ByVal value As CheckOrXType)
            _displayedIcon = value
            Select Case value
                Case CheckOrXType.Check
                    ' The fallback is stored in the field, so CheckImage returns it afterwards and
                    ' later selections reuse it.
                    If _checkImage Is Nothing Then _checkImage = img1.Images(0)
                    Me.InvokeControl(Me, Sub(x) x.BackgroundImage = _checkImage)
                Case CheckOrXType.X
                    If _xImage Is Nothing Then _xImage = img1.Images(1)
                    Me.InvokeControl(Me, Sub(x) x.BackgroundImage = _xImage)
                Case CheckOrXType.None
                    Me.InvokeControl(Me, Sub(x) x.BackgroundImage = Nothing)
            End Select
            Me.InvokeControl(Me, Sub(x) x.Refresh())
        End Set

    End Property

    Private _checkImage As Image

    '' <summary>
    '' Specifies the image to use for the Check.
    '' </summary>
    <Description("Specifies the image to use for the Check."), Category("Design")> _
    Public Property CheckImage() As Image
        Get
            Return _checkImage
        End Get
        Set(ByVal value As Image)
            ' Only stores the image; a check that is already shown keeps the old picture until
            ' DisplayedIcon is set again.
            _checkImage = value
        End Set
    End Property

    Private _xImage As Image

    '' <summary>
    '' Specifies the image to use for the X.
    '' </summary>
    <Description("Specifies the image to use for the X."), Category("Design")> _
    Public Property XImage() As Image
        Get
            Return _xImage
        End Get
        Set(ByVal value As Image)
            _xImage = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Thread-safe Control update
    ''' </summary>
    Private Sub InvokeControl(Of T As Control)(ByVal Control As T, ByVal Action As Action(Of T))
        If Control.InvokeRequired Then
            Try
                ' From a worker thread this calls itself again through Invoke, so the second pass
                ' runs on the UI thread and takes the Else branch; exceptions from that call are
                ' dropped.
                Control.Invoke(New Action(Of T, Action(Of T))(AddressOf InvokeControl),
                  New Object() {Control, Action})
            Catch ex As Exception
            End Try
        Else
            Action.Invoke(Control)
        End If
    End Sub

End Class
