Imports Mono.Data.Sqlite

''' <summary>
''' The databases beside the program: each test starts from fresh ones made from the shipped
''' scripts, and reads back what a job wrote.
''' </summary>
Public Module Db
    Public ReadOnly Folder As String = IO.Path.GetDirectoryName(GetType(Db).Assembly.Location) & IO.Path.DirectorySeparatorChar
    Public ReadOnly Primary As String = Folder & "Primary_Database.mdb"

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
