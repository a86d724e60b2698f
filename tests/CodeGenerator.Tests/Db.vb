Imports Mono.Data.Sqlite

''' <summary>
''' The databases beside the program: each test starts from fresh ones made from the shipped
''' scripts, and reads back what a job wrote.
''' </summary>
Public Module Db
    Public ReadOnly Folder As String = ProgramFolder()
    Public ReadOnly Primary As String = Folder & "Primary_Database.mdb"

    ''' <summary>
    ''' The test runner's application domain names the program's folder without the closing
    ''' separator, which the program's BaseDirectory &amp; "file" paths need.
    ''' </summary>
    Private Function ProgramFolder() As String
        Dim setup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
        If Not setup.ApplicationBase.EndsWith(IO.Path.DirectorySeparatorChar) Then setup.ApplicationBase &= IO.Path.DirectorySeparatorChar
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    Public Sub Fresh()
        CloseAll()
        IO.File.Delete(Primary)
        IO.File.Delete(Folder & "AR_Tables.mdb")
    End Sub

    Public Function Table(sql As String, Optional file As String = Nothing) As DataTable
        Dim result As New DataTable
        Using connection As New SqliteConnection("Data Source=" & If(file, Primary))
            connection.Open()
            Using command As New SqliteCommand(sql, connection), reader = command.ExecuteReader()
                result.Load(reader)
            End Using
        End Using
        Return result
    End Function

    Public Function Column(sql As String, Optional file As String = Nothing) As List(Of String)
        Return Table(sql, file).AsEnumerable().Select(Function(r) r(0).ToString()).ToList()
    End Function
End Module
