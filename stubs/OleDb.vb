' STAND-IN for the Jet 4.0 / ACE 12.0 OLE DB providers (System.Data.OleDb), which these machines
' lack. Only the members that the program calls are here. A database (.mdb) is kept as a SQLite
' file through Mono.Data.Sqlite and is created from the .sql script beside it when it is missing;
' a workbook (.xls, .xlsx) is read and written with NPOI, one sheet [Name$] a table whose first
' row holds the column names.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports NPOI.SS.UserModel

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private _db As SqliteConnection
        Private _workbook As String

        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' "Data Source" names the file; Extended Properties naming Excel 8.0 or 12.0 make it a
        ''' workbook.
        ''' </summary>
        Public Sub Open()
            Dim path As String = Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
            If Regex.IsMatch(ConnectionString, "Excel (8|12)\.0", RegexOptions.IgnoreCase) Then
                _workbook = path
            Else
                _db = OpenDatabase(path)
            End If
        End Sub

        Public Sub Close()
            _db?.Dispose()
            _db = Nothing
            _workbook = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' Statements on this connection belong to the transaction until it commits or rolls back.
        ''' </summary>
        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(_db.BeginTransaction())
        End Function

        ''' <summary>
        ''' "Tables": one row per user table, in name order; column 2 is the name.
        ''' </summary>
        Public Function GetSchema(collectionName As String, restrictionValues As String()) As DataTable
            Dim tables As New DataTable(collectionName)
            For Each column In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                tables.Columns.Add(column)
            Next
            For Each row As DataRow In Query("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' ORDER BY name COLLATE NOCASE", New List(Of Object)).Rows
                tables.Rows.Add(Nothing, Nothing, row(0), "TABLE")
            Next
            Return tables
        End Function

        ''' <summary>
        ''' Opens the SQLite file behind an .mdb path, first creating it from the .sql script of the
        ''' same name when the file is missing. With neither it throws, as Jet does.
        ''' </summary>
        Private Shared Function OpenDatabase(path As String) As SqliteConnection
            Dim script As String = IO.Path.ChangeExtension(path, ".sql")
            Dim create As Boolean = Not IO.File.Exists(path)
            If create AndAlso Not IO.File.Exists(script) Then Throw New IO.FileNotFoundException("Could not find file '" & path & "'.")
            Dim db As New SqliteConnection("Data Source=" & path)
            db.Open()
            If create Then
                Try
                    Using transaction = db.BeginTransaction()
                        Dim lines = IO.File.ReadAllLines(script).Where(Function(l) Not l.TrimStart().StartsWith("--"))
                        For Each statement In String.Join(vbLf, lines).Split(";"c).Where(Function(s) s.Trim() <> "")
                            Using command As New SqliteCommand(statement, db, transaction)
                                command.ExecuteNonQuery()
                            End Using
                        Next
                        transaction.Commit()
                    End Using
                Catch
                    db.Dispose()
                    IO.File.Delete(path)
                    Throw
                End Try
            End If
            Return db
        End Function

        ''' <summary>
        ''' Runs a statement as Jet would. "INSERT INTO t IN 'file' SELECT ..." runs its SELECT here
        ''' and adds the rows by position to table t of that database file.
        ''' </summary>
        Friend Function Execute(sql As String, values As List(Of Object)) As Integer
            Dim into As Match = Regex.Match(sql, "^\s*INSERT\s+INTO\s+(\S+)\s+IN\s+'([^']*)'\s+(SELECT\s.*?);?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If into.Success Then
                Dim rows As DataTable = Query(into.Groups(3).Value, values)
                Using target = OpenDatabase(into.Groups(2).Value), transaction = target.BeginTransaction()
                    Dim insert As String = "INSERT INTO " & into.Groups(1).Value & " VALUES (" & String.Join(", ", Enumerable.Repeat("?", rows.Columns.Count)) & ")"
                    For Each row As DataRow In rows.Rows
                        Using command As New SqliteCommand(insert, target, transaction)
                            Bind(command, row.ItemArray)
                            command.ExecuteNonQuery()
                        End Using
                    Next
                    transaction.Commit()
                End Using
                Return rows.Rows.Count
            End If
            If _workbook IsNot Nothing Then Return AddSheetRow(sql, values)
            ' Jet refuses an empty table name and one that holds a period.
            Dim created As Match = Regex.Match(sql, "^\s*CREATE\s+TABLE\s+\[([^\]]*)\]", RegexOptions.IgnoreCase)
            If created.Success AndAlso (created.Groups(1).Value.Trim() = "" OrElse created.Groups(1).Value.Contains(".")) Then Throw New InvalidOperationException("'" & created.Groups(1).Value & "' is not a valid table name.")

            Using command As New SqliteCommand(Regex.Replace(sql, "^\s*DELETE\s+\*\s+FROM", "DELETE FROM", RegexOptions.IgnoreCase), _db)
                Bind(command, values)
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Text columns come back as String, COUNTER and whole-number columns as Integer.
        ''' </summary>
        Friend Function Query(sql As String, values As IEnumerable(Of Object)) As DataTable
            If _workbook IsNot Nothing Then Return ReadSheet(sql)
            Dim table As New DataTable
            Using command As New SqliteCommand(sql, _db)
                Bind(command, values)
                Using reader = command.ExecuteReader()
                    Dim rows As New List(Of Object())
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                    For i As Integer = 0 To reader.FieldCount - 1
                        Dim index As Integer = i
                        Dim declared As String = reader.GetDataTypeName(i).ToUpperInvariant()
                        Dim type As Type = GetType(String)
                        If declared.Contains("COUNTER") OrElse declared.Contains("INT") Then
                            type = GetType(Integer)
                        ElseIf declared.Contains("DOUBLE") OrElse declared.Contains("REAL") OrElse declared.Contains("FLOAT") Then
                            type = GetType(Double)
                        ElseIf Not declared.Contains("CHAR") AndAlso Not declared.Contains("TEXT") Then
                            Dim first = rows.Select(Function(r) r(index)).FirstOrDefault(Function(v) v IsNot Nothing AndAlso Not IsDBNull(v))
                            If first IsNot Nothing Then type = first.GetType()
                        End If
                        table.Columns.Add(reader.GetName(i), type)
                    Next
                    For Each row In rows
                        table.Rows.Add(row.Select(Function(v, i) If(IsDBNull(v) OrElse v Is Nothing, DBNull.Value, Convert.ChangeType(v, table.Columns(i).DataType))).ToArray())
                    Next
                End Using
            End Using
            Return table
        End Function

        Private Shared Sub Bind(command As SqliteCommand, values As IEnumerable(Of Object))
            For Each value In values
                command.Parameters.Add(New SqliteParameter With {.Value = If(value, DBNull.Value)})
            Next
        End Sub

        Private Function ReadBook() As IWorkbook
            Using file As New IO.MemoryStream(IO.File.ReadAllBytes(_workbook))
                Return WorkbookFactory.Create(file)
            End Using
        End Function

        Private Shared Function Sheet(book As IWorkbook, sql As String) As ISheet
            Dim name As String = Regex.Match(sql, "\[([^\]]*)\$\]").Groups(1).Value
            Dim found As ISheet = book.GetSheet(name)
            If found Is Nothing Then Throw New InvalidOperationException("The Microsoft Jet database engine could not find the object '" & name & "$'.")
            Return found
        End Function

        ''' <summary>
        ''' SELECT * FROM [Name$]: the first row names the columns and every value is read as text;
        ''' an empty cell is Null.
        ''' </summary>
        Private Function ReadSheet(sql As String) As DataTable
            Dim book As IWorkbook = ReadBook()
            Dim found As ISheet = Sheet(book, sql)
            Dim format As New DataFormatter(Globalization.CultureInfo.InvariantCulture)
            Dim table As New DataTable
            Dim header As IRow = found.GetRow(found.FirstRowNum)
            If header Is Nothing Then Return table
            For c As Integer = 0 To header.LastCellNum - 1
                Dim name As String = format.FormatCellValue(header.GetCell(c))
                table.Columns.Add(If(name = "", "F" & (c + 1), name))
            Next
            For r As Integer = found.FirstRowNum + 1 To found.LastRowNum
                Dim row As IRow = found.GetRow(r)
                If row Is Nothing Then Continue For
                Dim values = Enumerable.Range(0, table.Columns.Count).Select(Function(c) format.FormatCellValue(row.GetCell(c))).ToArray()
                If values.All(Function(v) v = "") Then Continue For
                table.Rows.Add(values.Select(Function(v) If(v = "", CObj(DBNull.Value), v)).ToArray())
            Next
            Return table
        End Function

        ''' <summary>
        ''' INSERT INTO [Name$] VALUES (?, ...): adds a row under the last one and writes the file.
        ''' </summary>
        Private Function AddSheetRow(sql As String, values As List(Of Object)) As Integer
            Dim book As IWorkbook = ReadBook()
            Dim found As ISheet = Sheet(book, sql)
            Dim row As IRow = found.CreateRow(If(found.PhysicalNumberOfRows = 0, 0, found.LastRowNum + 1))
            For c As Integer = 0 To values.Count - 1
                row.CreateCell(c).SetCellValue(If(values(c) Is Nothing, "", values(c).ToString()))
            Next
            Using file As New IO.FileStream(_workbook, IO.FileMode.Create, IO.FileAccess.Write)
                book.Write(file)
            End Using
            Return 1
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Return Connection.Execute(CommandText, Parameters.Values)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbTransaction
        Private ReadOnly _transaction As SqliteTransaction

        Friend Sub New(transaction As SqliteTransaction)
            _transaction = transaction
        End Sub

        Public Sub Commit()
            _transaction.Commit()
        End Sub

        Public Sub Rollback()
            _transaction.Rollback()
        End Sub
    End Class

    ''' <summary>
    ''' "?" markers take the values by position in the order they were added; names are ignored,
    ''' as in OLE DB.
    ''' </summary>
    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        Public Sub AddWithValue(parameterName As String, value As Object)
            Values.Add(value)
        End Sub

        Public Sub Clear()
            Values.Clear()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand With {.CommandText = selectCommandText, .Connection = selectConnection}
        End Sub

        ''' <summary>
        ''' Adds the rows to the table, matched to its columns by name; missing columns are added.
        ''' </summary>
        Public Function Fill(dataTable As DataTable) As Integer
            Dim source As DataTable = SelectCommand.Connection.Query(SelectCommand.CommandText, SelectCommand.Parameters.Values)
            For Each column As DataColumn In source.Columns
                If Not dataTable.Columns.Contains(column.ColumnName) Then dataTable.Columns.Add(column.ColumnName, column.DataType)
            Next
            For Each row As DataRow In source.Rows
                Dim added As DataRow = dataTable.NewRow()
                For Each column As DataColumn In source.Columns
                    added(column.ColumnName) = row(column)
                Next
                dataTable.Rows.Add(added)
                added.AcceptChanges()
            Next
            Return source.Rows.Count
        End Function
    End Class
End Namespace
