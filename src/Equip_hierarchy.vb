' Shows a form where the user picks a site from a type-ahead combo box and then sees that site's
' equipment as a tree. On load, every Site_table row is read once into dt_SiteNames. Typing
' filters those rows into a new table bound to the box, and leaving the box settles on a match.
' The Go button reads the site's Equip_Existing rows, and AddNodes links them downward through
' Parent_Plant_No. The startup flag keeps filtering off until loading ends, and the handlers
' detach CB_typing while they change the box's text.
Imports System.Data.OleDb
Public Class Equip_hierarchy
    Public Primary_Database As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
    Public site_N As String = Nothing
    Public dt_assets As New DataTable
    Public dt_SiteNames As New DataTable
    ''' <summary>
    ''' Stays True during Equip_hierarchy_Load so that text set on Site_list there does not run the
    ''' filter in CB_typing.
    ''' </summary>
    Public startup As Boolean = True
    Private Sub Equip_hierarchy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '--- Set the connection to the Access Database ---'
        Dim PROVIDER As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim DATA_FILE As String = Primary_Database
        Dim Source As String = "Data Source =" & DATA_FILE

        '--- Site_table - populating the site combo box ---'
        Dim SQL_S As String = "SELECT * FROM Site_table;"
        Using Conn_s As New OleDbConnection(PROVIDER & Source)
            Try
                Conn_s.Open()
                Dim DA_s As New OleDbDataAdapter(SQL_S, Conn_s)
                ' Filled once; CB_typing copies matching rows from this table instead of querying
                ' the database again.
                DA_s.Fill(dt_SiteNames)
            Catch ex As Exception
                MsgBox(ex.Message)
                ' On failure the form keeps its default colours and startup stays True, so typing
                ' never filters.
                Return
            End Try
            Conn_s.Close()
        End Using
        '--- set the form colours ---'
        Me.BackColor = Color.FromArgb(93, 151, 50)
        Asset_list.BackColor = Color.FromArgb(140, 198, 63)

        ' Only the form's top-level controls are styled; controls inside containers keep their own
        ' colours.
        For Each ctrl As Control In Controls
            ' Set Font color
            With ctrl
                If TypeOf ctrl Is Button Then
                    .ForeColor = Color.Black
                    .BackColor = Color.FromArgb(230, 231, 232)
                ElseIf TypeOf ctrl Is ComboBox Then
                    .ForeColor = Color.Black
                ElseIf TypeOf ctrl Is TreeView Then
                    .ForeColor = Color.White
                    .Font = New Font(.Font.FontFamily, 12.0, FontStyle.Regular)
                Else
                    .ForeColor = Color.White
                End If
            End With
        Next
        Dim screenWidth, screenHeight As Integer
        screenWidth = 2413
        screenHeight = 1313
        Dim w As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim h As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim widthRatio As Double = w / screenWidth
        Dim heightRatio As Double = h / screenHeight
        Me.CenterToScreen()

        ' Prompt text; CB_leave ignores text containing "Enter", so leaving the box with this
        ' prompt selects nothing.
        Me.Site_list.Text = "---- Enter Site Details ----"

        startup = False
    End Sub


    Private Sub CB_focus(sender As Object, e As EventArgs) Handles Site_list.Click
        Dim cb As ComboBox = CType(sender, ComboBox)
        With cb
            ' Clearing the text fires CB_typing with empty text, whose '**' pattern lists every
            ' site.
            If .DisplayMember <> "" Or .Text <> "" Then .Text = ""
            .DroppedDown = True
        End With
    End Sub
    Private Sub CB_leave(sender As Object, e As EventArgs) Handles Site_list.Leave
        Try
            With Site_list
                If .Text = Nothing Or .Text = "" Or .Text Like "*Enter*" Then Exit Sub
                ' Detached so that setting SelectedIndex below does not rerun the filter and
                ' rebind the list.
                RemoveHandler Site_list.TextChanged, AddressOf CB_typing
                Dim dt As DataTable = CType(.DataSource, DataTable)
                ' Matches sites whose Site_Desc contains the typed text anywhere. When more than
                ' one site matches, or one matches typed text, the first is selected.
                Dim dr_selected() As DataRow = dt.Select(String.Format("Site_Desc LIKE '*{0}*'", Site_list.Text))
                If dr_selected.Count > 1 Or (dr_selected.Count = 1 And .SelectedIndex = -1) Then
                    .SelectedIndex = 0
                End If
                AddHandler Site_list.TextChanged, AddressOf CB_typing
            End With
        Catch x As ArgumentOutOfRangeException
            ' Drops the binding and puts focus back on the box so the user must choose again.
            Dim cb As ComboBox = CType(sender, ComboBox)
            MsgBox("Invalid selection, choose from list.")
            cb.DroppedDown = False
            cb.DataSource = Nothing
            cb.Select()
            AddHandler Site_list.TextChanged, AddressOf CB_typing
        Catch y As Exception
            MsgBox(y.Message)
            ' Reattaches the handler that was removed before the exception.
            AddHandler Site_list.TextChanged, AddressOf CB_typing
        End Try
    End Sub
    Private Sub CB_typing(sender As Object, e As EventArgs) Handles Site_list.TextChanged
        Try
            If Not startup Then
                ' Clone copies only the columns, so dt_temp starts empty and receives just the
                ' matching rows.
                Dim dt_temp As DataTable = dt_SiteNames.Clone()

                If Is_Pick(Site_list) Then Exit Sub
                With Site_list
                    'this code looks up text entered and returns all items in the dataset containing the value typed
                    RemoveHandler Site_list.TextChanged, AddressOf CB_typing
                    .DroppedDown = True
                    Dim typed As String = .Text
                    ' Typing "ton" keeps each site whose Site_Desc contains "ton" anywhere; empty
                    ' text gives '**', which keeps all rows.
                    Dim drs() As DataRow = dt_SiteNames.Select(String.Format("Site_Desc LIKE '*{0}*'", typed))
                    For Each dr As DataRow In drs
                        dt_temp.ImportRow(dr)
                    Next
                    ' Site_Code becomes the SelectedValue that Go_button_Click reads as the site.
                    .ValueMember = "Site_Code"
                    .DisplayMember = "Site_Desc"
                    ' Rebinding changes the box text, so the index is cleared, the typed text is
                    ' restored and the caret is moved to its end so typing can continue.
                    .DataSource = dt_temp
                    .SelectedIndex = -1
                    .Text = typed
                    .SelectionStart = .Text.Length
                    Me.Cursor = Cursors.Default
                    AddHandler Site_list.TextChanged, AddressOf CB_typing
                End With
            End If
        Catch x As InvalidExpressionException
            MsgBox("Syntax error" & vbLf & x.Message)
            AddHandler Site_list.TextChanged, AddressOf CB_typing
        End Try
    End Sub
    ''' <summary>
    ''' Builds the tree recursively. With no Parent_ID it adds the site's root node; otherwise it
    ''' adds each row whose Parent_Plant_No equals Parent_ID and descends into it. Site is used only
    ''' on the root call.
    ''' </summary>
    Private Sub AddNodes(ByVal nodes As TreeNodeCollection, ByVal table As DataTable, ByVal Parent_ID As String, ByVal Site As String)
        Dim SQL_Select As String
        Dim dr As DataRow()
        If Parent_ID = Nothing Then
            Try
                dr = table.Select("Plant_No = '" & Site & "'")
                ' The label joins the code and the first matching Equip_Desc1, e.g. "AB12 || Main
                ' yard". With no matching row, dr(0) throws and the Catch runs.
                Dim child As TreeNode = nodes.Add(Site, Site & " || " & dr(0).Field(Of String)("Equip_Desc1"), 0)
                child.Tag = Site
                AddNodes(child.Nodes, table, Site, Nothing)
            Catch ex As Exception
                MsgBox("Site not found - creating new site with: " & Site)
                ' The fallback root is a bare node labelled with the site code and has no
                ' children.
                Asset_list.Nodes.Add(Site)
            End Try

        Else
            SQL_Select = "Parent_Plant_No = '" & Parent_ID & "'"
            dr = table.Select(SQL_Select)

            Try
                For Each child_row As DataRow In dr
                    Dim nN As String = child_row.Field(Of String)("Plant_No")
                    Dim child As TreeNode = nodes.Add(nN, child_row.Field(Of String)("Plant_no") & " || " & child_row.Field(Of String)("Equip_Desc1"), 0)
                    child.Tag = child_row.Field(Of String)("Plant_no")
                    ' Each child's Plant_No becomes the parent ID for the next level, so the tree
                    ' follows the Plant_No to Parent_Plant_No links.
                    AddNodes(child.Nodes, table, nN, Nothing)
                Next
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    Private Sub Return_Click(sender As Object, e As EventArgs) Handles Return_but.Click
        Dim Menu As New Main_Menu
        Main_Menu.Show()
        Me.Close()
    End Sub

    Private Sub Go_button_Click(sender As Object, e As EventArgs) Handles Go_button.Click
        Try
            ' Removes the previous site's root; on an empty tree Nodes(0) throws, and the empty
            ' Catch ignores it.
            If Not Asset_list.Nodes(0) Is Nothing Then
                Asset_list.Nodes(0).Remove()
            End If
        Catch ex As Exception

        End Try

        Dim Site As String = Site_list.SelectedValue
        If Site Is Nothing Then
            ' With no bound item selected, the code is the text before the first hyphen, e.g.
            ' "AB12-North" gives "AB12". Text with no hyphen gives -1 and is rejected.
            Dim s_N As Integer = InStr(Site_list.Text, "-") - 1
            If s_N < 0 Then
                MsgBox("Invalid selection, choose from list.")
                Exit Sub
            End If
            Site = Microsoft.VisualBasic.Left(Site_list.Text, s_N)
        End If
        Dim PROVIDER As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim DATA_FILE As String = Primary_Database
        Dim Source As String = "Data Source =" & DATA_FILE

        ' This local table hides the dt_assets field, so each click starts empty and the field is
        ' never filled.
        Dim dt_assets As New DataTable
        Dim SQL_select As String = "SELECT ID, Plant_No, Equip_Desc1, Equip_Desc2, Parent_Plant_No FROM Equip_Existing WHERE Site = ?"

        Using conn As New OleDbConnection(PROVIDER & Source)
            Try
                conn.Open()
                Dim DA As New OleDbDataAdapter(SQL_select, conn)
                ' OleDb binds "?" placeholders by position, so only the order of added parameters
                ' matters, not the name.
                DA.SelectCommand.Parameters.AddWithValue("@Site", Site)
                DA.Fill(dt_assets)

            Catch ex As Exception
                MsgBox(ex.Message)
                Return
            End Try
            conn.Close()
        End Using
        ' Passing Nothing as Parent_ID makes AddNodes start from the site's own row.
        AddNodes(Asset_list.Nodes, dt_assets, Nothing, Site)
    End Sub
End Class
