' Lets the user choose a parent for one piece of equipment by browsing a tree of plant numbers for
' one site, read from an Access database. _int loads that site's rows into FiltTable, and
' UpdateTag must set the equipment's plant number before UpdateTree runs. UpdateTree adds matching
' rows from the caller's table, builds the tree through recursive AddNodes and colours the nodes.
' Selecting a node moves a red marker node for the equipment under it and records the chosen
' parent in Parent_. Select_butt then hands the parent to AttributeManager or GenManager, as
' sender_info says, and closes the window through ParentPickerManager.
Imports System.Data
Imports System.Data.OleDb

Public Class Parent_Picker

	''' <summary>
	''' Site code from _int. It is the SQL parameter and also the key of the tree's root node in
	''' UpdateTree.
	''' </summary>
	Public filter As String

    ''' <summary>
    ''' Filled by _int with the columns Plant_No, Equip_Desc1, Equip_Desc2 and Parent_Plant_No.
    ''' UpdateTree adds rows by position in that same order.
    ''' </summary>
    Public FiltTable As New DataTable

	''' <summary>
	''' "Attribution" sends results to AttributeManager, and any other value sends them to
	''' GenManager.
	''' </summary>
	Public sender_info As String = Nothing
    ''' <summary>
    ''' Set at the end of loading, so the first AfterSelect afterwards moves no marker. That event
    ''' only clears the selection and this flag.
    ''' </summary>
    Public First_time_Start As Boolean = False
    ''' <summary>
    ''' Computed at load and reused by UpdateTree for the strikeout node font.
    ''' </summary>
    Public font_size As Single
#Region "Form_Formating"
    ''' <summary>
    ''' Scales the layout from a 2413x1313 design size to the primary screen's working area. Only
    ''' small screens get clamped. A 1040-pixel height gives 0.792, which is raised to 0.95 with
    ''' font 11.4. An 800-pixel height gives 0.609, which becomes 0.7 with font 9.6. Otherwise
    ''' WScale stays the true width ratio.
    ''' </summary>
    Private Sub Base_load(sender As Object, e As EventArgs) Handles Me.Load
        Me.BackColor = Color.FromArgb(93, 151, 50)
        Dim ProjWidth As Integer = 2413
        Dim ProjHeight As Integer = 1313
        Dim CurWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim CurHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim WScale As Double = CurWidth / ProjWidth
        Dim HScale As Double = CurHeight / ProjHeight
        font_size = 12 * HScale
        If HScale < 0.7 Then
            HScale = 0.7
            WScale = 0.7
            font_size = 9.6
        ElseIf HScale < 0.95 Then
            HScale = 0.95
            WScale = 0.95
            font_size = 12 * HScale
        End If
        'Resize the controls
        With FDataTree
            .Font = New Font("Microsoft Sans Serif", font_size, FontStyle.Bold)
            .Width *= WScale
            .Height *= HScale
            .Location = New Point(.Location.X, .Location.Y * HScale)
            .BackColor = Color.FromArgb(140, 198, 63)
        End With

        ' Resize lower buttons
        For Each button_ In Me.Controls.OfType(Of Button)()
            With button_
                ' Return_butt spans the tree's width. The other two buttons each take half the
                ' width minus a 20*WScale gap. For a 600-wide tree at scale 1, each is 280 wide
                ' and Select_butt starts at the tree's X plus 320.
                If .Name = "Return_butt" Then
                    .Width = FDataTree.Width
                    .Location = New Point(FDataTree.Location.X, .Location.Y * HScale)
                ElseIf .Name = "TagDesc_butt" Then
                    .Width = FDataTree.Width / 2 - (20 * WScale)
                    .Location = New Point(FDataTree.Location.X, .Location.Y * HScale)
                ElseIf .Name = "Select_butt" Then
                    .Width = FDataTree.Width / 2 - (20 * WScale)
                    .Location = New Point(FDataTree.Location.X + (FDataTree.Width / 2) + (20 * WScale), .Location.Y * HScale)
                End If
                ' Applies to every button on the form, named or not.
                .BackColor = Color.FromArgb(230, 231, 232)
            End With
        Next
        'resize the labels
        For Each label_ In Me.Controls.OfType(Of Label)()
            With label_
                .Font = New Font("Microsoft Sans Serif", font_size, FontStyle.Bold)
                ' Label1 gets a heading font 4 points larger than the rest.
                If .Name = "Label1" Then .Font = New Font("Microsoft Sans Serif", font_size + 4, FontStyle.Bold)
                .Width *= WScale
                .Height *= HScale
                .Location = New Point(.Location.X * WScale, .Location.Y * HScale)
            End With
        Next
        'Reanchor the loaded controls
        For Each button_ In Me.Controls.OfType(Of Button)()
            With button_
                .Anchor = AnchorStyles.Bottom
            End With
        Next
		' Anchors are set only after the manual sizing. The tree then stretches with the form
		' while the buttons follow its bottom edge.
		FDataTree.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
		Me.CenterToScreen()

		' The scaled, centred size becomes the floor, so the form cannot shrink below the computed
		' layout. Size is reassigned to it after the AutoScaleMode change.
		Me.MinimumSize = Me.Size
		' Set the resize anchoring on the current Frame selector
		Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
		Me.Size = MinimumSize
		Me.BringToFront()
        First_time_Start = True
	End Sub


    ''' <summary>
    ''' Reads Primary_Database.mdb from the application's base directory through the Jet OLE DB
    ''' provider. It must run before UpdateTree, because AddNodes builds from FiltTable.
    ''' </summary>
    Sub _int(filter_str As String)
		filter = filter_str

		Dim Provider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
		Dim Database As String = System.AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
		Dim Data_Source As String = "Data Source =" & Database
		Dim sql_ As String = "SELECT Plant_No, Equip_Desc1, Equip_Desc2, Parent_Plant_No FROM Equip_Existing WHERE Site = ?"
		Dim adapt_ As OleDbDataAdapter

		Using Con_ As OleDbConnection = New OleDbConnection(Provider & Data_Source)
			Try
				Con_.Open()
				adapt_ = New OleDbDataAdapter(sql_, Con_)
				' OLE DB binds ? placeholders by position, so the parameter name plays no part. A
				' Nothing filter is sent as an empty string.
				adapt_.SelectCommand.Parameters.AddWithValue("@Site", If(filter, ""))
				adapt_.Fill(FiltTable)
			Catch ex As Exception
				MsgBox(ex.Message)
				Con_.Close()
				Exit Sub
			End Try
			Con_.Close()
		End Using

	End Sub


	''' <summary>
	''' A call with no Parent_ID adds the root node for Site and then recurses with Site as the
	''' parent. Any other call adds one child per row whose Parent_Plant_No equals Parent_ID, using
	''' Plant_No as both key and text and Equip_Desc1 as the tag. Parent links must not form a loop,
	''' or the recursion never ends.
	''' </summary>
	Private Sub AddNodes(nodes As TreeNodeCollection, table As DataTable, Parent_ID As String, Site As String)
		' In VB, comparing a string with = Nothing is also true for an empty string.
		If Parent_ID = Nothing Then
			Try
				Dim select__ As DataRow() = table.Select("Plant_No = " & "'" & Site & "'")
				Dim Node_ As TreeNode = nodes.Add(Site, Site)
				Node_.Tag = select__(0).Field(Of String)("Equip_Desc1")
				AddNodes(Node_.Nodes, table, Site, Nothing)

			Catch ex As Exception
				' The root was already added before select__(0) failed on an empty match.
				' ContainsKey therefore stops a second copy, and that root is left with no tag and
				' no children.
				MsgBox("Site not found - creating new site with: " & Site)
				If Not FDataTree.Nodes.ContainsKey(Site) Then FDataTree.Nodes.Add(Site)
			End Try
		Else : Dim select_ As String = "Parent_Plant_No = " & "'" & Parent_ID & "'"
			Dim row_set As DataRow() = table.Select(select_)
			Try
				For Each row As DataRow In row_set 'return row value to the row
					Dim name_ As String = row.Field(Of String)("Plant_No")
					Dim Node_ As TreeNode = nodes.Add(name_, row.Field(Of String)("Plant_No"))
					Node_.Tag = row.Field(Of String)("Equip_Desc1")
					AddNodes(Node_.Nodes, table, name_, Nothing) 'Recursive function setup to reinitialize if branch contains children
				Next
			Catch ex As Exception
				MsgBox(ex.Message)
			End Try
		End If
	End Sub
	Private Sub FDataTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles FDataTree.AfterSelect
        ' Finds the red marker node, which is the equipment being parented, by its plant number.
        Dim Search As List(Of TreeNode) = Search_(FDataTree, Tag_Holder.Text)
        Dim Find_ID As String = Tag_Holder.Text
        ' Clicking the marker itself, by text or tag, changes nothing.
        If e.Node.Text = Find_ID Or e.Node.Tag = Find_ID Then Exit Sub
        'Don't perform this action the first time the form is loaded
        If First_time_Start Then

        Else
            Try
                'Since this is its own tree search function we first remove the red colored node. Otherwise we will head down a downward spiral (or path) that leads to stack overflow hell
                If Search.Count > 0 Then Search(0).Remove()
                'Begin the recursive tree traverse to search the nodes for the node we want to add too. This is accomplished by either the Tag or the Name
                If Not TagDesc_butt.Text = "Tag -> Desc" Then
                    Dim New_child_node As New TreeNode With {.Text = Tag_Holder.Tag, .Tag = Tag_Holder.Text}
                    e.Node.Nodes.Add(New_child_node)
                    Select_butt.Text = "Select '" + e.Node.Tag + "' as Parent"

                    Parent_.Text = e.Node.Tag
                Else
                    Dim New_child_node As New TreeNode With {.Text = Tag_Holder.Text, .Tag = Tag_Holder.Tag}
                    e.Node.Nodes.Add(New_child_node)    'When we are done creating the sub nodes change the name of the Select button at the bottom
                    Select_butt.Text = "Select '" + e.Node.Text + "' as Parent"
                    Parent_.Text = e.Node.Text
                End If
                Search = Search_(FDataTree, Tag_Holder.Text)
                Search(0).ForeColor = Color.Red
                e.Node.Expand()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        ' Clearing the selection means a later click on the same node raises AfterSelect again.
        FDataTree.SelectedNode = Nothing 'This prevents a stack overflow error 
        First_time_Start = False
    End Sub

	''' <summary>
	''' Walks the whole tree depth-first and collects every match, not just the first. The field
	''' compared is Text in "Tag -&gt; Desc" mode and Tag otherwise, which keeps plant-number
	''' searches correct in either mode.
	''' </summary>
	Private Function Search_(t As TreeView, search_text As String)
		Dim Found_list As New List(Of TreeNode)
		For Each TNodes As TreeNode In t.Nodes
            If Not TagDesc_butt.Text = "Tag -> Desc" Then
                If TNodes.Tag = search_text Then Found_list.Add(TNodes)
            Else
                If TNodes.Text = search_text Then Found_list.Add(TNodes)
            End If
			Rec_Search(TNodes, search_text, Found_list)
		Next

		Return Found_list ' For the recursive function we can' return since we end the recursion prematurely
	End Function

	''' <summary>
	''' Appends matches below TNodes into the caller's shared list.
	''' </summary>
	Private Sub Rec_Search(TNodes As TreeNode, FindText As String, Found_list As List(Of TreeNode))
		For Each TreeNode As TreeNode In TNodes.Nodes
            If Not TagDesc_butt.Text = "Tag -> Desc" Then
                If TreeNode.Tag = FindText Then Found_list.Add(TreeNode)
            Else
                If TreeNode.Text = FindText Then Found_list.Add(TreeNode)
            End If

            Rec_Search(TreeNode, FindText, Found_list)
		Next
	End Sub

    ''' <summary>
    ''' Re-enables the calling manager, pauses briefly, then passes Parent_.Text as the chosen
    ''' parent.
    ''' </summary>
    Private Sub Select_butt_Click(sender As Object, e As EventArgs) Handles Select_butt.Click
        'Re-enable the material property manager
        If sender_info = "Attribution" Then
            AttributeManager.Re_enable(True)
            System.Threading.Thread.Sleep(100) ' Gives the form enough time to reanable before sending the upstream code blocks hands the results
            AttributeManager.Pass_Parent(Parent_.Text)


        Else
            GenManager.Re_enable()
            System.Threading.Thread.Sleep(100) ' Gives the form enough time to reanable before sending the upstream code blocks hands the results
            GenManager.Give_newPar(Parent_.Text)
        End If
        ParentPickerManager.Close_window()
    End Sub

	''' <summary>
	''' Closes after re-enabling the caller, without passing back any parent.
	''' </summary>
	Private Sub Return_butt_Click(sender As Object, e As EventArgs) Handles Return_butt.Click
		'Re-enable the material property manager
		If sender_info = "Attribution" Then
			AttributeManager.Re_enable(True)
		Else
			GenManager.Re_enable()
		End If
		ParentPickerManager.Close_window()
	End Sub

	Private Sub TagDesc_butt_Click(sender As Object, e As EventArgs) Handles TagDesc_butt.Click
        ' The label flips before the swap, so searches that follow compare against the field that
        ' now holds plant numbers.
        If TagDesc_butt.Text = "Tag -> Desc" Then
            TagDesc_butt.Text = "Desc -> Tag"
        Else
            TagDesc_butt.Text = "Tag -> Desc"
        End If
        'Makes the cursor have that loading hourglass step to the above while we do large tree functions
        Cursor = Cursors.WaitCursor
        ' Swaps text and tag on every node, the marker included.
        For Each Tnodes As TreeNode In FDataTree.Nodes
            Dim temp_ As String = Tnodes.Text
            Dim temp_tag As String = Tnodes.Tag
            Tnodes.Tag = temp_
            Tnodes.Text = temp_tag
            Recurs_Tagg_changing(Tnodes)
        Next
        Cursor = Cursors.Default

    End Sub

    Private Sub Recurs_Tagg_changing(TNodes As TreeNode)
        For Each TreeNode As TreeNode In TNodes.Nodes
            Dim temp_ As String = TreeNode.Text
            Dim temp_tag As String = TreeNode.Tag
            TreeNode.Tag = temp_
            TreeNode.Text = temp_tag
            Recurs_Tagg_changing(TreeNode)
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Must be called before UpdateTree and before any selection, because both read Tag_Holder.Text
    ''' as the equipment's plant number.
    ''' </summary>
    Public Sub UpdateTag(TagName As String)
		Tag_Holder.Text = TagName
	End Sub

	Public Sub UpdateTree(Table As DataTable)
		' The caller's table uses the columns Plant_no, Desc1, Desc2, ParentPlant and Purpose.
		' Indexing (0) throws if the equipment's row is absent.
		Dim holder_ As DataRow() = Table.Select("Plant_no ='" & Tag_Holder.Text & "'")
		Tag_Holder.Tag = holder_(0).Item("Desc1").ToString

		Dim name_plant As String = Nothing
		Dim Desc_1 As String = Nothing
		Dim Desc_2 As String = Nothing

		' name_plant is set only when a Plant_No column exists. Otherwise it stays Nothing.
		For Each column__ As System.Data.DataColumn In Table.Columns
			If column__.ColumnName = "Plant_No" Then
				name_plant = column__.ColumnName
				Desc_1 = "Desc1"
				Desc_2 = "Desc2"
                Exit For
            End If
        Next
        For Each row__ In Table.Rows
            ' Keeps only rows that carry a real parent value.
            If Not IsDBNull(row__("ParentPlant")) And Not row__("ParentPlant").ToString = "Pick Parent" And Not row__("ParentPlant").ToString = Nothing Then
				' The plant number must start with the first five characters of Tag_Holder.Text.
				' For example, "ABCDE123" yields the pattern "ABCDE*".
				If row__(name_plant) Like Strings.Left(Tag_Holder.Text, 5) & "*" Then

					Dim Purp As String = row__("Purpose")
                    If Purp Like "*In Service*" Or Purp Like "*Proposed*" Then
                        ' Descriptions are uppercased, and ParentPlant fills Parent_Plant_No so
                        ' AddNodes can link these rows into the tree.
                        FiltTable.Rows.Add(row__(name_plant), row__(Desc_1).ToString.ToUpper, row__(Desc_2).ToString.ToUpper,
                                                row__("ParentPlant"))
                    End If


                End If
            End If
        Next
        AddNodes(FDataTree.Nodes, FiltTable, Nothing, filter)
        Try
            ' Rows with a parent turn white. Rows without one whose Purpose is "Dispose" turn blue
            ' with a bold strikeout.
            For Each row__ In Table.Rows
                If Not IsDBNull(row__("ParentPlant")) And Not row__("ParentPlant").ToString = "Pick Parent" And Not row__("ParentPlant").ToString = Nothing Then

                    Dim node As List(Of TreeNode) = Search_(FDataTree, row__(name_plant))
                    If node.Count > 0 Then node(0).ForeColor = Color.White ' Shows the parent for the equipment to be a different color in the tree structure

                Else
                    If row__("Purpose") = "Dispose" Then
                        Dim node As List(Of TreeNode) = Search_(FDataTree, row__(name_plant))
                        If node.Count > 0 Then
                            With node(0)
                                .ForeColor = Color.Blue
                                .NodeFont = New Font("Microsoft Sans Serif", font_size, CType(FontStyle.Bold + FontStyle.Strikeout, FontStyle))
                            End With
                        End If

                    End If
                End If
            Next

        Catch ex As Exception

        End Try

        ' Repaints the form after the tree and colours change.
        Refresh()

	End Sub

End Class
