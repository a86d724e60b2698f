' Lists the save tables in the Access database beside the program as clickable labels, a page at a
' time. A clicked name goes to the attribute editor, the export window or table deletion, chosen
' by the shared Sender_, which must be set before the form loads. Loading reads the table list
' through Find_Saves, drops fixed and reference tables, scales the controls to the screen and lays
' out the first page. Paging keeps page start indexes in Pg_numbs, which N_Button and P_Button
' move through. After a deletion, Refresh_lbls rebuilds the list and returns to the first page.
Imports System.Data.OleDb

Public Class Attribute_Load_Picker
    Public Primary_Database As String = System.AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
    Public Saves As New ArrayList
    Event Chosen_save(txt As String)
    ''' <summary>
    ''' Read on load to choose the Return action, and on each click to choose the action;
    ''' "Attribute", "Export" and "Delete Button" are the values acted on.
    ''' </summary>
    Public Shared Sender_ As String
    Public Shared Possibilities As System.Data.EnumerableRowCollection(Of DataRow)
    Private Sub Attribute_Load_Picker_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.BackColor = Color.FromArgb(93, 151, 50)
        Dim data_tb As DataTable = Find_Saves()

        For V = 0 To data_tb.Rows.Count - 1
            ' Item(2) is the TABLE_NAME column of the OLE DB Tables schema. Without wildcards,
            ' Like matches exactly, so only Site_Table and TierTable themselves are dropped,
            ' together with the four named tables, any name ending "_Attributes" and any starting
            ' "Ref_".
            If data_tb.Rows(V).Item(2).ToString = "Equip_Types" Or data_tb.Rows(V).Item(2).ToString = "Equip_Existing" Or data_tb.Rows(V).Item(2).ToString = "Process_Types" Or data_tb.Rows(V).Item(2).ToString = "Attribute_Template" Then

            ElseIf data_tb.Rows(V).Item(2).ToString Like "*_Attributes" Or data_tb.Rows(V).Item(2).ToString Like "Ref_*" Then

            ElseIf data_tb.Rows(V).Item(2).ToString Like "Site_Table" Then

            ElseIf data_tb.Rows(V).Item(2).ToString Like "TierTable" Then
            Else
                Saves.Add(data_tb.Rows(V).Item(2).ToString)
            End If
        Next
        ' Controls are scaled from this design size; a 1920-wide working area gives 1920 / 2413 =
        ' 0.796, which is raised to 0.8, and the height ratio is then forced to 0.8 as well.
        Dim Width_base As Integer = 2413
        Dim Height_base As Integer = 1313
        Dim width As Integer = Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Dim height As Integer = Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        Dim Width_ratio As Double = width / Width_base
        Dim Height_Ratio As Double = height / Height_base
        If Width_ratio < 0.8 Then
            Width_ratio = 0.8
            Height_Ratio = 0.8
        End If

        With GB1
            .Width *= Width_ratio
            .Height *= Height_Ratio
            ' The group box keeps its X position; only Y is scaled, unlike the buttons below.
            .Location = New Point(.Location.X, .Location.Y * Height_Ratio)
            .BackColor = Color.FromArgb(93, 151, 50)
            .ForeColor = Color.White
        End With

        With N_Button
            .Width *= Width_ratio
            .Height *= Height_Ratio
            .Location = New Point(.Location.X * Width_ratio, .Location.Y * Height_Ratio)
        End With

        With P_Button
            .Width *= Width_ratio
            .Height *= Height_Ratio
            .Location = New Point(.Location.X * Width_ratio, .Location.Y * Height_Ratio)
        End With
        With Return_butt
            .Width *= Width_ratio
            .Height *= Height_Ratio
            .Location = New Point(.Location.X * Width_ratio, .Location.Y * Height_Ratio)
        End With

        'First Label
        Pg_numbs.Add(0)
        ' Labels sit 50 pixels apart from y = 50. With a GB1 height of 400, the label at 400 would
        ' pass 388, so labels 0 to 6 are shown and 7 is recorded as the next page's start.
        Dim pos As Integer = 50
        N_Button.Visible = False
        P_Button.Visible = False

        For U As Integer = 0 To Me.Saves.Count - 1
            If pos > (GB1.Height - 12) Then
                Pg_numbs.Add(U)
                N_Button.Visible = True
                Exit For
            End If

            Dim Newlbl As New Label With {
            .Text = Me.Saves(U),
            .Location = New Point(20, pos),
            .AutoSize = True,
            .ForeColor = Color.White,
            .Cursor = Cursors.Hand}
            pos += 50
            GB1.Controls.Add(Newlbl)
            AddHandler Newlbl.Click, AddressOf Passvalue

        Next

        Me.CenterToScreen()
        Me.MinimumSize = Me.Size

        ' When opened for deletion, Return only closes this window; otherwise it goes back to a
        ' new main menu.
        If Sender_ <> "Delete Button" Then
            AddHandler Return_butt.Click, AddressOf Return_butt_Click
        Else

            AddHandler Return_butt.Click, AddressOf Return_opts
            Return_butt.Text = "Return"

        End If


        For Each bbb As Button In Controls.OfType(Of Button)()
            bbb.BackColor = Color.FromArgb(230, 231, 232)
        Next

    End Sub
    Function Find_Saves()
        Dim oledbconn As New OleDbConnection
        oledbconn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Primary_Database
        ' Element 3 of the restrictions is TABLE_TYPE, so only user tables are listed, not views
        ' or system tables.
        Dim Restrict(3) As String
        Restrict(3) = "Table"
        oledbconn.Open()
        Dim data_tb As DataTable = oledbconn.GetSchema("Tables", Restrict)
        oledbconn.Close()
        Return data_tb
    End Function
    Private Sub Passvalue(sender As Object, e As EventArgs)

        Dim tbl_name As Label = DirectCast(sender, Label)
        If Sender_ = "Attribute" Then
            AttributeManager.Open_()
            ' Open_ must run first, because _int invokes on the form that Open_ creates.
            AttributeManager._int(tbl_name.Text)
            Me.Close()
        ElseIf Sender_ = "Export" Then
            ' The name is stored on the export window before it is opened.
            Export_Window.lbl = tbl_name.Text
            ExportManager.Open_Win()
            Me.Close()
        ElseIf Sender_ = "Delete Button" Then

            If MsgBox("Are you sure you wish to delete " & tbl_name.Text & " from your save list?" & vbLf & vbLf & "WARNING: This action cannot be undone.",
                      MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' The message shows only when the drop succeeds; the list is rebuilt either way.
                If Delete_tbl(tbl_name.Text) Then MsgBox(tbl_name.Text & " has been deleted.")

                Refresh_lbls()

            Else
                MsgBox("No saves were deleted")
            End If

        End If


    End Sub


    ''' <summary>
    ''' True when the table was dropped.
    ''' </summary>
    Private Function Delete_tbl(tbl_name As String) As Boolean

        ' A closing bracket would end the bracketed name in the DROP statement, so such names are
        ' refused with False.
        If tbl_name Is Nothing OrElse tbl_name.Contains("]") Then
            Return False
        End If

        Dim s As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim dbPath As String = Primary_Database
        Dim s1 As String = "Data Source =" & dbPath
        Dim connectionString As String = s & s1

        Using drop_connection As New System.Data.OleDb.OleDbConnection(connectionString)
            drop_connection.Open()

            'define drop command
            Using cmdDropTable As New System.Data.OleDb.OleDbCommand()
                cmdDropTable.Connection = drop_connection
                cmdDropTable.CommandType = CommandType.Text
                cmdDropTable.CommandText = "DROP TABLE [" & tbl_name & "];"

                ' On failure the error is shown and False is returned, and the Using blocks still
                ' dispose the command and connection.
                Try
                    cmdDropTable.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Return False
                End Try

            End Using
            drop_connection.Close()
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Repeats the load filter and first-page layout, resetting Pg_numbs to hold only 0.
    ''' </summary>
    Private Sub Refresh_lbls()
        GB1.Controls.Clear()
        Saves.Clear()
        Dim data_tb As DataTable = Find_Saves()
        For V = 0 To data_tb.Rows.Count - 1
            If data_tb.Rows(V).Item(2).ToString = "Equip_Types" Or data_tb.Rows(V).Item(2).ToString = "Equip_Existing" Or data_tb.Rows(V).Item(2).ToString = "Process_Types" Or data_tb.Rows(V).Item(2).ToString = "Attribute_Template" Then

            ElseIf data_tb.Rows(V).Item(2).ToString Like "*_Attributes" Or data_tb.Rows(V).Item(2).ToString Like "Ref_*" Then

            ElseIf data_tb.Rows(V).Item(2).ToString Like "Site_Table" Then

            ElseIf data_tb.Rows(V).Item(2).ToString Like "TierTable" Then
            Else
                Saves.Add(data_tb.Rows(V).Item(2).ToString)
            End If
        Next
        Pg_numbs.Clear()
        Pg_numbs.Add(0)
        Dim pos As Integer = 50
        N_Button.Visible = False
        P_Button.Visible = False

        For U As Integer = 0 To Me.Saves.Count - 1
            If pos > (GB1.Height - 12) Then
                Pg_numbs.Add(U)
                N_Button.Visible = True
                Exit For

            End If

            Dim Newlbl As New Label With {
            .Text = Me.Saves(U),
            .Location = New Point(20, pos),
            .AutoSize = True,
            .ForeColor = Color.White,
            .Cursor = Cursors.Hand}
            pos += 50
            GB1.Controls.Add(Newlbl)
            AddHandler Newlbl.Click, AddressOf Passvalue
        Next

    End Sub
    ''' <summary>
    ''' Page starts: the last entry is the next page's start and the entry two before it is the
    ''' previous page's start. With 20 saves at 7 a page, loading gives [0, 7] and Next gives [0, 7,
    ''' 14].
    ''' </summary>
    Public Pg_numbs As New List(Of Integer)
    Private Sub N_Button_Click(sender As Object, e As EventArgs) Handles N_Button.Click
        N_Button.Visible = False
        P_Button.Visible = True
        GB1.Controls.Clear()
        Dim pos As Integer = 50

        ' Starts at the last recorded index, the first save not yet shown.
        For U As Integer = Pg_numbs(Pg_numbs.Count - 1) To Me.Saves.Count - 1
            If pos > (GB1.Height - 12) Then
                Pg_numbs.Add(U)
                N_Button.Visible = True
                Exit For
            End If

            Dim Newlbl As New Label With {
            .Text = Me.Saves(U),
            .Location = New Point(20, pos),
            .AutoSize = True,
            .ForeColor = Color.White,
            .Cursor = Cursors.Hand}
            pos += 50
            GB1.Controls.Add(Newlbl)
            AddHandler Newlbl.Click, AddressOf Passvalue
            If U = (Saves.Count - 1) Then
                ' Once the last save is placed, 1300 is appended so the list again ends two
                ' entries past the current page's start; with 10 saves, [0, 7] becomes [0, 7,
                ' 1300].
                Pg_numbs.Add(1300)
            End If

        Next
    End Sub
    Private Sub P_Button_Click(sender As Object, e As EventArgs) Handles P_Button.Click
        N_Button.Visible = False
        P_Button.Visible = True
        GB1.Controls.Clear()
        Dim pos As Integer = 50
        ' Count - 3 gives the previous page's start; from [0, 7, 14] that is 0.
        For U As Integer = Pg_numbs(Pg_numbs.Count - 3) To Me.Saves.Count - 1
            If pos > (GB1.Height - 12) Then
                ' Previous is hidden once the page being shown is the first.
                If Pg_numbs(Pg_numbs.Count - 3) = 0 Then
                    P_Button.Visible = False
                End If
                ' The two trailing entries are dropped and U is added, so [0, 7, 14] becomes [0,
                ' 7].
                Pg_numbs.RemoveAt(Pg_numbs.Count - 1)
                Pg_numbs.RemoveAt(Pg_numbs.Count - 1)
                ' Guards the list against being left empty.
                If Pg_numbs.Count = 0 Then
                    Pg_numbs.Add(0)
                End If

                Pg_numbs.Add(U)
                N_Button.Visible = True
                Exit For
            End If

            Dim Newlbl As New Label With {
            .Text = Me.Saves(U),
            .Location = New Point(20, pos),
            .AutoSize = True,
            .ForeColor = Color.White,
            .Cursor = Cursors.Hand}
            pos += 50
            GB1.Controls.Add(Newlbl)
            AddHandler Newlbl.Click, AddressOf Passvalue

        Next
    End Sub
    Private Sub Return_butt_Click(sender As Object, e As EventArgs)

        Dim menu As New Main_Menu
        menu.Show()
        Me.Close()
    End Sub
    Private Sub Return_opts()
        Me.Close()
    End Sub
End Class
