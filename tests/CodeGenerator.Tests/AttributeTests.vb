''' <summary>
''' Tests of the attribute editor, AttributeGrabber, and the screens it opens or returns to, each
''' starting from Fresh and driven through their controls. Most tests make the "Site A" save, open
''' the editor from the menu's save picker, select plants in its tree and check both the form and
''' the save table. Steps that raise prompts run between Start and Finish, where each Answer takes
''' the next prompt and returns its text.
''' </summary>
Public Class AttributeTests
    Inherits ScreenTest

    ''' <summary>
    ''' Chooses a save in the picker that a menu button opens.
    ''' </summary>
    Private Sub PickSave(caption As String, save As String)
        FromMenu(caption)
        Dim picker = WaitFor(Of Attribute_Load_Picker)()
        ' The picker shows each save as a Label in GB1; First throws when no label carries the
        ' save name.
        OnForm(picker, Sub() Raise(FindAll(Of Label)(picker.GB1).First(Function(l) l.Text = save), "OnClick", EventArgs.Empty))
    End Sub

    Private Function OpenEditor(save As String) As AttributeGrabber
        PickSave("Attributes", save)
        ' The editor counts as open only once its tree holds nodes, so no test reads a tree that
        ' is still empty.
        Dim editor = WaitFor(Of AttributeGrabber)(Function(a) OnForm(a, Function() a.TreePlant.Nodes.Count > 0))
        Return editor
    End Function

    Private Function Plant(editor As AttributeGrabber, text As String) As TreeNode
        ' Only the second level is searched: top nodes are type groups such as Pumps and Valves,
        ' with the plants under them.
        Return OnForm(editor, Function() editor.TreePlant.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = text))
    End Function

    Private Function Field(Of T As Control)(editor As AttributeGrabber, column As String) As T
        ' Fields are matched by Tag, the save-table column name, which can differ from the label,
        ' as "AR5 Pump Type" shown as "Pump Type*:".
        Return OnForm(editor, Function() FindAll(Of T)(editor.Attributes).First(Function(c) CStr(c.Tag) = column))
    End Function

    ''' <summary>
    ''' The save's plants grouped by type, fields marked M or O with key filters, the AR
    ''' look-up list and the date typed into the picker over its field; edits are saved back into
    ''' the save table.
    ''' </summary>
    <Fact>
    Public Sub Edit_attributes_and_save()
        Fresh()
        Saves.Make("Site A")
        ' Blanking pump 1002's type lets the test check further on that an empty value shows as
        ' empty text and that a choice made there is saved.
        Table("UPDATE [Site A] SET [AR5 Pump Type] = '' WHERE Plant_No = 'ST123-4567-PMP-1002'")
        Dim editor = OpenEditor("Site A")
        Dim groups = OnForm(editor, Function() editor.TreePlant.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & ":" & n.Nodes.Count).ToList())
        Assert.Equal({"Pumps:2", "Valves:1"}, groups)
        Dim pump = Plant(editor, "ST123-4567-PMP-1010")
        OnForm(editor, Sub() editor.TreePlant.SelectedNode = pump)
        Dim labels = OnForm(editor, Function() FindAll(Of Label)(editor.Attributes).Select(Function(l) l.Text).ToList())
        ' A pump's fields in order; the AR5 column loses its prefix and an asterisk follows Parent
        ' Plant No, Pump Type and Capacity.
        Assert.Equal({"Parent Plant No*:", "Pump Type*:", "Install Date:", "Capacity*:", "Manufacturer:"}, labels)

        Dim capacity = Field(Of TextBox)(editor, "Capacity")
        OnForm(editor, Sub()
                           Dim letter As New KeyPressEventArgs("a"c)
                           Raise(capacity, "OnKeyPress", letter)
                           Assert.True(letter.Handled)
                           capacity.Text = "55"
                           Raise(capacity, "OnLeave", EventArgs.Empty)
                       End Sub)
        Dim pumpType = Field(Of ComboBox)(editor, "AR5 Pump Type")
        OnForm(editor, Sub()
                           ' The look-up list is a DataTable whose DESC column holds the choices,
                           ' and the box starts on the saved value; index 2 then picks Positive
                           ' Displacement.
                           Assert.Equal({"Centrifugal", "Submersible", "Positive Displacement"}, CType(pumpType.DataSource, DataTable).AsEnumerable().Select(Function(r) r("DESC").ToString()))
                           Assert.Equal("Submersible", pumpType.Text)
                           pumpType.SelectedIndex = 2
                           Raise(pumpType, "OnLeave", EventArgs.Empty)
                       End Sub)
        Dim installed = Field(Of TextBox)(editor, "Install Date")
        Start(Sub() Raise(installed, "OnClick", EventArgs.Empty))
        Finish()
        OnForm(editor, Sub()
                           Dim picker = FindAll(Of DateTimePicker)(editor.Attributes).Single()
                           ' The picker lies over the date box: same left edge and width, and
                           ' child index 0 puts it in front of the panel's other controls.
                           Assert.Equal({installed.Left, installed.Width, 0}, {picker.Left, picker.Width, editor.Attributes.Controls.GetChildIndex(picker)})
                           ' Each ">" is sent as a Right arrow key down and every other character
                           ' as a key press; the date box must then read 05/03/2024.
                           For Each key In ">05>03>2024"
                               If key = ">"c Then Raise(picker, "OnKeyDown", New KeyEventArgs(Keys.Right)) Else Raise(picker, "OnKeyPress", New KeyPressEventArgs(key))
                           Next
                       End Sub)
        Assert.Equal("05/03/2024", OnForm(editor, Function() installed.Text))

        Dim other = Plant(editor, "ST123-4567-PMP-1002")
        OnForm(editor, Sub() editor.TreePlant.SelectedNode = other)
        Dim otherType = Field(Of ComboBox)(editor, "AR5 Pump Type")
        OnForm(editor, Sub()
                           ' Pump 1002's type was blanked in the save, so its box shows empty
                           ' text; index 0 then gives Centrifugal, checked after the save.
                           Assert.Equal("", otherType.Text)
                           otherType.SelectedIndex = 0
                           Raise(otherType, "OnLeave", EventArgs.Empty)
                       End Sub)

        Start(Sub() editor.SaveToolStripMenuItem.PerformClick())
        Assert.Equal("Data Saved under: Site A", Answer())
        Finish()
        Dim saved = Table("SELECT * FROM [Site A] WHERE Plant_No = 'ST123-4567-PMP-1010'").Rows(0)
        Assert.Equal({"55", "Positive Displacement", "05/03/2024"}, {saved("Capacity"), saved("AR5 Pump Type"), saved("Install Date")})
        Assert.Equal({"Centrifugal"}, Column("SELECT [AR5 Pump Type] FROM [Site A] WHERE Plant_No = 'ST123-4567-PMP-1002'"))
        ' The save keeps four rows, so edited rows replace their old versions rather than being
        ' added again.
        Assert.Equal(4, Table("SELECT * FROM [Site A]").Rows.Count)

        ' A save whose rows no longer fit the table fails whole and keeps the saved rows.
        Table("ALTER TABLE [Site A] ADD COLUMN Extra varchar(255)")
        Start(Sub() editor.SaveToolStripMenuItem.PerformClick())
        ' A failed save shows two prompts; the first is answered unchecked and the second carries
        ' the failure.
        Answer()
        Assert.Equal("Data was not saved", Answer())
        Finish()
        Assert.Equal(4, Table("SELECT * FROM [Site A]").Rows.Count)
    End Sub

    ''' <summary>
    ''' Fields that overflow the box go to a Next Page, which finds its plant with the tree showing
    ''' descriptions; the next plant starts without the last plant's Next Page.
    ''' </summary>
    <Fact>
    Public Sub Pages_of_fields()
        Fresh()
        Saves.Make("Site A")
        Dim editor = OpenEditor("Site A")
        ' Next_Page is looked for among the editor's own controls, not inside Attributes; the
        ' lambda gives Nothing when there is none.
        Dim nextPage = Function() OnForm(editor, Function() editor.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Name = "Next_Page"))
        OnForm(editor, Sub()
                           ' Anchored only top and left, the panel no longer stretches with the
                           ' window, so it stays 600 by 250 and the pump's fields overflow it.
                           editor.Attributes.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                           editor.Attributes.Size = New Size(600, 250)
                           editor.TreePlant.SelectedNode = Plant(editor, "ST123-4567-PMP-1010")
                           ' The pump goes first so its Next Page exists before the valve is
                           ' chosen; the valve must then start without it.
                           editor.TreePlant.SelectedNode = Plant(editor, "ST123-4567-VLV-1002")
                       End Sub)
        Assert.Null(nextPage())
        OnForm(editor, Sub()
                           editor.TreePlant.SelectedNode = Plant(editor, "ST123-4567-PMP-1010")
                           ' The tree switches to descriptions first, so Next Page must find its
                           ' plant while node text shows a description.
                           editor.Tree_TagSwitch.PerformClick()
                           nextPage().PerformClick()
                       End Sub)
        ' The second page holds the last two of the pump's five fields, so the first three fit in
        ' the 600 by 250 box.
        Assert.Equal({"Capacity*:", "Manufacturer:"}, OnForm(editor, Function() FindAll(Of Label)(editor.Attributes).Select(Function(l) l.Text).ToList()))
    End Sub

    ''' <summary>
    ''' "Pick Parent" opens Parent_Picker in Attribution mode and the chosen plant becomes the
    ''' parent; Return asks to save and goes back to the menu.
    ''' </summary>
    <Fact>
    Public Sub Pick_parent_and_return()
        Fresh()
        Saves.Make("Site A")
        Table("UPDATE [Site A] SET ParentPlant = '' WHERE Plant_No = 'ST123-4567-VLV-1002'")
        Dim editor = OpenEditor("Site A")
        Dim valve = Plant(editor, "ST123-4567-VLV-1002")
        OnForm(editor, Sub()
                           editor.TreePlant.SelectedNode = valve
                           Raise(Field(Of TextBox)(editor, "Manufacturer"), "OnLeave", EventArgs.Empty)
                       End Sub)
        ' Row 1 of Attribute_holder is the valve's row, the one the Select further down also
        ' finds, and its parent was blanked in the save above.
        Assert.Equal("", editor.Attribute_holder.Rows(1)("ParentPlant"))
        Dim pick = Field(Of Button)(editor, "ParentPlant")
        Start(Sub() pick.PerformClick())
        Dim picker = WaitFor(Of Parent_Picker)(Function(p) p.sender_info = "Attribution")
        OnForm(picker, Sub()
                           Dim motor = picker.FDataTree.Nodes.Find("ST123-4567-MTR-1001", True).Single()
                           picker.FDataTree.SelectedNode = motor
                           If picker.Parent_.Text <> motor.Text Then picker.FDataTree.SelectedNode = motor
                       End Sub)
        Press(picker, "Select 'ST123-4567-MTR-1001' as Parent")
        Finish()
        ' The Pick Parent button, found by its ParentPlant tag, shows the chosen parent as its
        ' text, and the editor's data holds it too.
        Assert.Equal("ST123-4567-MTR-1001", OnForm(editor, Function() pick.Text))
        Assert.Equal("ST123-4567-MTR-1001", editor.Attribute_holder.Select("Plant_No = 'ST123-4567-VLV-1002'")(0)("ParentPlant"))

        Start(Sub() editor.Menu_Return.PerformClick())
        Assert.Equal("Do you wish to save changes?", Answer("Yes"))
        Answer()
        Finish()
        WaitFor(Of Main_Menu)()
        Assert.Equal({"ST123-4567-MTR-1001"}, Column("SELECT ParentPlant FROM [Site A] WHERE Plant_No = 'ST123-4567-VLV-1002'"))
    End Sub

    ''' <summary>
    ''' The table view shows AR columns as look-up cells across the window and greys the
    ''' attributes a type does not use; a parent that neither the save nor the database holds is
    ''' refused, one of the row's own site taken in any sort order; its edits reach the editor,
    ''' which shows and saves them.
    ''' </summary>
    <Fact>
    Public Sub Table_view()
        Fresh()
        Saves.Make("Site A")
        Table("INSERT INTO [Site A] (ID, Plant_No, Purpose, ParentPlant) VALUES (5, 'SP007-6200-PMP-1002', 'In Service', '')")
        Dim editor = OpenEditor("Site A")
        OnForm(editor, Sub()
                           editor.TreePlant.SelectedNode = Plant(editor, "ST123-4567-VLV-1002")
                           editor.DataView_.PerformClick()
                       End Sub)
        Dim view = WaitFor(Of DataGridPopUp)()
        Dim grid = view.DataGridView1
        OnForm(view, Sub()
                         ' Row 0 is a pump, so its AR5 column is a look-up cell holding the saved
                         ' type.
                         Assert.IsType(Of DataGridViewComboBoxCell)(grid.Rows(0).Cells("AR5 Pump Type"))
                         Assert.Equal("Submersible", grid.Rows(0).Cells("AR5 Pump Type").Value)
                         grid.Refresh()
                         Application.DoEvents()
                         ' Row 1 is the valve, whose type does not use Capacity, so that cell is
                         ' grey there but not on the pump row.
                         Assert.Equal(Color.Gray, grid.Rows(1).Cells("Capacity").Style.BackColor)
                         Assert.NotEqual(Color.Gray, grid.Rows(0).Cells("Capacity").Style.BackColor)
                         grid.Rows(1).Cells("Manufacturer").Value = "Valveco"
                         Assert.True(grid.Width > 2 * view.Ret_Butt.Width, grid.Width & " " & view.Ret_Butt.Width)
                     End Sub)
        ' typeParent starts an edit on a row's ParentPlant cell, types into the editing control
        ' and returns it so its Leave can be raised.
        Dim typeParent = Function(typed As String, row As Integer) OnForm(view, Function()
                                                                                    grid.CurrentCell = grid.Rows(row).Cells("ParentPlant")
                                                                                    grid.BeginEdit(True)
                                                                                    grid.EditingControl.Text = typed
                                                                                    Return grid.EditingControl
                                                                                End Function)
        ' A click on another cell leaves the edit before the grid takes its text.
        Dim editing = typeParent("ST123-9999", 1)
        Start(Sub() Raise(editing, "OnLeave", EventArgs.Empty))
        Assert.Equal("Parent not found", Answer())
        Finish()
        ' Once the edit ends the cell is still empty, so the refused number was dropped.
        Assert.Equal("", OnForm(view, Function()
                                          grid.EndEdit()
                                          Return Convert.ToString(grid.Rows(1).Cells("ParentPlant").Value)
                                      End Function))
        ' Keys that move to another cell end the edit first.
        typeParent("ST123-4567-PMP-1010", 1)
        OnForm(view, Sub()
                         grid.CurrentCell = grid.Rows(1).Cells("Location")
                         ' Moving to Location ends row 1's edit, keeping PMP-1010 as the valve's
                         ' parent; the sort then puts SP007-6200-PMP-1002 first, since P sorts
                         ' before T after the S.
                         grid.Sort(grid.Columns("Plant_No"), System.ComponentModel.ListSortDirection.Ascending)
                     End Sub)
        editing = typeParent("SP007-6200", 0)
        Start(Sub() Raise(editing, "OnLeave", EventArgs.Empty))
        ' No Answer is given: SP007-6200 matches the row's own site, so it is taken.
        Finish()
        OnForm(view, Sub() grid.EndEdit())
        ' Rows(4) is the row inserted at the start of the test, though the sorted grid showed it
        ' at index 0.
        Assert.Equal("SP007-6200", editor.Attribute_holder.Rows(4)("ParentPlant"))
        ' Return redraws the editor's plant, though its tree shows descriptions by then.
        OnForm(editor, Sub() editor.Tree_TagSwitch.PerformClick())
        Press(view, "Return")
        Assert.Equal("Valveco", editor.Attribute_holder.Rows(1)("Manufacturer"))
        Assert.Equal("Valveco", OnForm(editor, Function() Field(Of TextBox)(editor, "Manufacturer").Text))
        Start(Sub() editor.SaveToolStripMenuItem.PerformClick())
        Answer()
        Finish()
        ' SQLite's || joins the two columns, so one value checks both the manufacturer and the
        ' parent typed into the grid.
        Assert.Equal({"Valveco|ST123-4567-PMP-1010"}, Column("SELECT Manufacturer || '|' || ParentPlant FROM [Site A] WHERE Plant_No = 'ST123-4567-VLV-1002'"))
    End Sub

    ''' <summary>
    ''' The generator's "Attributes" saves first, opens the editor on that save and returns to the
    ''' generator.
    ''' </summary>
    <Fact>
    Public Sub Attributes_from_the_generator()
        Fresh()
        FromMenu("Generate Tags")
        Dim gen = WaitFor(Of Generator)()
        OnForm(gen, Sub()
                        gen.Pur_CB.SelectedItem = "In Service"
                        Choose(gen.Site_CB, "ST123")
                        Choose(gen.Pro_CB, "4567")
                        Choose(gen.Equip_CB, "TNK")
                        gen.TrainNum.Value = 1
                        gen.Num_Button.PerformClick()
                        gen.Submit_Butt.PerformClick()
                    End Sub)
        Start(Sub() gen.Attributes_Butt.PerformClick())
        ' Attributes first asks whether to save; after Yes, Type fills the save-name prompt with
        ' Tanks and one more prompt follows.
        Answer("Yes")
        Type("Tanks")
        Answer()
        Finish()
        Dim editor = WaitFor(Of AttributeGrabber)(Function(a) OnForm(a, Function() a.TreePlant.Nodes.Count > 0))
        Assert.Equal("ST123-4567-TNK-1001", OnForm(editor, Function() editor.TreePlant.Nodes(0).Nodes(0).Text))
        ' The generator is only hidden while the editor is open, and the same instance comes back
        ' after Return.
        Assert.False(gen.Visible)
        Start(Sub() editor.Menu_Return.PerformClick())
        Answer()
        Finish()
        WaitFor(Of Generator)(Function(g) g Is gen)
        Assert.Equal("Save Name: 'Tanks'", OnForm(gen, Function() gen.STableName.Text))
    End Sub
End Class
