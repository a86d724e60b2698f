''' <summary>
''' Keeps work from a DataTable in tables of an Access database that sits beside the program, and
''' offers a combo box check. Calls.AutoSave is the public entry point: it has Codes drop an earlier
''' AutoSave_ table, found by listing the database's tables, then create a new table with the grid's
''' columns and fill it row by row. Codes.SaveWork can also refill an existing table when its reason
''' is anything other than "New". Every connection in Codes is opened and closed within a single
''' method, and errors are reported with message boxes rather than thrown.
''' </summary>
Module MultiuseSubroutines
    ''' <summary>
    ''' True when a typed-filter combo box shows its selected entry: a pick from the list, not
    ''' typing, so filtering again would shrink the list under the pick.
    ''' </summary>
    Function Is_Pick(box As ComboBox) As Boolean
        ' GetItemText returns the text the box displays for the item, so a match means the user
        ' has not typed over the pick.
        Return box.SelectedIndex <> -1 AndAlso box.Text = box.GetItemText(box.SelectedItem)
    End Function

    ''' <summary>
    ''' Built from the program's base directory, so the database is looked for beside the
    ''' executable. Each connection in Codes points at it through the Jet 4.0 provider.
    ''' </summary>
    Public Primary_Database As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"

    Public Class Calls
        Sub AutoSave(ByVal dtSave As DataTable)
            Dim save As New Codes

            ' An earlier AutoSave_ table is dropped before the new one is made, which stops
            ' automatic saves from piling up between runs.
            save.RemoveAutoSave()

            ' The name carries the current date and time text, so each automatic save gets its own
            ' table. The invariant format has no periods, which a table name cannot hold.
            Dim SaveName As String = "AutoSave_" + Date.Now.ToString(Globalization.CultureInfo.InvariantCulture)

            ' The reason "New" makes SaveWork create the table before it fills it.
            save.SaveWork(SaveName, dtSave, "New")
        End Sub
    End Class

    Private Class Codes
        Function Find_Saves()

            Dim resultList As DataTable
            Dim cxn2 As New OleDb.OleDbConnection
            cxn2.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" &
                                   "Data Source=" & Primary_Database
            ' The four restrictions are catalog, schema, table name and table type. Only the type
            ' is set, which narrows the list to tables of type "Table".
            Const numberOfRestrictions As Integer = 4
            Dim restrictions(numberOfRestrictions - 1) As String
            restrictions(3) = "Table"
            cxn2.Open()
            resultList = cxn2.GetSchema("Tables", restrictions)
            cxn2.Close()
            Return resultList

        End Function

        Sub RemoveAutoSave()
            Dim SaveName As String = Nothing
            Dim Saves As DataTable = Find_Saves()

            'Finds Savenames and fully qualifies them for loading
            For Each Save As DataRow In Saves.Rows
                ''Found Saves are named Ie. "AutoSave_..." and "Save_..."
                If Save(2).ToString Like "AutoSave_*" Then
                    ' Column 2 of a Tables schema row is the table name.
                    SaveName = Save(2).ToString
                    ' Only the first matching table is dropped on each call.
                    Exit For
                End If
            Next

            If Not SaveName Is Nothing Then
                Dim accessProvider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
                Dim accessDBLocation As String = Primary_Database
                Dim DataSource As String = "Data Source =" & accessDBLocation
                Dim ConnectionString As String = accessProvider & DataSource

                Using connection As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnectionString)
                    connection.Open()
                    Using command As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                        command.Connection = connection
                        command.CommandType = CommandType.Text
                        ' The brackets let the name hold the spaces, slashes and colons that the
                        ' autosave's date text brings.
                        command.CommandText = "DROP TABLE [" & SaveName & "];"


                        Try
                            command.ExecuteNonQuery()
                        Catch ex As Exception
                            ' The failure is only shown, so AutoSave still goes on to create the
                            ' new save.
                            MsgBox(ex.Message())
                        End Try
                    End Using

                    connection.Close()
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Writes every row of Savetbl into the table SaveName. Any reason other than "New" skips
        ''' creating the table and only replaces its rows.
        ''' </summary>
        Sub SaveWork(ByVal SaveName As String, ByVal Savetbl As DataTable, ByVal reason As String)
            Dim accessProvider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
            Dim accessDBLocation As String = Primary_Database
            Dim DataSource As String = "Data Source =" & accessDBLocation
            Dim ConnectionString As String = accessProvider & DataSource
            Dim i As Integer

            If reason = "New" Then

                Dim cmdString As String = " ("
                For i = 0 To Savetbl.Columns.Count() - 1

                    ' For columns ID, Name, Qty this builds " ([ID] COUNTER, [Name] varchar(255),
                    ' [Qty] varchar(255));". The last column is always varchar, even if it is
                    ' named ID.
                    If i = Savetbl.Columns.Count() - 1 Then
                        cmdString = cmdString & "[" & Savetbl.Columns(i).ColumnName & "] varchar(255));"
                    Else
                        If Savetbl.Columns(i).ColumnName() = "ID" Then
                            cmdString = cmdString & "[" & Savetbl.Columns(i).ColumnName & "] COUNTER, "
                        Else
                            cmdString = cmdString & "[" & Savetbl.Columns(i).ColumnName & "] varchar(255), "
                        End If
                    End If

                Next

                Using connection As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnectionString)
                    connection.Open()
                    Using command As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                        'Adds New table to access dB
                        command.Connection = connection
                        command.CommandText = "CREATE TABLE [" & SaveName & "]" & cmdString
                        Try
                            command.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox(ex.Message())
                            MsgBox("Could not create save, try again")
                            connection.Close()
                            ' If the table cannot be created, the save ends here and no rows are
                            ' written.
                            Exit Sub
                        End Try
                    End Using
                    connection.Close()
                End Using

            End If

            'Add Primary Save info
            Using connection As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnectionString)
                connection.Open()
                Using command As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                    command.Connection = connection
                    ' Clearing the table first means it ends up holding only the current rows, not
                    ' the rows of an earlier save.
                    command.CommandText = "DELETE * FROM [" & SaveName & "];"

                    Try
                        command.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message())
                        ' The old rows are still there, so nothing is added to them.
                        Exit Sub
                    End Try
                End Using

                'Inserts values into the newly created table from the dataGridView
                Dim j As Integer
                For j = 0 To Savetbl.Rows().Count() - 1
                    Dim cmdString As String
                    ' One "?" placeholder for each column. With three columns this gives "(?, ?,
                    ' ?);".
                    cmdString = "("
                    For i = 0 To Savetbl.Columns.Count() - 1
                        If i = Savetbl.Columns.Count() - 1 Then
                            cmdString = cmdString & "?);"
                        Else
                            cmdString = cmdString & "?, "
                        End If

                    Next
                    Using command As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                        command.Connection = connection
                        command.CommandText = "INSERT INTO [" & SaveName & "] VALUES " & cmdString
                        For i = 0 To Savetbl.Columns.Count() - 1
                            ' OleDb binds "?" parameters by their position, so they are added in
                            ' column order. Each value is stored as text, and a DBNull becomes an
                            ' empty string.
                            command.Parameters.AddWithValue("?", Savetbl.AsEnumerable(j)(i).ToString)
                        Next
                        Try
                            command.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox(ex.Message())
                            MsgBox("Data was not saved")
                            connection.Close()
                            ' Rows inserted before the failing row stay in the table, and later
                            ' rows are not tried.
                            Exit Sub
                        End Try
                    End Using

                Next

                connection.Close()
            End Using

        End Sub

    End Class


End Module
