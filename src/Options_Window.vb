Imports System.Data.OleDb

Public Class Options_Window

    ''' <summary>
    ''' Path of the primary database beside the executable; Find_Saves, Approve, Import and
    ''' Delete_tbl connect here.
    ''' </summary>
    Public Primary_Database As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"

    Private Sub Options_Window_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objbutton As Button
        Me.BackColor = Color.FromArgb(93, 151, 50)
        Dim xratio As Double
        Dim yratio As Double


        Dim screenwidth As Integer = 2194
        Dim screenheight As Integer = 1234

        Dim currentscreenwidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim currentscreenheight As Integer = Screen.PrimaryScreen.WorkingArea.Height

        ' Ratios compare the current working area to a 2194 by 1234 reference.
        xratio = currentscreenwidth / screenwidth
        yratio = currentscreenheight / screenheight

        ' With GrowAndShrink, AutoSize lets the form resize to fit the scaled controls.
        AutoSize = True

        ' A height ratio below 0.7 is snapped to 0.7, and one below 0.95 to 0.95; the width ratio
        ' takes the same value. For example, a 1040-pixel-high area gives 0.843, which is snapped
        ' to 0.95. At or above 0.95 both ratios stay as computed and may exceed 1.
        If yratio < 0.7 Then
            yratio = 0.7
            xratio = 0.7
        ElseIf yratio < 0.95 Then
            yratio = 0.95
            xratio = 0.95
        End If


        Dim fontsize As Single = 12 * yratio
        Dim title_fontsize As Single = 24 * yratio
        Dim title_fontsize2 As Single = 14 * yratio
        For Each X In Controls
            ' X is Object here, so the property reads and writes below are late-bound and depend
            ' on Option Strict Off.
            If X.GetType.GetProperty("Width").CanRead Then
                ' CInt rounds to nearest with ties to even: 216 x 0.95 = 205.2 gives 205, and 65 x
                ' 0.95 = 61.75 gives 62.
                X.Width = CInt(X.Width * xratio)
            End If
            If X.GetType.GetProperty("Height").CanRead Then
                X.Height = CInt(X.Height * yratio)
            End If
            If X.GetType.GetProperty("Top").CanRead Then
                X.Top = CInt(X.Top * yratio)
            End If
            If X.GetType.GetProperty("Left").CanRead Then
                X.Left = CInt(X.Left * xratio)
            End If
            If X.GetType.GetProperty("Font").CanRead Then
                X.Font = New Font("Microsoft Sans Serif", fontsize, FontStyle.Regular)
            End If
        Next

        ' Title's font is replaced after the loop so it keeps the larger bold size. This must come
        ' before the centring, since the auto-sized label's Width follows its font.
        Title.Font = New Font("Microsoft Sans Serif", title_fontsize, FontStyle.Bold)
        ' Centres the title over Update_Ellipse. For example, a button at X 36 with width 205 and
        ' a title of width 180 give X = CInt(48.5) = 48.
        Title.Location = New Point(CInt(Update_Ellipse.Location.X + Update_Ellipse.Width / 2 - Title.Width / 2), Title.Location.Y)

        For Each objbutton In Controls.OfType(Of Button)()
            objbutton.BackColor = Color.FromArgb(230, 231, 232)
        Next

        ' Centring comes last so it uses the final, scaled size.
        Me.CenterToScreen()


    End Sub


    Private Sub UpdateEllipse_Click(sender As Object, e As EventArgs) Handles Update_Ellipse.Click
        'Update existing ellipse list just clears the current table
        'Then lets you search for a new one.

        Dim strJetConn As String
        strJetConn = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim strDBConn As String
        Dim dbSource As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"

        Dim dt As New DataTable
        Dim fileString As String

        Dim dbopenfile As New OpenFileDialog()
        dbopenfile.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
        If dbopenfile.ShowDialog = DialogResult.OK Then
            fileString = dbopenfile.FileName
        Else
            Exit Sub
        End If

        ' Each handled exit below resets the cursor before leaving.
        Me.Cursor = Cursors.WaitCursor

        ' Both tables are emptied before the source file is read. If a later step fails, they stay
        ' empty until a refresh succeeds.
        strDBConn = "Data Source =" & dbSource
        Using Connection As New OleDbConnection(strJetConn & strDBConn)
            Connection.Open()

            Using Command As New OleDbCommand

                Command.Connection = Connection
                Command.CommandType = CommandType.Text
                Command.CommandText = "DELETE * FROM Equip_Existing;"

                Try
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try

                Command.CommandText = "DELETE * FROM Ref_DateUpdated;"

                Try
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try

            End Using
            Connection.Close()

        End Using


        If fileString Like "*.mdb" Then
            Try
                Dim dbSource2 As String = fileString
                Dim strDBConn2 As String = "Data Source =" & dbSource2
                Using Connection As New OleDbConnection(strJetConn & strDBConn2)
                    Connection.Open()

                    Using Command As New OleDbCommand

                        Command.Connection = Connection
                        Command.CommandType = CommandType.Text

                        ' The command runs on the source file's connection, and IN with the
                        ' primary path makes Jet write into the primary database. SELECT * needs
                        ' both tables to have matching column layouts.
                        Command.CommandText = "INSERT INTO Equip_Existing IN '" & dbSource & "' SELECT * FROM Equip_Existing;"

                        Try
                            Command.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End Try

                        Command.CommandText = "INSERT INTO Ref_DateUpdated IN '" & dbSource & "' SELECT * FROM Ref_DateUpdated;"

                        Try
                            Command.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End Try

                    End Using
                    Connection.Close()
                    MsgBox("Database has been successfully updated.")
                End Using


            Catch ex As Exception
                MsgBox("Invalid Selection. Ensure correct file was chosen")
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

        ElseIf fileString Like "*.xls*" Then
            strDBConn = "Data Source =" & fileString & ";"
            Dim strXCONN As String
            ' Only an exact .xls ending uses Jet with Excel 8.0; .xlsx and other .xls* files use
            ' ACE. HDR=YES takes the first row as column names, and IMEX=1 reads mixed columns as
            ' text.
            If fileString Like "*.xls" Then
                strXCONN = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" & strDBConn & " Extended Properties = 'Excel 8.0;HDR=YES;IMEX=1';"
            Else
                strXCONN = "PROVIDER=Microsoft.ACE.OLEDB.12.0; " & strDBConn & "Extended Properties = 'Excel 12.0;HDR=YES;IMEX=1';"
            End If

            Using Connection As New OleDbConnection(strXCONN)
                Connection.Open()

                Using Command As New OleDbCommand

                    Command.Connection = Connection
                    Command.CommandType = CommandType.Text

                    ' Sheet names carry a trailing $ inside brackets, so the workbook must hold
                    ' sheets named ExistingEquip and Date.
                    Command.CommandText = "INSERT INTO Equip_Existing IN '" & dbSource & "' SELECT * FROM [ExistingEquip$]"

                    Try
                        Command.ExecuteNonQuery()
                    Catch ex As Exception
                        Connection.Close()
                        MsgBox(ex.Message)
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End Try

                    Command.CommandText = "INSERT INTO Ref_DateUpdated IN '" & dbSource & "' SELECT * FROM [Date$]"

                    Try
                        Command.ExecuteNonQuery()
                    Catch ex As Exception
                        Connection.Close()
                        MsgBox(ex.Message)
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End Try

                End Using
                Connection.Close()
                MsgBox("Database has been successfully updated.")
            End Using

        Else
            MsgBox("Invalid file selected, use either database file (.mdb) or Excel (.xlsx) and try again.")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub Delete_Save_Click(sender As Object, e As EventArgs) Handles Delete_Save.Click
        'This Option is to delete tables that are no longer needed.
        'To avoid DROP TABLE for saves, double check that the table is not
        'needed before deleting, as it is not recoverable.
        Attribute_Load_Picker.Sender_ = "Delete Button"
        Dim delete_option As New Attribute_Load_Picker
        delete_option.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns one row per table of the primary database, using its own connection.
    ''' </summary>
    Function Find_Saves()
        'Finds tables within a database.
        Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Primary_Database
        Dim cnn As New OleDb.OleDbConnection
        cnn.ConnectionString = strConn
        Dim restrict(3) As String
        ' The fourth Tables restriction is TABLE_TYPE; the other three stay Nothing and do not
        ' filter.
        restrict(3) = "Table"
        cnn.Open()
        Dim tables As DataTable = cnn.GetSchema("Tables", restrict)
        cnn.Close()
        Return tables

    End Function

    Private Sub Menu_Butt_Click(sender As Object, e As EventArgs) Handles Menu_Butt.Click
        'Return to menu.
        Dim main_menu As New Main_Menu
        main_menu.Show()
        Me.Close()
    End Sub

    Private Sub Approve_Click(sender As Object, e As EventArgs) Handles Approve_Save.Click

        Dim dt As New DataTable
        Dim da_Ellipse As OleDbDataAdapter
        Dim db_Ellipse As String
        'This sub takes an external excel save and transforms it to enbale
        'proper tier increment on search selections.
        'The ellipses attributes are removed, and a new save is then created
        'That is exactly like the former non approved save.
        '
        'Basically to approve a save, create an excel file with "ApprovedTags"
        'table that just holds the list of approved tags within it.
        'Then choose the base save document to use as the "Approvedsavedoc"
        'Run this code and it will return a modified save document with the
        'Approved ellipseID's that can now be used within the TEM618 software.

        Dim dt2 As New DataTable
        Dim dt3 As New DataTable
        Dim strJetConn As String
        strJetConn = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim strDBConn As String
        strDBConn = Primary_Database

        Dim dbApprovedTags As List(Of String) = New List(Of String)
        Dim dbTableName As String = Nothing
        Dim dbMatched As Boolean = False
        Dim dbAddedSaveAlready As Boolean = False

        Dim dbopenfile As New OpenFileDialog With {
            .Filter = "Excel Workbook|*.xls|Excel Workbook|*.xlsx",
            .InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
        }

        Dim fileString As String
        If dbopenfile.ShowDialog = DialogResult.OK Then
            fileString = dbopenfile.FileName
        Else
            Exit Sub
        End If

        If fileString Like "*.xls*" Then


            Dim strDBConn2 As String = "Data Source =" & fileString & ";"
            Dim strXCONN2 As String
            If fileString Like "*.xls" Then
                strXCONN2 = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" & strDBConn2 & " Extended Properties = 'Excel 8.0;HDR=YES;IMEX=1';"
            Else
                strXCONN2 = "PROVIDER=Microsoft.ACE.OLEDB.12.0; " & strDBConn2 & "Extended Properties = 'Excel 12.0;HDR=YES;IMEX=1';"
            End If

            Using Connection As New OleDbConnection(strXCONN2)
                Connection.Open()
                Dim queryString As String = "SELECT * FROM [ApprovedTags$]"
                Try
                    da_Ellipse = New OleDbDataAdapter(queryString, Connection)
                    da_Ellipse.Fill(dt)

                Catch ex As Exception
                    MsgBox("No approved Tags within this workbook, no update has occurred")
                    Exit Sub
                End Try
                Connection.Close()
            End Using

        Else
            Exit Sub
        End If

        db_Ellipse = strJetConn & "Data Source =" & strDBConn

        For Each row In dt.Rows
            ' The Proposed_Plant_No values of the ApprovedTags sheet form the list each save's
            ' Plant_No is checked against.
            dbApprovedTags.Add(row("Proposed_Plant_No"))

        Next

        Dim saves As DataTable = Find_Saves()
        'Goes through each table in the primary database

        Using Connection As New OleDbConnection(db_Ellipse)
            Connection.Open()

            ' Column 2 of the Tables schema is TABLE_NAME. Lookup, attribute, reference and
            ' already approved tables are skipped, so only saves are compared.
            For i = 0 To saves.Rows.Count - 1

                'these are the tables that are not necessary
                If saves.Rows(i).Item(2).ToString = "Equip_Types" Or
                        saves.Rows(i).Item(2).ToString = "Equip_Existing" Or
                        saves.Rows(i).Item(2).ToString = "Process_Types" Then
                    Continue For
                ElseIf saves.Rows(i).Item(2).ToString Like "*_Attributes" Then
                    Continue For
                    'Any tables that start with "ref" are not necessary
                ElseIf saves.Rows(i).Item(2).ToString Like "Ref_*" Then
                    Continue For
                ElseIf saves.Rows(i).Item(2).ToString Like "Site_Table" Then
                    Continue For
                    'Any saved already approved saves are not necessary
                ElseIf saves.Rows(i).Item(2).ToString Like "*_Approved" Then
                    Continue For
                ElseIf saves.Rows(i).Item(2).ToString Like "TierTable" Then
                    Continue For
                End If

                'Name of the current save that is being analyzed
                dbTableName = saves.Rows(i).Item(2)

                'data table to give information
                Dim dbsavedoc = New DataTable

                'the initial query string selects all from one save
                Dim saveQueryString As String = "SELECT * FROM " & Bracket_Name(dbTableName)

                'pulls the current chosen save from the database list and places
                'into datatable dbsavedoc
                da_Ellipse = New OleDbDataAdapter(saveQueryString, Connection)
                da_Ellipse.Fill(dbsavedoc)

                'if the count is the same, check to see if all the ID's are there.
                If dbsavedoc.Rows.Count = dt.Rows.Count Then
                    ' A save is chosen only when its row count equals the approved list's and
                    ' every Plant_No is in that list. The first such table in schema order wins.
                    Dim match_count As Integer = 0
                    For Each row In dbsavedoc.Rows
                        If dbApprovedTags.Contains(row("Plant_No")) Then
                            match_count = match_count + 1
                        End If
                    Next

                    'And this means that every id checks out and the current
                    'save is determined to be approved and is therefore picked.
                    If match_count = dbsavedoc.Rows.Count Then
                        dbMatched = True
                        dt2 = dbsavedoc
                        Exit For

                    End If
                End If

            Next
            Connection.Close()
        End Using

        'after picking the save that is approved,
        'now essentially the same code from beginning takes the save doc and
        'inserts it into the existing equipment table to act as an attribute
        'The plant no needs to be changed to the ellipseID
        'This basically takes the ellipseID out of random tag numbers and
        'replaces the plant number with the ellipse, then resaves the document
        'With "_Approved" added on.
        If dbMatched = False Then
            MsgBox("No save matches approved tags, check saves")
            Exit Sub
        Else
            Using Connection As New OleDbConnection(db_Ellipse)
                Connection.Open()

                Using Command As New OleDbCommand

                    Command.Connection = Connection

                    'Finds the current number of equipment in the Existing
                    'equipment table for purposes of ID and EquipNo.
                    Dim queryString As String = "SELECT COUNT(*) FROM Equip_Existing"
                    da_Ellipse = New OleDbDataAdapter(queryString, Connection)
                    Dim dt_ex As DataTable = New DataTable
                    da_Ellipse.Fill(dt_ex)
                    Dim listcount As Integer = dt_ex.Rows(0)(0)

                    'Inserts the necessary fields that are needed.
                    'TEM618 can then take care of the rest.

                    Dim cols As String
                    cols = "(ID,Equip_No,Plant_No,Parent_Plant_No)"
                    Dim vals As String

                    ' listcount continues from the current row count, so 40 existing rows give the
                    ' first new ID "41". Rows whose save entry has Purpose "Dispose" are removed
                    ' from Equip_Existing by their proposed plant number instead of added.
                    For Each row In dt.Rows
                        Dim match_row = dt2.Select("Plant_no = '" + row("Proposed_Plant_No") + "'")
                        If match_row(0)("Purpose") <> "Dispose" Then

                            'Aligns necessary data into the executable SQL file.
                            listcount = listcount + 1
                            vals = "(?,?,?,?);"
                            Command.CommandText = "INSERT INTO Equip_Existing " & cols & " VALUES " & vals
                            Command.Parameters.Clear()
                            ' ID is passed as text built from listcount.
                            Command.Parameters.AddWithValue("@ID", listcount.ToString)
                            Command.Parameters.AddWithValue("@Equip_No", row("EllipseID").ToString)
                            Command.Parameters.AddWithValue("@Plant_No", row("Actual_Plant_No").ToString)
                            Command.Parameters.AddWithValue("@Parent_Plant_No", row("Parent_Plant_No").ToString)

                            Command.ExecuteNonQuery()
                        Else
                            'if it is being disposed then it is not brought over
                            'as an attribute
                            Command.CommandText = "DELETE FROM Equip_Existing WHERE Plant_No = ?;"
                            Command.Parameters.Clear()
                            Command.Parameters.AddWithValue("@Plant_No", row("Proposed_Plant_No").ToString)

                            Command.ExecuteNonQuery()

                        End If

                    Next
                End Using
                Connection.Close()

            End Using


            'This part replaces the plant number within the save to the
            'actual ellipseID, then deletes any that are not approved.
            For Each row In dt2.Rows

                ' Kept rows are marked "Modify" and take their Actual_Plant_No from the approved
                ' sheet in place of the proposed number.
                If row("Purpose") <> "Dispose" Then
                    Dim orig_id = dt.Select("Proposed_Plant_No = '" + row("Plant_No") + "'")
                    row("Purpose") = "Modify"

                    row("Plant_No") = orig_id(0)("Actual_Plant_No")
                Else
                    row.delete()
                End If

            Next

            ' Delete only marks the filled rows as Deleted, so the loop above can keep
            ' enumerating. AcceptChanges removes them here, before Load_save reads row values;
            ' reading a Deleted row would throw.
            dt2.AcceptChanges()

            ' The new table gets the "_Approved" suffix, which the skip list above excludes from
            ' later approval runs.
            If Not Load_save(dt2, dbTableName + "_Approved", db_Ellipse) Then Exit Sub

            MsgBox("Save " & dbTableName & " has been resaved as " & dbTableName & "_Approved")

        End If


    End Sub

    Private Sub Import_but_Click(sender As Object, e As EventArgs) Handles Import_but.Click
        'Imports a database export from the initiator's package. Constrained
        'To Excel formats, so if file is otherwise, then program will send
        'a message to pick the correct filetype to place into the database
        'as a import.

        'This is essentially a test to see if the program can import
        'an save off of another user. This will need a save off of the
        'same database as the current one, so that connection will activate.

        Dim strJetConn As String
        strJetConn = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim strDBConn As String
        strDBConn = Primary_Database

        Dim dt As New DataTable
        Dim fileString As String
        Dim da_Ellipse As OleDbDataAdapter
        Dim dt2 As New DataTable

        Dim dbopenfile As New OpenFileDialog With {
            .Filter = "Excel Workbook|*.xls|Excel Workbook|*.xlsx",
            .InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
        }

        If dbopenfile.ShowDialog = DialogResult.OK Then
            fileString = dbopenfile.FileName
        Else
            Exit Sub
        End If

        strDBConn = strJetConn & "Data Source =" & strDBConn

        If fileString Like "*.xls*" Then
            Dim strDBConn2 As String = "Data Source =" & fileString & ";"
            Dim strXCONN2 As String
            If fileString Like "*.xls" Then
                strXCONN2 = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" & strDBConn2 & " Extended Properties = 'Excel 8.0;HDR=YES;IMEX=1';"
            Else
                strXCONN2 = "PROVIDER=Microsoft.ACE.OLEDB.12.0; " & strDBConn2 & "Extended Properties = 'Excel 12.0;HDR=YES;IMEX=1';"
            End If
            'First lets load the saved data into a datatable to be read.
            Using Connection As New OleDbConnection(strXCONN2)
                Connection.Open()
                Dim queryString As String = "SELECT * FROM [Tags$]"
                Try
                    da_Ellipse = New OleDbDataAdapter(queryString, Connection)
                    da_Ellipse.Fill(dt2)

                Catch ex As Exception
                    MsgBox("No Tags within this Document, save cannot be created")
                    Exit Sub
                End Try
                Connection.Close()
            End Using
        Else
            GoTo Bad_file
        End If

        Dim dt_tbls As DataTable = Find_Saves()

        Dim prompt As String = "Enter a name for the save for your reference: "

        Dim saveName As String = InputBox(prompt, "Save As", "", Location.X + Width / 2, Location.Y + Height / 2)

        ' The duplicate-name check runs before the empty check; both return without writing
        ' anything.
        For Each row In dt_tbls.Rows
            If row(2) = saveName Then
                MsgBox("Invalid Save; Save name already exists")
                Exit Sub
            End If
        Next

        ' InputBox returns an empty string on Cancel, so Cancel ends here. Brackets are refused
        ' here because Bracket_Name would throw on them inside Load_save.
        If saveName = "" OrElse saveName.IndexOfAny(New Char() {"["c, "]"c}) >= 0 Then
            MsgBox("Enter Valid Name")
            Exit Sub
        Else
            If Load_save(dt2, saveName, strDBConn) Then MsgBox("Save has been imported as: " & saveName)
            Exit Sub
        End If

Bad_file:
        MsgBox("Inappropriate file chosen, select an Excel file (.xls, .xlsx)")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes dt as a table named str into the database of dbCon. str and every column name pass
    ''' through Bracket_Name, which throws on brackets. A table that cannot be created, such as
    ''' one whose name is taken, is reported and False returned with nothing written.
    ''' </summary>
    Private Function Load_save(ByVal dt As DataTable, ByVal str As String, ByVal dbCon As String) As Boolean
        'This can be placed back into the search so that it creates a new
        'table in the database, that is a loaded save for future searches


        Using Connection As New OleDbConnection(dbCon)
            Connection.Open()

            Dim csql As String
            Dim isql As String
            Using Command As New OleDbCommand

                Command.Connection = Connection

                'uses the datatable information to create a 'create table'
                'string that allows for the loading of data as a table
                'into the database.
                csql = "("
                ' Builds the column list for CREATE TABLE: the first column is COUNTER and the
                ' rest are varchar(255). For columns A, B, C this gives "([A] COUNTER, [B]
                ' varchar(255), [C] varchar(255));". With a single column the last-column branch
                ' wins, so that column is varchar(255) with no COUNTER.
                For c = 0 To dt.Columns.Count - 1
                    If c = dt.Columns.Count - 1 Then
                        csql = csql & Bracket_Name(dt.Columns(c).ColumnName) & " varchar(255));"

                    ElseIf c = 0 Then
                        csql = csql & Bracket_Name(dt.Columns(c).ColumnName) & " COUNTER, "
                    Else
                        csql = csql & Bracket_Name(dt.Columns(c).ColumnName) & " varchar(255), "
                    End If

                Next

                Dim tableName As String = Bracket_Name(str)

                Command.CommandText = "CREATE TABLE " & tableName & " " & csql

                Try
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Return False
                End Try

                'and then to insert all the rows, inserts the datatable
                'information into the table, called saveName for reference.

                For Each row In dt.Rows
                    isql = "("
                    Command.Parameters.Clear()

                    ' One placeholder per column, so for three columns isql ends as "(?, ?, ?);".
                    ' This matches the three parameters added in the same pass.
                    For i = 0 To dt.Columns.Count - 1
                        If i = dt.Columns.Count - 1 Then
                            isql = isql & "?);"
                        Else
                            isql = isql & "?, "
                        End If
                        ' OleDb binds ? placeholders by position and ignores parameter names, so
                        ' parameters must be added in column order. Every value is passed as text.
                        Command.Parameters.AddWithValue("@p" & i.ToString, row(i).ToString)
                    Next

                    Command.CommandText = "INSERT INTO " & tableName & " VALUES " & isql

                    Command.ExecuteNonQuery()
                Next

            End Using
            Connection.Close()
        End Using

        Return True
    End Function


    Private Sub Delete_tbl(ByVal tbl_name As String)
        'deletes the unused tables

        Dim strJetConn = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim strDBConn As String = Primary_Database
        Dim strConn As String = "Data Source =" & strDBConn
        Dim connectionString As String = strJetConn & strConn

        Using Connection As New OleDbConnection(connectionString)
            Connection.Open()

            Using Command As New OleDbCommand

                Command.Connection = Connection
                Command.CommandType = CommandType.Text
                Try
                    ' Bracket_Name runs inside the Try, so a name with brackets is reported in the
                    ' message box instead of escaping.
                    Command.CommandText = "DROP TABLE " & Bracket_Name(tbl_name) & ";"
                    Command.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End Using
            Connection.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Nothing is refused as well. For example, "Pump List" becomes "[Pump List]".
    ''' </summary>
    Private Shared Function Bracket_Name(ByVal name As String) As String
        'Jet has no escape for brackets inside a bracketed name.
        If name Is Nothing OrElse name.IndexOfAny(New Char() {"["c, "]"c}) >= 0 Then
            Throw New ArgumentException("Invalid table or column name: " & name)
        End If
        Return "[" & name & "]"
    End Function
End Class
