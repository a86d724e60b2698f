' Edits the attribute values of plant records held in a Jet (.mdb) database. Define_Save loads one
' save table together with the attribute definitions and the restriction list, then files each
' plant number under a group node in TreePlant. Selecting a plant lays out one editor per
' mandatory or optional attribute through Show_attributes and AttrList, paging across columns with
' Next Page and Previous Page buttons. Each editor writes its text back into Attribute_holder
' through Commit_Data, and the save handler replaces the whole save table with Attribute_holder
' inside one transaction. The lookup lists for AR attributes come from 27 tables read into ds when
' the form loads.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.IO

Public Class AttributeGrabber
    ''' <summary>
    ''' Path of the Jet database beside the executable; Retrieve, Site_Finder and the save handler
    ''' each open their own connection to it.
    ''' </summary>
    Public Primary_Database As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
    ''' <summary>
    ''' Save name last passed to Define_Save; Retrieve copies it into Current_Save, which names the
    ''' table the save handler empties and refills, even when loading failed.
    ''' </summary>
    Public Chosen_Save As String = Nothing
    Public Current_Save As String = Nothing
    ''' <summary>
    ''' Rows of Equip_Attributes, one per equipment group, keyed by the ACR column with the group
    ''' name in column 1; a cell holding "M" or "O" marks that column's attribute as mandatory or
    ''' optional for the group, and the column names double as editor Tags.
    ''' </summary>
    Public DT_Attributes As New DataTable
    ''' <summary>
    ''' Working copy of the loaded save, one row per plant keyed by Plant_No; editors write into it,
    ''' ImportExcelView can refill it and the save handler writes every row back.
    ''' </summary>
    Public Attribute_holder As New DataTable
    ''' <summary>
    ''' Rows appended to Attribute_holder after each Excel import.
    ''' </summary>
    Public deleteItemHolder As New DataTable
    ''' <summary>
    ''' Top of the next attribute editor in the Attributes panel; AttrList moves it down by
    ''' Posy_step and resets it when a column fills.
    ''' </summary>
    Public Posy As Integer
    Public Posy_max As Integer
    Public Posy_step As Integer
    ''' <summary>
    ''' Left edge of the current editor column; AttrList moves it right by Posx_step on each column
    ''' wrap.
    ''' </summary>
    Public Posx As Integer
    Public Posx_step As Integer
    ''' <summary>
    ''' Plant number, taken from the node text, whose attributes are shown; Commit_Data and
    ''' Show_attributes find the plant's row by it.
    ''' </summary>
    Public Current_Selection As String = Nothing
    ''' <summary>
    ''' Nodes found with the previous selection's text, which are recoloured white when another
    ''' plant is picked.
    ''' </summary>
    Public old_selection As New List(Of TreeNode)
    Public Site_Name As String = ""
    ''' <summary>
    ''' Column names of the editors laid out since the last plant selection; Commit_Data copies only
    ''' controls whose Tag is in this list.
    ''' </summary>
    Public Attr_Names As New List(Of String)
    ''' <summary>
    ''' Set by every commit and every import and cleared by a successful save; the return menu
    ''' offers to save only while it is set.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Set before a page is laid out, so that AttrList records the first shown attribute's column
    ''' in Pg_starts and keeps that attribute at the top position.
    ''' </summary>
    Public First_attribute As Boolean = False
    ''' <summary>
    ''' Form size captured at the end of Load, which Attr_resizing restores when the form is
    ''' maximized.
    ''' </summary>
    Public formW As Integer = 0
    Public formH As Integer = 0
    Public file_name As String = "Temp_File"
    ''' <summary>
    ''' Excel instance; this form only quits it, hides it and counts its workbooks, and every use
    ''' here is guarded by ?. or a Try.
    ''' </summary>
    Public xl As Microsoft.Office.Interop.Excel.Application
    '---------tables from database to make data relationship-------------
    Public AR1_T As New DataTable("AR1")
    Public AR2_T As New DataTable("AR2")
    Public AR3_T As New DataTable("AR3")
    Public AR4_T As New DataTable("AR4")
    Public AR5_T As New DataTable("AR5")
    Public AR6_T As New DataTable("AR6")
    Public AR7_T As New DataTable("AR7")
    Public AR8_T As New DataTable("AR8")
    Public AR9_T As New DataTable("AR9")
    Public AR10_T As New DataTable("AR10")
    Public AR11_T As New DataTable("AR11")
    Public AR12_T As New DataTable("AR12")
    Public AR13_T As New DataTable("AR13")
    Public AR14_T As New DataTable("AR14")
    Public AR15_T As New DataTable("AR15")
    Public AR16_T As New DataTable("AR16")
    Public AR17_T As New DataTable("AR17")
    Public AR18_T As New DataTable("AR18")
    Public AR19_T As New DataTable("AR19")
    Public AR20_T As New DataTable("AR20")
    Public AR21_T As New DataTable("AR21")
    Public AR22_T As New DataTable("AR22")
    Public AR23_T As New DataTable("AR23")
    Public AR24_T As New DataTable("AR24")
    Public AR25_T As New DataTable("AR25")
    Public AR26_T As New DataTable("AR26")
    Public AR27_T As New DataTable("AR27")
    '------------------------------------------------------------------
    Public Ref_Restriction As New DataTable
    ''' <summary>
    ''' Scale of the screen's working area to the 2413 x 1313 design size, set in Load and used for
    ''' every position and size computed later.
    ''' </summary>
    Public xRatio As Double
    Public YRatio As Double
    ''' <summary>
    ''' Column index that the Next Page button resumes from.
    ''' </summary>
    Public NP_StartAttribute As Integer
    Public PP_StartAttribute As Integer
    ''' <summary>
    ''' Column index of the first attribute of each page shown, in the order shown; Previous Page
    ''' pops entries from it.
    ''' </summary>
    Public Pg_starts As New List(Of Integer)
    ''' <summary>
    ''' Holds AR1_T to AR27_T in that order; Load fills table n-1 from ARn, and AttrList binds a
    ''' combo to the table whose name matches the first word of an AR column.
    ''' </summary>
    Public ds As New DataSet

    ''' <summary>
    ''' Scales the designed layout to the screen, sets the anchors, fills the AR lookup tables and
    ''' sets the starting grid positions; formW and formH are taken only after all the scaling.
    ''' </summary>
    Private Sub AttributeGrabber_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ChangesMade = False
        Me.BackColor = Color.FromArgb(93, 151, 50)
        ' Design size the layout was built for. Example: a 1920 x 1040 working area gives an
        ' xRatio of about 0.796 and a YRatio of about 0.792.
        Dim Original_Width As Integer = 2413
        Dim Original_Height As Integer = 1313
        Dim Current_Width As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim Current_Height As Integer = Screen.PrimaryScreen.WorkingArea.Height
        xRatio = Current_Width / Original_Width
        YRatio = Current_Height / Original_Height
        ' Only YRatio is tested. Below 0.6 both ratios become 0.6, so on a 1280 x 720 area (YRatio
        ' about 0.548) xRatio is also raised to 0.6 from about 0.530.
        If YRatio < 0.6 Then
            YRatio = 0.6
            xRatio = 0.6
        End If
        Dim fontsz_normal As Single
        Dim fontsz_smaller As Single
        Dim fontsz_larger As Single
        Dim fontsz_extralarge As Single
        fontsz_normal = 12 * (YRatio)
        fontsz_smaller = 9 * (YRatio)
        fontsz_larger = 18 * (YRatio)
        fontsz_extralarge = 14 * (YRatio)
        With TreePlant
            .Height = .Height * YRatio
            .Font = New Font("Microsoft Sans Serif", fontsz_extralarge, FontStyle.Regular)
            .Location = New Point(.Location.X, .Location.Y * (YRatio))
            .BackColor = Color.FromArgb(140, 198, 63)
            .ForeColor = Color.White
        End With
        With Logo
            .Height = .Height * (YRatio)
            .Width = .Width * xRatio
            .Location = New Point(.Location.X * xRatio, .Location.Y * YRatio)
        End With
        With Attributes
            .Height = .Height * YRatio
            .Width = .Width * xRatio
            .Location = New Point(.Location.X, .Location.Y * YRatio)
        End With
        ' Each button placed directly on the form gets the scaled bold font, a height scaled by
        ' 1.23 times the vertical ratio and the tree's left edge; the two tree-side buttons match
        ' the tree's width, and DataView_ moves to the Attributes panel's left with a fifth of its
        ' width.
        For Each ctrol As Button In Me.Controls.OfType(Of Button)()
            With ctrol
                .Font = New Font("Microsoft Sans Serif", fontsz_normal, FontStyle.Bold)
                .Height = .Height * (YRatio * 1.23)
                .Location = New Point(TreePlant.Location.X, .Location.Y * (YRatio))
                If .Name = "Tree_TagSwitch" Then
                    .Width = TreePlant.Width
                End If
                If .Name = "Menu_Return" Then
                    .Width = TreePlant.Width
                End If
                If .Name = "DataView_" Then
                    .Width = (Attributes.Width / 5)
                End If
                If .Name = "DataView_" Then
                    .Location = New Point(Attributes.Location.X, .Location.Y)
                End If
                .BackColor = Color.FromArgb(230, 231, 232)
            End With
        Next
        For Each ctrol As Label In Me.Controls.OfType(Of Label)()
            Dim _x As Integer = ctrol.Location.X
            ' Labels keep their X and move vertically by the ratio, then 3 more pixels up.
            Dim _y As Single = ctrol.Location.Y * YRatio - 3

            ctrol.Location = New Point(_x, _y)

            With ctrol
                If .GetType.GetProperty("Font").CanRead = True Then
                    .Font = New Font("Microsoft Sans Serif", fontsz_normal, FontStyle.Bold)
                End If
                If .Name = "Title" Then
                    .Font = New Font("Microsoft Sans Serif", fontsz_larger, FontStyle.Bold)
                End If
                If .Name = "Tag_" Then
                    .Font = New Font("Microsoft Sans Serif", fontsz_extralarge, FontStyle.Bold)
                End If
            End With
        Next
        For Each ctrol As MenuStrip In Me.Controls.OfType(Of MenuStrip)()
            With ctrol
                If .GetType.GetProperty("Font").CanRead = True Then
                    .Font = New Font("Microsoft Sans Serif", fontsz_smaller)
                End If
            End With
        Next
        ' Anchors are set only after the scaling: buttons then follow the bottom-left corner,
        ' labels the top-left, the tree stretches vertically and the Attributes panel stretches
        ' both ways.
        For Each ctrol As Button In Me.Controls.OfType(Of Button)()
            ctrol.Anchor = AnchorStyles.None
            With ctrol
                .Anchor = (AnchorStyles.Bottom) Or (AnchorStyles.Left)
            End With
        Next
        For Each ctrol As Label In Me.Controls.OfType(Of Label)()
            ctrol.Anchor = AnchorStyles.None
            With ctrol
                .Anchor = (AnchorStyles.Top) Or (AnchorStyles.Left)
            End With
        Next
        With TreePlant
            .Anchor = AnchorStyles.None
            .Anchor = (AnchorStyles.Top) Or (AnchorStyles.Bottom) Or (AnchorStyles.Left)
        End With
        Logo.Anchor = (AnchorStyles.Bottom) Or (AnchorStyles.Right)
        With Attributes
            .Anchor = AnchorStyles.None
            .Anchor = (AnchorStyles.Top) Or (AnchorStyles.Bottom) Or (AnchorStyles.Left) Or (AnchorStyles.Right)
        End With
        ' The order matters, because the load loop below fills ds.Tables(i - 1) from table ARi, so
        ' the n-th table added must be ARn.
        ds.Tables.Add(AR1_T)
        ds.Tables.Add(AR2_T)
        ds.Tables.Add(AR3_T)
        ds.Tables.Add(AR4_T)
        ds.Tables.Add(AR5_T)
        ds.Tables.Add(AR6_T)
        ds.Tables.Add(AR7_T)
        ds.Tables.Add(AR8_T)
        ds.Tables.Add(AR9_T)
        ds.Tables.Add(AR10_T)
        ds.Tables.Add(AR11_T)
        ds.Tables.Add(AR12_T)
        ds.Tables.Add(AR13_T)
        ds.Tables.Add(AR14_T)
        ds.Tables.Add(AR15_T)
        ds.Tables.Add(AR16_T)
        ds.Tables.Add(AR17_T)
        ds.Tables.Add(AR18_T)
        ds.Tables.Add(AR19_T)
        ds.Tables.Add(AR20_T)
        ds.Tables.Add(AR21_T)
        ds.Tables.Add(AR22_T)
        ds.Tables.Add(AR23_T)
        ds.Tables.Add(AR24_T)
        ds.Tables.Add(AR25_T)
        ds.Tables.Add(AR26_T)
        ds.Tables.Add(AR27_T)

        Dim _1stStr As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim _path As String = AppDomain.CurrentDomain.BaseDirectory & "AR_Tables.mdb"
        Dim _2ndStr As String = "Data Source =" & _path
        Dim Question As String
        Dim adp As OleDbDataAdapter
        Using AR_Connect As New OleDbConnection(_1stStr & _2ndStr)
            Try
                AR_Connect.Open()
                ' One adapter per table; if a query fails the loop stops there, the earlier tables
                ' keep their rows and the later ones stay empty.
                For i = 1 To ds.Tables.Count
                    Question = "SELECT * FROM AR" & i.ToString
                    adp = New OleDbDataAdapter(Question, AR_Connect)
                    adp.Fill(ds.Tables.Item(i - 1))
                Next
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            AR_Connect.Close()
        End Using

        formW = Me.Width
        formH = Me.Height
        ' Starting position and steps of the attribute grid; at a ratio of 1 the first editor sits
        ' at (10, 25) and rows are 80 pixels apart.
        Posy = 25 * YRatio
        Posy_step = 80 * YRatio
        Posx = 10 * xRatio
        Posx_step = 375 * xRatio
        Me.AutoScaleMode = AutoScaleMode.Dpi
        AutoSize = True
        CenterToScreen()
    End Sub
    ''' <summary>
    ''' Watches for a title-bar double-click, which maximizes or restores the form, and runs
    ''' Attr_resizing before the default handling. Any exception from either call is swallowed.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Windows.Forms.Message)
        Try
            If m.Msg = WM_NCLBUTTONDBLCLK Then
                Attr_resizing()
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Layout is suspended so that the size change in Attr_resizing is applied in one layout pass.
    ''' </summary>
    Private Sub Form_size(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        SuspendLayout()
        Attr_resizing()
        ResumeLayout()
    End Sub
    ''' <summary>
    ''' Keeps the form at its loaded size: a maximized form has AutoSize turned off and is set back
    ''' to formW x formH, and a minimized form is left alone. With a plant shown, the tree selection
    ''' is also cleared.
    ''' </summary>
    Private Sub Attr_resizing()
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        ElseIf Me.WindowState = FormWindowState.Maximized Then
            AutoSize = False
            Me.Size = New Size(formW, formH)
        End If
        If Current_Selection <> Nothing Then
            TreePlant.SelectedNode = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Windows message sent for a left double-click in the non-client area, such as the title bar.
    ''' </summary>
    Public Const WM_NCLBUTTONDBLCLK As Integer = &HA3

    Private Sub Alpha_only(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs)
        ' Backspace always passes. Any other key not in the list is dropped by clearing KeyChar and
        ' setting Handled. Letters are compared in lower case.
        If Not Asc(e.KeyChar) = Keys.Back Then
            Dim allowed As String = "abcdefghijklmnopqrstuvwxyz "
            If Not allowed.Contains(e.KeyChar.ToString.ToLower) Then
                e.KeyChar = Nothing
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Allows digits, '.', ':', space and '/', plus Backspace, compared without case folding; date
    ''' boxes and restriction type "N" use it.
    ''' </summary>
    Private Sub Num_only(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs)
        If Not Asc(e.KeyChar) = Keys.Back Then
            Dim allowed As String = "0123456789.: /"
            If Not allowed.Contains(e.KeyChar.ToString()) Then
                e.KeyChar = Nothing
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Allows letters in either case, digits, '-', '.' and space, plus Backspace; used for
    ''' restriction type "AN".
    ''' </summary>
    Private Sub AlphaNumeric(ByVal sender As Object, ByVal e As Windows.Forms.KeyPressEventArgs)
        If Not Asc(e.KeyChar) = Keys.Back Then
            Dim allowed As String = "abcdefghijklmnopqrstuvwxyz0123456789-. "
            If Not allowed.Contains(e.KeyChar.ToString().ToLower) Then
                e.KeyChar = Nothing
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the save named txt and builds the tree, with one top node per group and one child per
    ''' plant whose Purpose is not "Dispose". A row that fails is reported and skipped, and the tree
    ''' is expanded at the end.
    ''' </summary>
    Public Sub Define_Save(ByVal txt As String)
        Dim At_table As New DataTable
        Dim ParentPopulated As String = Nothing
        Dim Parent_Populate As Boolean = False
        Dim Parent_index As Integer = 0
        Chosen_Save = txt
        At_table = Retrieve(Chosen_Save)

        For i = 0 To At_table.Rows.Count - 1
            Dim _purpose As String = Nothing
            Dim _PlantNo As String = Nothing
            Dim EGI As String = Nothing
            Dim Desc1 As String = Nothing
            Dim Desc2 As String = Nothing
            Dim ParentPl As String = Nothing
            Try
                _purpose = At_table.Rows(i).Item("Purpose").ToString
                _PlantNo = At_table.Rows(i).Item("Plant_No").ToString
                Try
                    ' The group code comes from the dash-separated pieces of the plant number.
                    ' With four or more pieces the third is used, so "A-B-PMP-1" gives "PMP";
                    ' otherwise the second is used, so "A-PMP-X" gives "PMP".
                    Dim Attr_Pieces() As String = _PlantNo.Split("-")
                    If Attr_Pieces.Count > 3 Then
                        EGI = Attr_Pieces(2)
                    Else
                        EGI = Attr_Pieces(1)
                        Try
                            ' EGI / 3 succeeds only when the piece converts to a number, so a
                            ' numeric second piece, as in "A-12-X", files the plant under group
                            ' "PRO"; a non-numeric piece throws here and is kept.
                            Dim num1 As Integer = EGI / 3
                            EGI = "PRO"
                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                    ' Reached when the plant number has no '-' and piece 1 does not exist; the
                    ' group is then the first dash piece of the row's EGI column.
                    Dim Attr_Pieces() As String = At_table.Rows(i).Item("EGI").ToString.Split("-")
                    EGI = Attr_Pieces(0)
                End Try
                Desc1 = At_table.Rows(i).Item("Desc1").ToString
                Desc2 = At_table.Rows(i).Item("Desc2").ToString
                ' The holder is pointed at the loaded table itself, so edits made through
                ' Commit_Data change these rows.
                Attribute_holder = At_table
                Saved_Name.Text = Current_Save
                Changes_.Text = "No Changes Made"
                ParentPl = At_table.Rows(i).Item("ParentPlant").ToString
                Dim New_Node As TreeNode
                If _purpose <> "Dispose" Then
                    ' Groups are matched on the top node's Tag, which holds the group code while
                    ' the tree shows plant numbers.
                    For j = 0 To TreePlant.Nodes.Count - 1
                        If TreePlant.Nodes(j).Tag = EGI Then
                            Parent_Populate = True
                            Parent_index = j
                            Exit For
                        End If
                    Next
                    If Parent_Populate = True Then
                        New_Node = New TreeNode
                        New_Node.Tag = Desc1 & ", " & Desc2
                        New_Node.Text = _PlantNo
                        TreePlant.Nodes(Parent_index).Nodes.Add(New_Node)
                    Else
                        New_Node = New TreeNode
                        New_Node.Tag = EGI
                        ' The group's display name is column 1 of its Equip_Attributes row. With
                        ' no row for the code, Dt_row(0) throws before the parent is added, and
                        ' the Catch skips this plant.
                        Dim Dt_row = DT_Attributes.AsEnumerable.Where(Function(row) row.Field(Of String)("ACR") = New_Node.Tag)
                        New_Node.Text = Dt_row(0).Item(1)
                        TreePlant.Nodes.Add(New_Node) 'makes new parent node
                        New_Node = New TreeNode 'makes new child node
                        New_Node.Tag = Desc1 & ", " & Desc2
                        New_Node.Text = _PlantNo
                        TreePlant.Nodes(TreePlant.Nodes.Count - 1).Nodes.Add(New_Node)
                    End If
                Else
                    Exit Try
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' Reset for each row, since it is set only when a group match is found.
            Parent_Populate = False
        Next
        TreePlant.ExpandAll()
    End Sub
    ''' <summary>
    ''' Clears the working holder, then reads the attribute definitions, the named save table and
    ''' the restriction list over one connection and returns the save rows. The information screen
    ''' opens only if all three reads succeed; on failure the message is shown and whatever was read
    ''' is returned.
    ''' </summary>
    Private Function Retrieve(ByVal save_pulled As String)
        Dim _Query As String
        Dim _checker As New DataTable
        Attribute_holder.Clear()
        Try
            _Query = "SELECT * FROM Equip_Attributes"
            ' The save name is placed inside brackets in the SQL, so it must name an existing
            ' table of the database.
            Dim _Query2 As String = "SELECT * FROM [" & save_pulled & "]"
            Dim _1stStr As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
            Dim _path As String = Primary_Database
            Dim _2ndStr As String = "Data Source =" & _path
            Dim ConnectionString As String = _1stStr & _2ndStr
            Using OleDB_Connect As New OleDbConnection(ConnectionString)
                OleDB_Connect.Open()
                Dim adapter As New OleDbDataAdapter(_Query, OleDB_Connect)
                ' DT_Attributes and Ref_Restriction are filled rather than replaced, so each call
                ' adds to the rows already there.
                adapter.Fill(Me.DT_Attributes)
                adapter = New OleDbDataAdapter(_Query2, OleDB_Connect)
                adapter.Fill(_checker)

                Dim _Query5 As String = "SELECT * FROM Ref_AttributeRestriction"
                adapter = New OleDbDataAdapter(_Query5, OleDB_Connect)
                adapter.Fill(Ref_Restriction)

                OleDB_Connect.Close()
            End Using
            Dim _new = New InformationScreen
            _new.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Current_Save = save_pulled
        Return _checker
    End Function
    ''' <summary>
    ''' Always saves through the save menu item's handler before handing control to the managing
    ''' form; Excel is quit first, and a failed quit is ignored.
    ''' </summary>
    Public Sub Back_button(sender As Object, e As EventArgs)
        Try
            xl?.Quit()
        Catch ex As Exception
        End Try
        SaveToolStripMenuItem.PerformClick()
        GenManager.Unhide_form()
        AttributeManager.Close_window()
    End Sub
    ''' <summary>
    ''' Offers to save only when ChangesMade is set, then opens a new main menu and closes this
    ''' form.
    ''' </summary>
    Public Sub Menu_Return_Click(sender As Object, e As EventArgs)
        Try
            xl?.Quit()
        Catch ex As Exception
        End Try
        If ChangesMade = True Then
            If (MsgBox("Do you wish to save changes?", MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                SaveToolStripMenuItem.PerformClick()
            Else
                MsgBox("Changes not saved.")
            End If
        End If
        Dim MM As New Main_Menu
        MM.Show()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the Site value of the first Equip_Existing row for the plant number, passed as a
    ''' positional parameter; a query failure is shown here before the result is read.
    ''' </summary>
    Private Function Site_Finder(ByVal Plant_no As String)
        Dim Site_query As String = "SELECT Site FROM Equip_Existing WHERE Plant_No = ?"
        Dim Sites As New DataTable
        Dim Adapter As OleDbDataAdapter
        Dim _1stStr As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim _path As String = Primary_Database
        Dim _2ndStr As String = "Data Source =" & _path
        Using Olec_Connect As New OleDbConnection(_1stStr & _2ndStr)
            Try
                Olec_Connect.Open()
                Adapter = New OleDbDataAdapter(Site_query, Olec_Connect)
                Adapter.SelectCommand.Parameters.AddWithValue("@Plant_No", Plant_no)
                Adapter.Fill(Sites)
                Olec_Connect.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
                Olec_Connect.Close()
            End Try
        End Using
        Return Sites(0)(0).ToString
    End Function
    ''' <summary>
    ''' Group nodes only clear the panel. For a plant it recolours the previous plant's nodes white,
    ''' resets the paging state, finds the site, marks the node orange and lays out the first page
    ''' from column 0.
    ''' </summary>
    Private Sub TreePlant_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreePlant.AfterSelect
        ' Every node with the old plant's text, at any depth, is collected and recoloured.
        If Current_Selection <> e.Node.Text And Current_Selection <> Nothing Then                                                              'revert atttribute colour if new plant is selected
            For Each item As TreeNode In TreePlant.Nodes
                If item.Text = Current_Selection Then
                    old_selection.Add(item)
                End If
                Rec_Search(item, Current_Selection, old_selection)
            Next
            For o = 0 To old_selection.Count - 1
                old_selection(o).ForeColor = Color.White
            Next
        End If
        ' A node whose text matches a top node is treated as a group, so the editors are cleared
        ' and nothing is shown.
        For Each node In TreePlant.Nodes
            If e.Node.Text = node.Text Then
                Attributes.Controls.Clear()
                TreePlant.SelectedNode = Nothing
                Exit Sub
            End If
        Next
        ' A new plant starts with a fresh page history and a fresh list of names.
        Attr_Names.Clear()
        Pg_starts.Clear()
        Try                                                                                            'try to close excel                                               
            xl?.Quit()
        Catch ex As Exception
        End Try
        ' If the site lookup throws NullReferenceException, the site becomes the text before the
        ' first '-', so "ABC-12-X" gives "ABC"; any other exception ends the selection without
        ' showing attributes.
        Try
            Site_Name = Site_Finder(e.Node.Text)
        Catch ex As NullReferenceException
            Dim _siteparts() = e.Node.Text.Split("-")
            Site_Name = _siteparts(0)
        Catch ex As Exception
            Exit Sub
        End Try

        First_attribute = True
        ' A Next Page button left by another plant would keep that plant's start.
        For Each btn In Me.Controls.OfType(Of Button)().Where(Function(b) b.Name = "Next_Page").ToList()
            btn.Dispose()
        Next
        Attributes.Controls.Clear()                                                                     'clear the groupbox
        Posy = 25 * YRatio
        Posx = 10 * xRatio
        ' Set before Show_attributes, which finds the plant's row by it.
        Current_Selection = e.Node.Text                                                                 'highlight this node (selected)
        e.Node.ForeColor = Color.FromArgb(249, 135, 90)
        Try
            Show_attributes(e.Node, 0)                                                                  'show the attributed of the plant
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Deselecting lets the same node raise AfterSelect again on the next click.
        TreePlant.SelectedNode = Nothing
    End Sub
    ''' <summary>
    ''' Places one attribute editor and its label at the next grid position, or adds the Next Page
    ''' button when the panel is full. i is the DT_Attributes column index, _end the label suffix,
    ''' text_ the saved value, Value_Type the key filter and lenAllowed the text box MaxLength.
    ''' </summary>
    Private Sub AttrList(ByVal i As Integer, ByVal _end As String, ByVal text_ As String, ByVal Value_Type As String, ByVal lenAllowed As Integer)
        Dim reg_ As Integer = Attributes.Width
        Dim height_ As Integer = Attributes.Height
        Dim Attr_Width As Integer = 175 * xRatio
        Dim Attr_Height As Integer = 25 * (YRatio * 1.2)
        Dim fontsz_normal As Single = 10 * YRatio * 1.2
        Dim fontsz_larger As Single = 12 * YRatio * 1.2
        ' Last usable top position. Example at ratios of 1: an Attr_Height of 30 and a Posy_step
        ' of 80 make a 110-pixel row, so an 800-pixel panel gives (800 / 110 - 1) * 110, about
        ' 690.9, stored as 691.
        Dim maxposy As Integer = ((height_ / (Attr_Height + Posy_step)) - 1) * (Attr_Height + Posy_step)
        Posx_step = 350 * xRatio
        ' Column step chosen to spread the columns over the panel width. Example at a ratio of 1
        ' with a 1500-pixel panel: Ceiling(1500 / 525 - 1) = 2, so the pitch is 1500 / 2 = 750 and
        ' the step is 750 - 175 = 575; maxPosx is then (1500 / 750) * 750 = 1500.
        Posx_step = reg_ / Math.Ceiling((reg_ / (Attr_Width + Posx_step)) - 1) - Attr_Width
        Dim maxPosx As Integer = (reg_ / (Attr_Width + Posx_step)) * (Attr_Width + Posx_step)
        ' A new column starts when Posy comes within a third of a row of maxposy. In the example
        ' the threshold is 691 - 36.7, about 654.3, so tops 25, 105 and so on up to 665 are used,
        ' and the call after that moves to the top of the next column.
        If Posy >= maxposy - ((Attr_Height + Posy_step) / 3) Then
            Posy = 25 * YRatio
            Posx += Posx_step
        Else
            ' The first attribute of a page stays at the reset top and its column index is
            ' recorded as the page start; each later one moves down one step.
            If First_attribute = True Then
                First_attribute = False
                Pg_starts.Add(i)
            Else
                Posy += Posy_step
            End If
        End If
        ' When the new column would not fit, the attribute is not placed. In the example, columns
        ' at 10, 585 and 1160 fit, while 1735 exceeds 1500 - 175 = 1325.
        If Posx > maxPosx - Attr_Width Then
            ' Once the button exists, every later attribute of this page returns here, so
            ' NP_StartAttribute keeps the first attribute that did not fit.
            For Each atr As Control In Me.Controls
                If atr.Name = "Next_Page" Then
                    Exit Sub
                End If
            Next
            Dim Switch As New Button
            Switch.Name = "Next_Page"
            Switch.Text = "Next Page"
            Switch.Width = (Attributes.Width / 5)
            Switch.Height = DataView_.Height
            Switch.BackColor = SystemColors.ControlLight
            Switch.Location = New Point(Attributes.Location.X + Attributes.Width - Switch.Width, DataView_.Location.Y)
            Logo.Visible = False
            AddHandler Switch.Click, AddressOf Page_button
            NP_StartAttribute = i
            Me.Controls.Add(Switch)
            AutoSize = True


        Else
            Dim AttributeLabelName As String = DT_Attributes.Columns.Item(i).ToString
            Dim _lbl As String = Nothing
            Attr_Names.Add(AttributeLabelName)

            ' The label of an AR column drops its first word, so a column named "AR5 Pump Size" is
            ' labelled "Pump Size".
            If AttributeLabelName Like "AR*" Then
                Dim _piecesattr() As String = AttributeLabelName.Split(" ")
                For t = 1 To _piecesattr.Count - 1
                    If t = _piecesattr.Count - 1 Then
                        _lbl = _lbl & _piecesattr(t)
                    Else
                        _lbl = _lbl & _piecesattr(t) & " "
                    End If
                Next
            Else
                _lbl = AttributeLabelName
            End If
            Dim Attribute_Label As New Label With {.Text = _lbl & _end, .Location = New Point(Posx, Posy), .AutoSize = True,
        .Font = New Font("Microsoft Sans Serif", fontsz_larger, FontStyle.Bold)}

            Try
                ' Each editor's Tag is its column name, and Commit_Data writes each editor's text
                ' to that column. The ParentPlant column gets a button that opens the parent
                ' picker and shows the chosen parent as its caption.
                If DT_Attributes.Columns.Item(i).ToString = "ParentPlant" Then
                    Dim Pick_but As New Button
                    Pick_but.Text = "Pick Parent"
                    Pick_but.Name = "Pick_but"
                    Pick_but.ForeColor = Color.Black
                    Pick_but.BackColor = Color.FromArgb(230, 231, 232)

                    Pick_but.Location = New Point(Posx, Posy + Posy_step / 4 * 1.1)
                    Pick_but.Width = Attr_Width
                    Pick_but.Height = Attr_Height
                    Pick_but.Tag = "ParentPlant"
                    If text_ <> "" Then
                        Pick_but.Text = text_
                    End If
                    Attribute_Label.Text = "Parent Plant No" & _end
                    AddHandler Pick_but.Click, Sub() Parent_pick()
                    Attributes.Controls.Add(Pick_but)
                ElseIf DT_Attributes.Columns.Item(i).ToString Like "AR*" Then
                    Dim ar_views As New ComboBox
                    ar_views.Location = New Point(Posx, Posy + Posy_step / 4 * 1.1)
                    ar_views.Text = text_
                    ar_views.BackColor = Color.FromArgb(140, 198, 63)
                    ar_views.Width = Attr_Width
                    ar_views.Height = Attr_Height
                    ar_views.Font = New Font("Microsoft Sans Serif", fontsz_normal, FontStyle.Bold)
                    ar_views.Tag = DT_Attributes.Columns.Item(i).ColumnName
                    ar_views.DropDownWidth = Attr_Width * 2.2
                    ' The lookup table is the one named by the text before the first space, and
                    ' its third column is shown in the list.
                    Dim chosen_table_str As String = Microsoft.VisualBasic.Left(DT_Attributes.Columns.Item(i).ToString, DT_Attributes.Columns.Item(i).ToString.IndexOf(" "))
                    For Each _table_pull As DataTable In ds.Tables
                        If _table_pull.TableName = chosen_table_str Then
                            ar_views.DisplayMember = _table_pull.Columns(2).ColumnName
                            ar_views.DataSource = _table_pull
                            Exit For
                        End If
                    Next
                    AddHandler ar_views.Leave, Sub() Commit_Data()
                    Attributes.Controls.Add(ar_views)
                    ' Adding the bound combo to the form can make it select the table's first row,
                    ' so the selection is cleared afterwards and the saved text is put back.
                    ar_views.SelectedIndex = -1
                    If text_ = Nothing Then
                        ar_views.Text = Nothing
                    Else
                        ar_views.Text = text_
                    End If
                    ' For the AR2 column the saved value is overridden: "Treatment" when the plant
                    ' number starts with "ST", otherwise "Transportation Network".
                    If ar_views.Tag Like "AR2 *" Then
                        If Microsoft.VisualBasic.Left(Current_Selection, 2) = "ST" Then
                            ar_views.Text = "Treatment"
                        Else
                            ar_views.Text = "Transportation Network"
                        End If
                    End If
                Else
                    ' Columns whose name contains "Date" get a text box with a grey dd/mm/yyyy
                    ' hint when empty; clicking it opens a date picker, and typing is limited to
                    ' the Num_only characters.
                    If DT_Attributes.Columns.Item(i).ToString Like "*Date*" Then                  'add dates
                        Dim date_ As New TextBox
                        date_.Location = New Point(Posx, Posy + Posy_step / 4 * 1.1)
                        date_.Text = text_
                        date_.BackColor = Color.FromArgb(140, 198, 63)
                        date_.Width = Attr_Width
                        date_.Height = Attr_Height
                        date_.ForeColor = Color.Gray
                        date_.Font = New Font("Microsoft Sans Serif", fontsz_normal, FontStyle.Bold)
                        date_.Tag = DT_Attributes.Columns.Item(i).ColumnName
                        ' Text equal to the hint stays grey, and any other saved value is shown in
                        ' black.
                        If text_ = Nothing Then
                            date_.Text = "dd/mm/yyyy"
                        ElseIf text_ = "dd/mm/yyyy" Then
                        Else
                            date_.ForeColor = Color.Black
                        End If
                        AddHandler date_.Click, AddressOf Date_selector
                        AddHandler date_.Leave, Sub() Commit_Data()
                        AddHandler date_.KeyPress, AddressOf Num_only
                        Attributes.Controls.Add(date_)
                    Else
                        ' Other columns get a text box limited to lenAllowed characters;
                        ' restriction type "AN", "A" or "N" picks the key filter, and any other
                        ' type, including "null", allows every key.
                        Dim Attr_Text As New TextBox
                        Attr_Text.Location = New Point(Posx, Posy + Posy_step / 4 * 1.1)
                        Attr_Text.Text = text_
                        Attr_Text.Width = Attr_Width
                        Attr_Text.Height = Attr_Height
                        Attr_Text.MaxLength = lenAllowed
                        Attr_Text.Font = New Font("Microsoft Sans Serif", fontsz_normal, FontStyle.Bold)
                        Attr_Text.BackColor = Color.FromArgb(140, 198, 63)
                        Attr_Text.Tag = DT_Attributes.Columns.Item(i).ColumnName
                        AddHandler Attr_Text.Leave, Sub() Commit_Data()
                        If Value_Type = "AN" Then
                            AddHandler Attr_Text.KeyPress, AddressOf AlphaNumeric
                        ElseIf Value_Type = "A" Then
                            AddHandler Attr_Text.KeyPress, AddressOf Alpha_only
                        ElseIf Value_Type = "N" Then
                            AddHandler Attr_Text.KeyPress, AddressOf Num_only
                        Else
                        End If
                        Attributes.Controls.Add(Attr_Text)
                    End If
                End If
                Attributes.Controls.Add(Attribute_Label)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Covers the clicked date box with a DateTimePicker of the same size and position. Its Tag is
    ''' the box's column name plus "_", which Date_selected strips to find the box again.
    ''' </summary>
    Private Sub Date_selector(ByVal sender As Object, ByVal e As EventArgs)
        Dim Caller As TextBox = sender
        Dim Datetime_box As New DateTimePicker
        Datetime_box.Location = New Point(Caller.Location.X, Caller.Location.Y)
        Datetime_box.Tag = Caller.Tag + "_"
        Datetime_box.Name = "Dater"
        ' The picker covers the text box, so its date is picked or typed in place.
        Datetime_box.Width = Caller.Width
        Datetime_box.Height = Caller.Height
        Datetime_box.Format = DateTimePickerFormat.Custom
        Datetime_box.Visible = True
        Datetime_box.CustomFormat = "dd/MM/yyyy"
        AddHandler Datetime_box.ValueChanged, AddressOf Date_selected
        ' When focus leaves the picker and it validates, Dispose_date removes it.
        AddHandler Datetime_box.Validated, Sub() Dispose_date()
        Attributes.Controls.Add(Datetime_box)
        Datetime_box.BringToFront()
        Datetime_box.Select()
        ' Sends Alt+Down to the focused picker, which opens its calendar drop-down.
        SendKeys.Send("%{DOWN}")
    End Sub
    ''' <summary>
    ''' Disposes the first control named "Dater" in the panel; disposing also takes it out of the
    ''' panel, so the loop stops at once.
    ''' </summary>
    Private Sub Dispose_date()
        For Each ctrol As Control In Attributes.Controls
            If ctrol.Name = "Dater" Then
                ctrol.Dispose()
                Exit Sub
            End If
        Next
    End Sub

    Private Sub Date_selected(ByVal sender As Object, ByVal e As EventArgs)
        Dim Caller As DateTimePicker = sender
        For Each ctrol As Control In Attributes.Controls
            ' Finds the box whose Tag equals the picker's Tag minus its last character, so
            ' "Install Date_" gives "Install Date".
            If ctrol.Tag = Microsoft.VisualBasic.Left(Caller.Tag, Len(Caller.Tag) - 1) Then
                ctrol.Text = Caller.Text
                ctrol.ForeColor = Color.Black
                Exit For
            End If
        Next
        ' Each date change is committed at once, not only when focus leaves.
        Commit_Data()
    End Sub
    ''' <summary>
    ''' Quits Excel, hands the site, the plant number and the working table to the parent picker,
    ''' then calls AttributeManager.Disable; the 100 ms pauses separate the picker calls.
    ''' </summary>
    Private Sub Parent_pick()
        Try
            xl?.Quit()
        Catch ex As Exception
        End Try
        ParentPickerManager.Show_()
        Threading.Thread.Sleep(100)
        ParentPickerManager.Picker_int(Site_Name, Current_Selection, Attribute_holder)
        Threading.Thread.Sleep(100)
        ParentPickerManager.Sender_Attributes()
        AttributeManager.Disable()
    End Sub
    ''' <summary>
    ''' Switches the tree to plant numbers if needed, quits Excel, then opens the table view.
    ''' </summary>
    Private Sub DataView__Click(sender As Object, e As EventArgs) Handles DataView_.Click
        Try
            xl?.Quit()
        Catch ex As Exception
        End Try
        If Tree_TagSwitch.Text <> "Tag -> Desc" Then
            Tree_TagSwitch.PerformClick()
        End If
        Excel_view_Click()
    End Sub
    ''' <summary>
    ''' Depth-first search that adds to list_ every descendant of TNodes whose text equals FindText;
    ''' TNodes itself is not tested, so the callers check the top nodes themselves.
    ''' </summary>
    Public Sub Rec_Search(ByVal TNodes As TreeNode, ByVal FindText As String, ByVal list_ As List(Of TreeNode))
        For Each foundNode As TreeNode In TNodes.Nodes
            If foundNode.Text = FindText Then
                list_.Add(foundNode)
            End If
            Rec_Search(foundNode, FindText, list_)
        Next
    End Sub
    ''' <summary>
    ''' Shows the picked parent on the buttons in the Attributes panel, where AttrList puts a button
    ''' only for ParentPlant, mirrors it in Parent_Bind and commits it. Once the caption is no
    ''' longer "Pick Parent", the button's text is written to the ParentPlant column.
    ''' </summary>
    Public Sub Rename_parent_button(ByVal parent_text As String)
        For Each btn In Attributes.Controls.OfType(Of Button)()
            btn.Text = parent_text
            btn.ForeColor = Color.Black
        Next
        Parent_Bind.Text = parent_text
        Commit_Data()
    End Sub
    ''' <summary>
    ''' Copies the shown editors' text into the Attribute_holder row of the selected plant, updating
    ''' only the first row with that plant number; ChangesMade is set even when no row matches.
    ''' </summary>
    Private Sub Commit_Data()
        For Each Dr_row As DataRow In Attribute_holder.Rows
            If Dr_row.Field(Of String)("Plant_No") = Current_Selection Then
                For Each Ctrl As Control In Attributes.Controls
                    ' Only controls whose Tag is a column name recorded by AttrList are copied.
                    ' The date picker's Tag ends in "_" and labels carry no Tag, so neither is
                    ' written, nor is the pick button's caption while no parent is shown.
                    If Attr_Names.Contains(Ctrl.Tag) AndAlso Not (TypeOf Ctrl Is Button AndAlso Ctrl.Text = "Pick Parent") Then
                        Dr_row.Item(Ctrl.Tag) = Ctrl.Text
                    End If
                Next
                Exit For
            End If
        Next
        ChangesMade = True
        Changes_.Text = "Changes Made"

    End Sub
    ''' <summary>
    ''' Rewrites the whole save table from Attribute_holder: every row is deleted, then each holder
    ''' row is inserted by column position with all its values passed as text.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim _1stStr As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim _path As String = Primary_Database
        Dim _2ndStr As String = "Data Source =" & _path
        Dim ConnectionString As String = _1stStr & _2ndStr
        Dim _data As String
        Using OleDB_Connect As New OleDbConnection(ConnectionString)
            OleDB_Connect.Open()
            ' The delete and the inserts commit together. If an insert fails, the table keeps its
            ' old rows.
            Dim save_tx As OleDbTransaction = OleDB_Connect.BeginTransaction()

            Using cmd As New OleDbCommand()               'delete all values first
                cmd.Connection = OleDB_Connect
                cmd.Transaction = save_tx
                cmd.CommandText = "DELETE * FROM [" & Current_Save & "];"
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)                    'error message
                    MsgBox("Data was not saved")          'couldn't save the Edited data message
                    Exit Sub
                End Try
            End Using
            For Each Dr_row In Attribute_holder.Rows                                                'make string to insert new data
                ' One placeholder per holder column, so three columns give "(?, ?, ?);"; the
                ' holder's column count and order must therefore match the table.
                _data = "("
                For k = 0 To Attribute_holder.Columns.Count - 1
                    If k = Attribute_holder.Columns.Count - 1 Then
                        _data = _data & "?);"                                                       'last item so needs ");"
                    Else
                        _data = _data & "?, "
                    End If
                Next
                Using cmd As New OleDbCommand()
                    cmd.Connection = OleDB_Connect
                    cmd.Transaction = save_tx
                    cmd.CommandText = "INSERT INTO [" & Current_Save & "] VALUES " & _data
                    For k = 0 To Attribute_holder.Columns.Count - 1
                        cmd.Parameters.AddWithValue("?", Dr_row(k).ToString)
                    Next
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ' A failed insert also undoes the delete; the holder keeps the edits and
                        ' ChangesMade stays set.
                        save_tx.Rollback()
                        MsgBox(ex.Message)              'error message
                        MsgBox("Data was not saved")
                        Exit Sub
                    End Try
                End Using
            Next
            save_tx.Commit()
            OleDB_Connect.Close()
        End Using
        MsgBox("Data Saved under: " & Current_Save)
        ChangesMade = False
        Saved_Name.Text = Current_Save
        Changes_.Text = "Saved"
    End Sub
    ''' <summary>
    ''' Tells the load picker it was opened from the attribute editor, opens it and closes this
    ''' form.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadToolStripMenuItem.Click
        Attribute_Load_Picker.Sender_ = "Attribute"
        Dim ALP As New Attribute_Load_Picker
        ALP.Show()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Toggles the caption and swaps Text and Tag on every node, so the tree alternates between
    ''' plant numbers under group names and descriptions under group codes. Handlers that search by
    ''' plant number first click this until the caption reads "Tag -&gt; Desc".
    ''' </summary>
    Private Sub Tree_TagSwitch_Click(sender As Object, e As EventArgs) Handles Tree_TagSwitch.Click
        If Tree_TagSwitch.Text = "Tag -> Desc" Then
            Tree_TagSwitch.Text = "Desc -> Tag"
        Else
            Tree_TagSwitch.Text = "Tag -> Desc"
        End If
        Me.Cursor = Cursors.WaitCursor
        For Each Nde As TreeNode In TreePlant.Nodes
            Dim _Text_holder As String = Nde.Text
            Dim _tag_holder As String = Nde.Tag
            Nde.Tag = _Text_holder
            Nde.Text = _tag_holder
            Recurs_Tagg_changing(Nde)
        Next
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Recurs_Tagg_changing(ByVal TNodes As TreeNode)
        For Each Nde As TreeNode In TNodes.Nodes
            Dim _Text_holder As String = Nde.Text
            Dim _tag_holder As String = Nde.Tag
            Nde.Tag = _Text_holder
            Nde.Text = _tag_holder
            Recurs_Tagg_changing(Nde)
        Next
    End Sub
    ''' <summary>
    ''' Handles both paging buttons. Next Page starts from NP_StartAttribute, adds a Previous Page
    ''' button once and removes itself; Previous Page steps back through Pg_starts. In either case
    ''' the selected plant is found again by its text and laid out from the chosen column.
    ''' </summary>
    Private Sub Page_button(sender As Object, e As EventArgs)
        Dim _holdersender As Button = sender
        Dim Next_selection As Integer = 0
        Dim New_selection As New List(Of TreeNode)
        ' The plant is found by its text below, so the tree shows plant numbers first.
        If Tree_TagSwitch.Text <> "Tag -> Desc" Then Tree_TagSwitch.PerformClick()
        If _holdersender.Text = "Next Page" Then
            Next_selection = NP_StartAttribute
            For Each atr As Control In Me.Controls
                If atr.Name = "Previous_Page" Then
                    GoTo End_next_
                End If
            Next
            Dim Switch As New Button
            Switch.Name = "Previous_Page"
            Switch.Text = "Previous Page"
            Switch.Width = (Attributes.Width / 5)
            Switch.Height = DataView_.Height
            Switch.BackColor = SystemColors.ControlLight
            Switch.Location = New Point(_holdersender.Location.X - Switch.Width - 5, DataView_.Location.Y)
            AddHandler Switch.Click, AddressOf Page_button
            Me.Controls.Add(Switch)
End_next_:  Me.Controls.Remove(_holdersender)                                                 'remove the next page button
        Else
            Try
                ' Pg_starts ends with the start of the page on screen. Example: starts [0, 12, 24]
                ' while the third page is shown give a start of 12, and removing both values
                ' leaves [0]; laying out the page from 12 then appends 12 again.
                Next_selection = Pg_starts(Pg_starts.Count - 2)
                ' Set here because, while a Next Page button is still on the form, AttrList
                ' returns without recording where the page overflows.
                NP_StartAttribute = Pg_starts(Pg_starts.Count - 1)
                Pg_starts.Remove(Pg_starts(Pg_starts.Count - 2))
                Pg_starts.Remove(Pg_starts(Pg_starts.Count - 1))
            Catch ex As Exception
                ' With fewer than two recorded starts, the first page is shown from the
                ' ParentPlant column and the history is cleared.
                Next_selection = DT_Attributes.Columns.IndexOf("ParentPlant")
                Pg_starts.Clear()
            End Try
            ' Previous Page is removed only when the page now shown starts at the ParentPlant
            ' column.
            If Next_selection = DT_Attributes.Columns.IndexOf("ParentPlant") Then           'remove the previous page button
                For Each Btn As Button In Me.Controls.OfType(Of Button)()
                    If Btn.Text = "Previous Page" Then
                        Me.Controls.Remove(Btn)
                    End If
                Next
            End If
        End If
        First_attribute = True
        For Each item As TreeNode In TreePlant.Nodes
            If item.Text = Current_Selection Then
                New_selection.Add(item)
            End If
            Rec_Search(item, Current_Selection, New_selection)
        Next
        ' The first node with the selected plant number is laid out again.
        Dim _Node As TreeNode = New_selection(0)
        Attributes.Controls.Clear()
        Posy = 25 * YRatio
        Posx = 10 * xRatio
        Show_attributes(_Node, Next_selection)


    End Sub
    ''' <summary>
    ''' Lays out editors for plant node tN from column attr_num onward. tN's parent Tag must hold
    ''' the group code, whose Equip_Attributes row decides the columns: "M" gets a "*:" label, "O" a
    ''' ":" label, and any other value is skipped. Saved values come from the plant's
    ''' Attribute_holder row, and Ref_Restriction supplies the key filter and the length.
    ''' </summary>
    Public Sub Show_attributes(ByVal tN As TreeNode, ByVal attr_num As Integer)
        Attributes.SuspendLayout()
        Dim selection = DT_Attributes.AsEnumerable.Where(Function(row) row.Field(Of String)("ACR") = tN.Parent.Tag)
        Dim sel_attributes() As DataRow = Attribute_holder.Select("Plant_no ='" & Current_Selection & "'")
        Dim Attr_Len As Integer = 100

        For i = attr_num To DT_Attributes.Columns.Count - 1
            Attr_Len = 100
            If selection(0).Item(i).ToString = "M" Then
                Dim text_holder As String = sel_attributes(0).Item(DT_Attributes.Columns.Item(i).ColumnName).ToString
                Dim Value_Restriction = "null"
                Try
                    ' Restrictions are matched on the column name in [Attribute Display].
                    Dim entry_restrict() As DataRow = Ref_Restriction.Select("[Attribute Display] = '" & DT_Attributes.Columns.Item(i).ColumnName.ToString & "'")
                    Value_Restriction = entry_restrict(0).Item("Restriction Type").ToString
                    ' With no restriction row, the exception is ignored and the type stays "null",
                    ' so no key filter is added and Attr_Len stays 100.
                    Attr_Len = entry_restrict(0).Item("Length")
                Catch ex As Exception
                End Try
                AttrList(i, "*:", text_holder, Value_Restriction, Attr_Len)
            ElseIf selection(0).Item(i).ToString = "O" Then
                Dim text_holder As String = sel_attributes(0).Item(DT_Attributes.Columns.Item(i).ColumnName).ToString
                Dim Value_Restriction = "null"
                Try
                    Dim entry_restrict() As DataRow = Ref_Restriction.Select("[Attribute Display] = '" & DT_Attributes.Columns.Item(i).ColumnName.ToString & "'")
                    Value_Restriction = entry_restrict(0).Item("Restriction Type").ToString
                    Attr_Len = entry_restrict(0).Item("Length")
                Catch ex As Exception
                End Try
                AttrList(i, ":", text_holder, Value_Restriction, Attr_Len)
            Else

            End If

        Next
        Attributes.ResumeLayout(True)
    End Sub
    ''' <summary>
    ''' Replaces Attribute_holder with the Attribution sheet of the temporary workbook beside the
    ''' executable, drops rows with an empty ID, appends the rows of deleteItemHolder, marks the
    ''' save changed and deletes the workbook.
    ''' </summary>
    Private Sub ImportExcelView(ByVal sent As Integer)
        Dim path_to_ As String = AppDomain.CurrentDomain.BaseDirectory & file_name & ".xls"
        Dim datasource As String = "Data Source =" & path_to_ & ";"
        ' HDR=YES takes the column names from the first row, and IMEX=1 reads mixed-type columns
        ' as text.
        Dim _provider_and_source = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" & datasource & " Extended Properties = 'Excel 8.0;HDR=YES;IMEX=1';"
        Try
            Attribute_holder.Clear()
            Using cn As New OleDbConnection(_provider_and_source)
                cn.Open()
                Dim query As String = "SELECT * FROM [Attribution$]"
                Dim adp As OleDbDataAdapter = New OleDbDataAdapter(query, cn)
                adp.Fill(Attribute_holder)
                cn.Close()
            End Using
            ' Rows loaded by Fill are unchanged, so Delete only marks them while the loop runs;
            ' AcceptChanges then removes them.
            For Each dr_row In Attribute_holder.Rows
                If dr_row("ID").ToString = "" Then
                    dr_row.delete()
                End If
            Next
            Attribute_holder.AcceptChanges()
            For Each rw In deleteItemHolder.Rows
                Attribute_holder.ImportRow(rw)
            Next
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        ChangesMade = True
        Changes_.Text = "Changes Made"
        ' Reached only after a successful read, because a failure exits the method earlier.
        File.Delete(path_to_)
        AttributeManager.Refresh_data()
        Try
            xl.Visible = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Releases the COM wrapper held for obj and forces a collection in Finally, even when the
    ''' release throws.
    ''' </summary>
    Private Sub Releaseobject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' While Excel has any open workbook, entering the Attributes panel keeps showing a message
    ''' until the workbooks are closed; any exception, such as xl being Nothing, ends the loop
    ''' through the empty Catch.
    ''' </summary>
    Private Sub FocusFix(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attributes.Enter       'fixes excel windows where the window thought it was resizing
        Try
            While xl.Workbooks.Count <> 0
                MsgBox("Close Excel to Access the tool")
            End While
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Switches the tree to plant numbers if needed, then opens the table view without quitting
    ''' Excel.
    ''' </summary>
    Private Sub Excel_view_Click(sender As Object, e As EventArgs) Handles Excel_view.Click
        If Tree_TagSwitch.Text <> "Tag -> Desc" Then
            Tree_TagSwitch.PerformClick()
        End If
        Excel_view_Click()
    End Sub
    ''' <summary>
    ''' Opens the table view of the loaded save. Its Return button refreshes this editor.
    ''' </summary>
    Private Sub Excel_view_Click()
        Dim popup As New DataGridPopUp
        popup.Open_(Attribute_holder, DT_Attributes, Ref_Restriction, ds)
        popup.Show()
    End Sub

End Class
