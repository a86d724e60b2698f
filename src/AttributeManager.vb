''' <summary>
''' Keeps one shared AttributeGrabber form and routes every call to it. Open_ and Open_Tag each
''' create and show a new form and wire its Menu_Return button to a different handler. Refresh_data
''' rebuilds each plant node's tag from Attribute_holder and, when a selection exists, redraws that
''' node's attributes. _int, Enable, Pass_Parent and Close_window run their work on the form's
''' thread through Invoke, so an Open call must come first. Disable blocks its caller on an
''' auto-reset event until Re_enable signals it.
''' </summary>
Public NotInheritable Class AttributeManager
    ''' <summary>
    ''' Each Open call replaces this reference without closing the form it held before.
    ''' </summary>
    Private Shared Attr As AttributeGrabber
    ''' <summary>
    ''' Starts unsignalled, so the first Disable blocks; each Set releases one waiting call, then
    ''' the event resets.
    ''' </summary>
    Private Shared _Wait As New System.Threading.AutoResetEvent(False)

    Public Shared Sub Open_()
        Attr = New AttributeGrabber
        Attr.Show()
        AddHandler Attr.Menu_Return.Click, AddressOf Attr.Menu_Return_Click
    End Sub
    Public Shared Sub Open_Tag()
        Attr = New AttributeGrabber
        Attr.Show()
        Attr.ChangesMade = False
        ' Unlike Open_, the return button goes to Back_button and is relabelled.
        AddHandler Attr.Menu_Return.Click, AddressOf Attr.Back_button
        Attr.Menu_Return.Text = "Return"
    End Sub
    Public Shared Sub Refresh_data()
        Try
            ' The nodes are found by plant number, so the tree shows plant numbers first.
            If Attr.Tree_TagSwitch.Text <> "Tag -> Desc" Then Attr.Tree_TagSwitch.PerformClick()

            If Attr.Current_Selection <> Nothing Then
                Attr.Pg_starts.Clear()
                Dim _list_cur = New List(Of TreeNode)

                ' A top-level node is matched by its text; otherwise Rec_Search looks below it and
                ' adds matches to the list, so the list can hold several nodes and only the first
                ' is used.
                For Each n As TreeNode In Attr.TreePlant.Nodes
                    If n.Text = Attr.Current_Selection Then
                        _list_cur.Add(n)
                        Exit For
                    Else
                        Attr.Rec_Search(n, Attr.Current_Selection, _list_cur)
                    End If
                Next

                ' If no node matched the selection, this indexing throws and the Catch reports it and
                ' ends the refresh before any tag is set.
                Dim _cur_tag As TreeNode = _list_cur(0)

                For U = 0 To Attr.Attribute_holder.Rows.Count - 1

                    Dim search As String = "Plant_No ='" + Attr.Attribute_holder.Rows(U)("Plant_No") + "'"
                    ' Select returns every row sharing this plant number, and only the first is
                    ' read, so duplicate plant rows all take the first row's purpose and
                    ' descriptions.
                    Dim attr_found() As DataRow = Attr.Attribute_holder.Select(search)
                    Dim _list_seg = New List(Of TreeNode)

                    ' Rows whose purpose is "Dispose" are skipped, so their node keeps any tag it
                    ' had.
                    If attr_found(0)("Purpose") <> "Dispose" Then

                        For Each n As TreeNode In Attr.TreePlant.Nodes
                            If n.Text = Attr.Attribute_holder.Rows(U)("Plant_No") Then
                                _list_seg.Add(n)
                                Exit For
                            Else
                                Attr.Rec_Search(n, Attr.Attribute_holder.Rows(U)("Plant_No"), _list_seg)
                            End If
                        Next

                        ' The tag becomes "Desc1, Desc2", for example Desc1 "Pump" and Desc2
                        ' "Main" give "Pump, Main". A plant left out of the tree is passed over.
                        If _list_seg.Count > 0 Then _list_seg(0).Tag = attr_found(0)("Desc1").ToString + ", " + attr_found(0)("Desc2").ToString
                    End If
                Next

                ' The attribute panel is emptied and its layout origin reset before drawing; with
                ' YRatio 0.8, Posy starts at 20.
                Attr.Attributes.Controls.Clear()
                Attr.Posy = 25 * Attr.YRatio
                Attr.Posx = 10 * Attr.xRatio
                Attr.First_attribute = True
                Attr.Show_attributes(_cur_tag, 0)
            Else
                ' With no selection the tags are rebuilt the same way, but nothing is redrawn.
                For U = 0 To Attr.Attribute_holder.Rows.Count - 1

                    Dim search As String = "Plant_No ='" + Attr.Attribute_holder.Rows(U)("Plant_No") + "'"
                    Dim attr_found() As DataRow = Attr.Attribute_holder.Select(search)
                    Dim _list_seg = New List(Of TreeNode)
                    If attr_found(0)("Purpose") <> "Dispose" Then

                        For Each n As TreeNode In Attr.TreePlant.Nodes
                            If n.Text = Attr.Attribute_holder.Rows(U)("Plant_No") Then
                                _list_seg.Add(n)
                                Exit For
                            Else
                                Attr.Rec_Search(n, Attr.Attribute_holder.Rows(U)("Plant_No"), _list_seg)
                            End If
                        Next

                        If _list_seg.Count > 0 Then _list_seg(0).Tag = attr_found(0)("Desc1").ToString + ", " + attr_found(0)("Desc2").ToString
                    End If
                Next
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Runs whether or not the refresh failed, removing any "Previous Page" button from the
        ' form.
        For Each bbb As Button In Attr.Controls.OfType(Of Button)()
            If bbb.Text = "Previous Page" Then
                Attr.Controls.Remove(bbb)
            End If
        Next

    End Sub
    Public Shared Sub _int(str As String)
        ' Invoke runs Initilise on the form's thread and waits for it to return.
        Attr.Invoke(New Action(Of String)(AddressOf Initilise), New Object() {str})
    End Sub

    Public Shared Sub Enable(enable As Boolean)
        ' Enable reaches Re_enable on the form's thread, which releases a thread held in Disable.
        Attr.Invoke(New Action(Of Boolean)(AddressOf Re_enable), New Object() {enable})
    End Sub
    Public Shared Sub Pass_Parent(str As String)
        Attr.Invoke(New Action(Of String)(AddressOf PassParent), New Object() {str})
    End Sub

    Private Shared Sub Initilise(str As String)
        Attr.Define_Save(str)
    End Sub
    Private Shared Sub PassParent(s As String)
        Attr.Rename_parent_button(s)
    End Sub


    Public Shared Sub Re_enable(t As Boolean)
        _Wait.Set()
    End Sub
    Public Shared Sub Disable()
        ' Holds the calling thread until Enable or Re_enable sets the event.
        _Wait.WaitOne()
    End Sub

    Public Shared Sub Close_window()
        Attr.Invoke(New Action(AddressOf CloseWin))
    End Sub
    Private Shared Sub CloseWin()
        Attr.Close()
        ' Cleared so later calls through Attr fail until an Open call creates a new form.
        Attr = Nothing
    End Sub
End Class
