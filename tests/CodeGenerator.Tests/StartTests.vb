Imports System.Threading

Public Class StartTests
    Inherits ScreenTest

    ''' <summary>
    ''' The program's own start opens Main_Menu; a screen's Return opens a new menu and closes
    ''' itself, and the program ends with its last form.
    ''' </summary>
    <Fact>
    Public Sub Start_opens_the_menu_and_ends_with_the_last_form()
        CloseAll()
        Dim program As New Thread(Sub() Call New Code_Generator.My.MyApplication().Run(New String() {}))
        program.SetApartmentState(ApartmentState.STA)
        program.Start()

        Dim menu = WaitFor(Of Main_Menu)()
        Dim captions = OnForm(menu, Function() FindAll(Of Button)(menu).OrderBy(Function(b) b.Top).Select(Function(b) b.Text).ToList())
        Assert.Equal({"Generate Tags", "Modify Tags", "Attributes", "Export", "Equipment Hierarchy", "Options", "Admin", "Tag Browser"}, captions)

        Press(menu, "Admin")
        Dim login = WaitFor(Of Admin_login)()
        Assert.True(menu.IsDisposed)
        Press(login, "Cancel")
        Dim again = WaitFor(Of Main_Menu)()
        Assert.False(program.Join(500))

        OnForm(again, Sub() again.Close())
        Assert.True(program.Join(10000))
    End Sub
End Class
