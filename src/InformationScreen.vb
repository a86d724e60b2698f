''' <summary>
''' Shows a short-lived green form: Load starts LiveTime at 700 ms, and its first Tick closes the
''' form. It also holds paths to Primary_Database.mdb and Export_Template.xlsx in the application
''' folder.
''' </summary>
Public Class InformationScreen
    Public Shared txt, Export_Name As String
    Public Primary_Database As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
    Public Export_Template As String = AppDomain.CurrentDomain.BaseDirectory & "Export_Template.xlsx"
    Public export_table As DataTable
    Public map_table As DataTable

    Private Sub InformationScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LiveTime.Enabled = True
        LiveTime.Interval = 700
        Me.BackColor = Color.FromArgb(140, 198, 63)
    End Sub

    Private Sub Kill_(sender As Object, e As EventArgs) Handles LiveTime.Tick
        ' The timer is stopped first so that a later tick cannot call Close again.
        LiveTime.Enabled = False
        Me.Close()
    End Sub
End Class
