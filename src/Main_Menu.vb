''' <summary>
''' The program's first form. Each button opens its screen the way the other forms do and then
''' closes the menu; the screens open a new Main_Menu when they return.
''' </summary>
Public Class Main_Menu

    Private Sub Generate_Butt_Click(sender As Object, e As EventArgs) Handles Generate_Butt.Click
        GenManager.Open_generator()
        Me.Close()
    End Sub

    Private Sub Modify_Butt_Click(sender As Object, e As EventArgs) Handles Modify_Butt.Click
        GenManager.Open_generator2()
        Me.Close()
    End Sub

    Private Sub Attribute_Butt_Click(sender As Object, e As EventArgs) Handles Attribute_Butt.Click
        OpenSaves("Attribute")
    End Sub

    Private Sub Export_Butt_Click(sender As Object, e As EventArgs) Handles Export_Butt.Click
        OpenSaves("Export")
    End Sub

    ''' <summary>
    ''' Lists the saves; the mode decides what a chosen save opens.
    ''' </summary>
    Private Sub OpenSaves(mode As String)
        Attribute_Load_Picker.Sender_ = mode
        Dim ALP As New Attribute_Load_Picker
        ALP.Show()
        Me.Close()
    End Sub

    Private Sub Hierarchy_Butt_Click(sender As Object, e As EventArgs) Handles Hierarchy_Butt.Click
        HierarchyManager.Open_Hierarchy()
        Me.Close()
    End Sub

    Private Sub Options_Butt_Click(sender As Object, e As EventArgs) Handles Options_Butt.Click
        Dim options As New Options_Window
        options.Show()
        Me.Close()
    End Sub

    Private Sub Admin_Butt_Click(sender As Object, e As EventArgs) Handles Admin_Butt.Click
        Dim login As New Admin_login
        login.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' TagForm has no return button, so it opens over the menu and the menu stays.
    ''' </summary>
    Private Sub TagBrowser_Butt_Click(sender As Object, e As EventArgs) Handles TagBrowser_Butt.Click
        Dim browser As New TagForm
        browser.ShowDialog(Me)
    End Sub
End Class
