''' <summary>
''' Keeps one splash screen on a background task and lets other threads drive it. ShowSplash starts
''' it only when no wait handle exists, and it waits until the form's window handle is made so that
''' later Invoke calls work. Progress and label updates run on the form's thread. CloseSplash
''' returns at once if no splash exists; otherwise it closes the form and clears the shared state so
''' ShowSplash can run again.
''' </summary>
Public NotInheritable Class SplashManager

    Private Shared _Splash As SplashScreen
    Private Shared _Wait As Threading.ManualResetEvent

    Protected Sub New()
    End Sub

    Public Shared Sub ShowSplash()
        If _Wait Is Nothing Then
            _Wait = New Threading.ManualResetEvent(False)
            'Start Thread(s) 
            Threading.Tasks.Task.Factory.StartNew(AddressOf DoShowSplash)
            _Wait.WaitOne()
        End If
    End Sub

    Public Shared Sub CloseSplash()
        If _Splash Is Nothing Then
            Return
        Else
            _Splash.Invoke(New Action(AddressOf DoCloseSplash))
        End If
    End Sub

    Public Shared Sub UpdateProgress(ByVal value As Integer)
        _Splash.Invoke(New Action(Of Integer)(AddressOf DoUpdateProgress), value)
    End Sub

    Public Shared Sub UpdateLabel(ByVal Str As String)
        _Splash.Invoke(New Action(Of String)(AddressOf DoLabelUpdate), Str)
    End Sub

    Private Shared Sub DoLabelUpdate(ByVal Str As String)
        _Splash.UpdateLabel(Str)
    End Sub

    Private Shared Sub DoShowSplash()
        _Splash = New SplashScreen
        ' The window handle is made here, so callers' Invoke calls find it before ShowDialog.
        Dim handle As IntPtr = _Splash.Handle
        _Wait.Set()
        _Splash.ShowDialog()
    End Sub

    Private Shared Sub DoCloseSplash()
        _Splash.Close()
        _Splash = Nothing

        _Wait.Dispose()
        _Wait = Nothing
    End Sub

    Private Shared Sub DoUpdateProgress(ByVal Value As Integer)
        _Splash.UpdateProgess(Value)
    End Sub

End Class
