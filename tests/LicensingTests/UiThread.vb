''' <summary>
''' One thread with a message loop for the forms under test: the controls' timers marshal to it
''' through Invoke, as they do in the program.
''' </summary>
Public Module UiThread
    Private ReadOnly ready As New ManualResetEvent(False)
    Private host As Control

    Public Sub Ui(ByVal action As Action)
        If host Is Nothing Then
            Dim th As New Thread(Sub()
                                     host = New Control()
                                     host.CreateControl()
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
            th.IsBackground = True
            th.SetApartmentState(ApartmentState.STA)
            th.Start()
            ready.WaitOne()
        End If
        host.Invoke(action)
    End Sub

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Function NewHashPath() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "42017.hash")
    End Function
End Module
