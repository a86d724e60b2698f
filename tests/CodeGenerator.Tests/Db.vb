Imports Mono.Data.Sqlite

''' <summary>
''' The databases beside the program: each test starts from fresh ones made from the shipped
''' scripts, and reads back what a job wrote.
''' </summary>
Public Module Db
    ''' <summary>
    ''' Primary and the other database paths are built by plain concatenation, so Folder must end
    ''' with a directory separator, which ProgramFolder provides.
    ''' </summary>
    Public ReadOnly Folder As String = ProgramFolder()
    Public ReadOnly Primary As String = Folder & "Primary_Database.mdb"

    ''' <summary>
    ''' The test runner's application domain names the program's folder without the closing
    ''' separator, which the program's BaseDirectory &amp; "file" paths need.
    ''' </summary>
    Private Function ProgramFolder() As String
        ' The domain's setup object comes from the non-public SetupInformationNoCopy property,
        ' read by reflection; its ApplicationBase is changed on that object before BaseDirectory
        ' is read.
        Dim setup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
        ' The separator is added only when it is missing, so a base that already ends with one is
        ' left as it is.
        If Not setup.ApplicationBase.EndsWith(IO.Path.DirectorySeparatorChar) Then setup.ApplicationBase &= IO.Path.DirectorySeparatorChar
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    ''' <summary>
    ''' Forms are closed before the two database files are deleted, so nothing from an earlier test
    ''' is still working on them; File.Delete does nothing when a file is already absent.
    ''' </summary>
    Public Sub Fresh()
        CloseAll()
        IO.File.Delete(Primary)
        IO.File.Delete(Folder & "AR_Tables.mdb")
    End Sub

    ''' <summary>
    ''' Each call opens its own connection to the given file, or to Primary when none is given, and
    ''' loads every row of the reader into a new DataTable. A statement that returns no rows, such
    ''' as the UPDATE in ExportTests, gives an empty table.
    ''' </summary>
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

    ''' <summary>
    ''' Only the first column of each row is kept, as text; a NULL comes back as an empty string
    ''' through DBNull.ToString.
    ''' </summary>
    Public Function Column(sql As String, Optional file As String = Nothing) As List(Of String)
        Return Table(sql, file).AsEnumerable().Select(Function(r) r(0).ToString()).ToList()
    End Function
End Module

''' <summary>
''' A save as the generator writes it: ID, then one column per Attribute Display.
''' </summary>
Public Module Saves
    ''' <summary>
    ''' Make inserts each row without a column list, so the values in Rows must follow these names
    ''' one for one and in this order.
    ''' </summary>
    Public ReadOnly Columns As String() = {"ID", "Plant_No", "Desc1", "Desc2", "Purpose", "Equipment Number", "Equip_Class", "Equip Type", "Equip Class Type", "EGI", "ParentPlant", "Location", "Equipment Site", "AR5 Pump Type", "Install Date", "Capacity", "Manufacturer"}

    Public ReadOnly Rows As String()() = {
        New String() {"1", "ST123-4567-PMP-1010", "Pump", "Water Treatment", "In Service", "", "PUMP", "CENTRIFUGAL", "PUMP-CENT", "PMP-01", "ST123-4567", "LOC01", "S2345", "Submersible", "05/03/2024", "40", "Acme"},
        New String() {"2", "ST123-4567-VLV-1002", "Valve", "Water Treatment", "Proposed", "", "VALVE", "GATE", "VALVE-GATE", "VLV-01", "ST123-4567-PMP-1010", "LOC01", "S2345", "", "dd/mm/yyyy", "", ""},
        New String() {"3", "ST123-5100-TNK-1001", "Tank", "Sludge", "Dispose", "00001000009", "", "", "", "", "", "", "", "", "", "", ""},
        New String() {"4", "ST123-4567-PMP-1002", "Pump", "Treated Water", "Replace", "00001000004", "PUMP", "CENTRIFUGAL", "PUMP-CENT", "PMP-01", "ST123-4567", "LOC01", "S2345", "Centrifugal", "16/12/2026", "", ""}}

    Public Sub Make(name As String)
        Run(Function() New Options_Window().Find_Saves())
        Using connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Primary)
            connection.Open()
            ' ID is declared on its own as COUNTER, hence Skip(1). For the name "Site A" this
            ' gives CREATE TABLE [Site A] ([ID] COUNTER, [Plant_No] varchar(255), ...).
            Dim create = "CREATE TABLE [" & name & "] ([ID] COUNTER, " & String.Join(", ", Columns.Skip(1).Select(Function(c) "[" & c & "] varchar(255)")) & ")"
            Using command As New Mono.Data.Sqlite.SqliteCommand(create, connection)
                command.ExecuteNonQuery()
            End Using
            For Each row In Rows
                Using command As New Mono.Data.Sqlite.SqliteCommand("INSERT INTO [" & name & "] VALUES (" & String.Join(", ", row.Select(Function(v) "'" & v & "'")) & ")", connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub
End Module
