''' <summary>
''' Shows loading progress by adding the given value to the bar and capping it at the maximum. For
''' example, at 40 of 100, a value of 30 gives 70. Its label is placed over the photo.
''' </summary>
Public Class SplashScreen

    Public Sub UpdateProgess(ByVal value As Integer)

        If ProgressBar1.Value < ProgressBar1.Maximum Then

            ProgressBar1.Value = Math.Min(ProgressBar1.Maximum, CInt(ProgressBar1.Value + (ProgressBar1.Maximum * (value / ProgressBar1.Maximum))))

        Else

            ProgressBar1.Value = ProgressBar1.Maximum


        End If

    End Sub

    Public Sub UpdateLabel(ByVal Str As String)

        LoadingT.Text = Str

    End Sub

    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadingT.Parent = Splash_photo
        Me.BringToFront()
    End Sub

End Class
