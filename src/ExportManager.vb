''' <summary>
''' Opens a new Export_Window and holds an auto-reset event: Disable blocks its caller until
''' Re_enable signals, releasing one waiter.
''' </summary>
Public NotInheritable Class ExportManager
    Private Shared ExMen As Export_Window

    Private Shared _Wait As New Threading.AutoResetEvent(False)
    Public Shared Sub Open_Win()
        ExMen = New Export_Window
        ExMen.Show()
    End Sub

    Public Shared Sub Re_enable()
        _Wait.Set
    End Sub

    Public Shared Sub Disable()
        _Wait.WaitOne()
    End Sub
End Class
