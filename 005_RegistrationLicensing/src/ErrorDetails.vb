Public Class ErrorDetails
    ''' <summary>
    ''' The text is shown as given, read-only and scrollable.
    ''' </summary>
    Public Sub New(ByVal errorText As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtErrorDetails.Text = errorText
    End Sub
End Class
