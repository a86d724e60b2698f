' Runs an ExportProgress window on its own worker thread and passes progress and label updates to
' it through Invoke. ShowSplash starts that thread and blocks until the window handle exists. The
' Update and Set methods then run their calls on the window's thread. CloseSplash closes the
' window and clears both shared fields, so ShowSplash can run again. The Update and Set methods
' use _Splash without a null check, so ShowSplash must come first.
Imports System.Threading

Public NotInheritable Class ExportProg
    Protected Sub New()
        
    End Sub

    Private Shared _Splash As ExportProgress
    Private Shared _Wait As ManualResetEvent
    Public Shared Sub ShowSplash()
        ' A non-null event means a window is already open or opening, so a second call returns
        ' without starting another.
        If _Wait IsNot Nothing Then

            Return
        End If

        _Wait = New ManualResetEvent(False)

        'start new thread with pointer pointing to creation process
        Threading.Tasks.Task.Factory.StartNew(AddressOf DoShowSplash)

        'wait until form is loaded
        _Wait.WaitOne()
    End Sub

    Public Shared Sub CloseSplash()
        If _Splash Is Nothing Then

            Return
        End If

        ' Invoke runs DoCloseSplash on the window's own thread, so the close and the field
        ' clearing happen there.
        _Splash.Invoke(New Action(AddressOf DoCloseSplash))
    End Sub

    Public Shared Sub UpdateProgress(ByVal value As Integer)
        _Splash.Invoke(New Action(Of Integer)(AddressOf DoUpdateProgress), value)
    End Sub

    Public Shared Sub UpdateLabel_1(ByVal Str As String)
        _Splash.Invoke(New Action(Of String)(AddressOf DoLabel1Update), Str)
    End Sub

    Public Shared Sub Set_Bar_max(ByVal V As Integer)
        _Splash.Invoke(New Action(Of Integer)(AddressOf DoMaxSet), V)
    End Sub

    Private Shared Sub DoMaxSet(ByVal V As Integer)
        _Splash.Set_ProgBar_max(V)
    End Sub

    Private Shared Sub DoLabel1Update(ByVal Str As String)
        _Splash.UpdateLabel_1(Str)
    End Sub

    Public Shared Sub UpdateLabel_2(ByVal Str As String)
        _Splash.Invoke(New Action(Of String)(AddressOf DoLabel2Update), Str)
    End Sub

    Private Shared Sub DoLabel2Update(ByVal Str As String)
        _Splash.UpdateLabel_2(Str)
    End Sub

    Private Shared Sub DoShowSplash()
        _Splash = New ExportProgress()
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
