Imports System.Data.OleDb

Public Class TagForm
    'Variable declaration
    Public dbFileLocation As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
    Public dtExisting As System.Data.DataTable = New DataTable With {.TableName = "ExistingTags"}
    Public dtExisting_mirror As System.Data.DataTable = New DataTable With {.TableName = "ExistingMirror"}
    Public dtSave As System.Data.DataTable = New DataTable With {.TableName = "SaveFile"}
    Public dtSite As System.Data.DataTable = New DataTable With {.TableName = "Sites"}
    Public dtEquip As System.Data.DataTable = New DataTable With {.TableName = "Equips"}
    Public dtProcess As System.Data.DataTable = New DataTable With {.TableName = "Processes"}
    Public Initialised As Boolean = False

    Private Sub TagForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '' inital procedure for connecting to database formatting form.
        DataImport(New List(Of DataTable) From {dtExisting, dtSave, dtSite, dtEquip, dtProcess},
                       New List(Of String) From {"Equip_Existing", "ref_AttributeRestriction", "Site_Table", "Equip_Types", "Process_Types"})
        ' This must follow DataImport so the copy holds the loaded rows.
        dtExisting_mirror = dtExisting.Copy
        AddHandler cmbSites.TextChanged, AddressOf cmbSitesTyping
        With cmbProcess
            .ValueMember = "Process_Code"
            .DisplayMember = "Process_Desc"
            .DataSource = dtProcess
        End With
        With cmbEquip
            .ValueMember = "Equip_ACR"
            .DisplayMember = "Equip_Desc"
            .DataSource = dtEquip
        End With
        Reformat()
        Initialised = True
    End Sub

    Private Sub Reformat()
        'Formatting for form positioning/size and colours.
        'Main form screen scaling.
        Dim FormWidth As Integer = 2413
        Dim FormHeight As Integer = 1313
        Dim ScreenWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim ScreenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim WidthScale As Double = ScreenWidth / FormWidth
        Dim HeightScale As Double = ScreenHeight / FormHeight
        Me.BackColor = Color.FromArgb(93, 151, 50) 'Formats form background color.
        With treAssets
            .BackColor = Color.FromArgb(140, 198, 63)
        End With
        ''format screen
        Me.CenterToParent()
    End Sub

    Private Sub DataImport(ByVal dt As List(Of DataTable), ByVal queryTbls As List(Of String)) 'imports data from database to tables inside.
        Dim dbConnection As New System.Data.OleDb.OleDbConnection
        ' The Jet 4.0 provider is only available to 32-bit processes.
        Dim dbProvider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" 'initialises values to connection statement
        Dim dbSource As String = "Data Source =" & dbFileLocation
        dbConnection.ConnectionString = dbProvider & dbSource 'builds connection string to open database
        ' Any failure while filling is shown and leaves the earlier tables filled and the later ones
        ' empty. The Finally still closes the connection, even after Exit Sub.
        Try 'try to connect and pull new values, if not existing just continue code as normal.
            Try
                dbConnection.Open()
            Catch ex As Exception
                MsgBox("Failed connection. No Data added to form - Restart Application")
                Exit Sub
            End Try
            ' Each table in dt is filled from the query name at the same index. A missing pair
            ' throws and is swallowed by the outer Catch.
            For i As Integer = 0 To queryTbls.Count - 1
                Dim dQuery As String = "SELECT * FROM " & queryTbls(i)
                Dim dbCMDList As New OleDbDataAdapter(dQuery, dbConnection)
                dbCMDList.Fill(dt(i)) ''fill datatable with dataset inside (copied during Query function).
            Next
        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            dbConnection.Close()
        End Try
    End Sub
    Private Sub cmbleave(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSites.Leave 'adds new values in tree when sites are changed.
        'Clear all children
        Try
            ' Nodes(0) throws when the tree has no nodes, which the empty Catch absorbs. Only the
            ' first root is removed.
            If treAssets.Nodes(0) IsNot Nothing Then
                treAssets.Nodes(0).Remove()
            End If
        Catch ex As Exception

        End Try

        'Add new tree
        Try
            Dim site_code As String = cmbSites.SelectedValue
            If site_code Is Nothing Then
                ' InStr gives 0 when there is no "-", so iLength becomes -1 and Left throws; the
                ' empty Catch below then leaves the tree empty. For "ABC-Main Plant", InStr is 4
                ' and the site code is "ABC".
                Dim iLength As Integer = InStr(cmbSites.Text, "-") - 1 'length of substring needed to be removed.
                site_code = Microsoft.VisualBasic.Strings.Left(cmbSites.Text, iLength) 'removes substring.
            End If
            Dim x_tempTable As System.Data.DataTable = dtExisting.Clone
            Dim x_rows As DataRow() = dtExisting.Select(String.Format("Site = '{0}'", site_code))
            For Each row In x_rows
                x_tempTable.ImportRow(row)
            Next
            Dim sqlquery As String = "SELECT ID, Plant_No, Equip_Desc1, Equip_Desc2, Parent_Plant_No FROM Equip_Existing WHERE Site = '" & site_code & "'"
            AddNodes(treAssets.Nodes, x_tempTable, Nothing, site_code)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmbSitesTyping(ByVal sender As Object, ByVal e As EventArgs) 'Handles combobox to allow for typing of values.
        Try
            ' Text changes are ignored until Load has finished binding the tables.
            If Initialised Then
                'set variables to work
                Dim dt_temp As System.Data.DataTable = dtSite.Clone 'replicate function for datatable
                If Is_Pick(cmbSites) Then Exit Sub
                With cmbSites
                    ' The handler is detached so that resetting DataSource and Text below does not
                    ' re-enter this method.
                    RemoveHandler .TextChanged, AddressOf cmbSitesTyping 'remove handler for textchanged
                    .DroppedDown = True
                    Dim sLook As String = .Text ' set look value as string using combo box text
                    ' A '*' on both sides matches the text anywhere in Site_Desc. An empty text
                    ' matches every site.
                    Dim rows As DataRow() = dtSite.Select(String.Format("Site_Desc LIKE '*{0}*'", sLook)) 'look for like values in datatable & datasource (wildcards or astricks (*) act as multiple values)
                    For Each row In rows 'cycle through each row creating a temp datatable
                        dt_temp.ImportRow(row)
                    Next
                    .ValueMember = "Site_Code" 'set values as determined
                    .DisplayMember = "Site_Desc"
                    .DataSource = dt_temp
                    ' Binding a new DataSource selects the first item and replaces the typed text,
                    ' so the selection is cleared and the text is restored.
                    .SelectedIndex = -1
                    .Text = sLook
                    ' This keeps the caret at the end so the user can keep typing.
                    .SelectionStart = .Text.Length
                    Me.Cursor = Cursors.Default
                    AddHandler .TextChanged, AddressOf cmbSitesTyping 'reapply the handle statement
                End With
            End If
        Catch ex As InvalidExpressionException
            MsgBox("Syntax error" & vbLf & ex.Message)
            AddHandler cmbSites.TextChanged, AddressOf cmbSitesTyping
        End Try
    End Sub
    Private Sub AddNodes(ByVal nodes As TreeNodeCollection, ByVal table As DataTable, ByVal Parent_ID As String, ByVal Site As String)
        ''Function that gathers the values for asset tree from imported sql data (datatable).

        Dim sqlQuery As String
        Dim rows As DataRow()
        ' In Visual Basic, an empty string also equals Nothing, so a Parent_ID of "" is handled as
        ' the site level.
        If Parent_ID = Nothing Then
            'Fill nodes with site version (Node level 0)
            Try
                ' The root is the row whose Plant_No equals the site code. If there is no such
                ' row, rows(0) throws and the Catch adds a bare site node.
                rows = table.Select("Plant_No = '" & Site & "'")
                Dim nodeKey As String = Site
                Dim nodeValue As TreeNode = nodes.Add(nodeKey, Site & " || " & rows(0).Field(Of String)("Equip_Desc1"), 0)
                nodeValue.Tag = Site
                ' Children are rows whose Parent_Plant_No equals the parent's Plant_No. Parent
                ' links must not form a cycle, or this recursion never ends.
                AddNodes(nodeValue.Nodes, table, Site, Nothing)
            Catch ex As Exception
                MsgBox("Site not found - creating new site with: " & Site)
                treAssets.Nodes.Add(Site)
                Exit Sub
            End Try
        Else
            '''tree structure to use plant_no parameter.
            'Fill nodes with equipment (Node level > 1)
            sqlQuery = "Parent_Plant_No = '" & Parent_ID & "'"
            rows = table.Select(sqlQuery)
            Try
                For Each Row As DataRow In rows
                    Dim nodeKey As String = Row.Field(Of String)("Plant_No")
                    Dim nodeValue As TreeNode = nodes.Add(nodeKey, Row.Field(Of String)("Plant_no") & " || " & Row.Field(Of String)("Equip_Desc1"), 0)
                    nodeValue.Tag = Row.Field(Of String)("Plant_no")
                    AddNodes(nodeValue.Nodes, table, nodeKey, Nothing)
                Next Row
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End If

    End Sub

    Private Sub treAssets_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treAssets.AfterSelect 'when node is selected update selected tag & information in Selected Equipment group.
        Dim SNode As TreeNode = e.Node
        Dim Tagback As String = CStr(SNode.Tag)
        ' Nodes without a Tag fall back to their display text.
        If Tagback Is Nothing Then Tagback = SNode.Text
        '' update textboxes
        lblSelectedTag.Text = Tagback
        ' A tag such as "ABC-PR-EQ-0001" gives four fields: process, equipment type and sequence
        ' follow the site. With only two or three fields, just the process is set.
        Dim fields() As String = Tagback.Split("-")
        If fields.Count > 3 Then
            cmbProcess.SelectedValue = fields(1)
            cmbProcess.Text = cmbProcess.GetItemText(cmbProcess.SelectedItem)
            cmbEquip.SelectedValue = fields(2)
            cmbEquip.Text = cmbEquip.GetItemText(cmbEquip.SelectedItem)
            txtSeq.Text = fields(3)

        ElseIf fields.Count > 1 Then
            cmbProcess.SelectedValue = fields(1)
            cmbProcess.DisplayMember = "Process_Desc"

        ElseIf fields.Count = 1 Then
            cmbProcess.Text = "Nil"
            cmbEquip.Text = "Nil"
            txtSeq.Text = "Nil"
        Else
            txtSeq.Text = "Nil"
        End If
        grbSelected.Visible = True
    End Sub
    Private Sub btnAddChild_Click(sender As Object, e As EventArgs) Handles btnAddChild.Click
        grbChild.Visible = True
    End Sub

End Class
