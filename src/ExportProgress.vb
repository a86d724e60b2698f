''' <summary>
''' Shows export progress as a bar and two labels on a green form centred on its parent.
''' UpdateProgess adds the step while the sum stays below Maximum; otherwise it fills the bar, and a
''' zero step on a full bar resets it to zero. With Maximum 100 and Value 90, a step of 20 fills the
''' bar. Set_ProgBar_max caps Maximum at 100, and UpdateLabel_2 also zeroes the bar.
''' </summary>
Public Class ExportProgress
    Public Sub UpdateProgess(ByVal value As Integer)
        If ProgressBar1.Value + value < ProgressBar1.Maximum Then
            Label1.Visible = True
            Label2.Visible = True

            ProgressBar1.Value += ProgressBar1.Maximum * (value / ProgressBar1.Maximum)
        ElseIf value = 0 Then
            ProgressBar1.Value = value
        Else
            ProgressBar1.Value = ProgressBar1.Maximum
        End If
    End Sub

    Public Sub UpdateLabel_1(ByVal Str As String)
        Label1.Text = Str
        Label1.AutoSize = True
    End Sub

    Public Sub UpdateLabel_2(ByVal Str As String)
        Label2.Text = Str
        Label2.AutoSize = True

        ProgressBar1.Value = 0
    End Sub

    Public Sub Set_ProgBar_max(ByVal val As Integer)
        If val > 100 Then
            ProgressBar1.Maximum = 100
        Else
            ProgressBar1.Maximum = val
        End If
    End Sub

    Private Sub ExportProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BackColor = Color.FromArgb(93, 151, 50)
        CenterToParent

    End Sub
End Class
