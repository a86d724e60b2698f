''' <summary>
''' Drives the tag Generator form as a user would. Each test resets the databases with Fresh, opens
''' the form from the main menu with a purpose set in Pur_CB, then works its combo boxes, buttons,
''' menu items and tree. Control reads and writes go through OnForm. An action that raises a message
''' or input box is started with Start, answered in turn with Answer or Type, and closed with
''' Finish. Results are checked in Created_Tags, dt_Equip_Current and Delete_table, in the second
''' level of Created_tree, and in saved tables read back through Db.
''' </summary>
Public Class GeneratorTests
    Inherits ScreenTest

    ''' <summary>
    ''' The caption names the menu item, so the Modify, Replace and Dispose tests pass "Modify
    ''' Tags". The purpose is set as soon as the form appears, before any tag is made.
    ''' </summary>
    Private Function OpenGenerator(purpose As String, Optional caption As String = "Generate Tags") As Generator
        FromMenu(caption)
        Dim gen = WaitFor(Of Generator)()
        OnForm(gen, Sub() gen.Pur_CB.SelectedItem = purpose)
        Return gen
    End Function

    ''' <summary>
    ''' All steps run in one OnForm call, so this helper suits only cases where Num_Button shows no
    ''' message. A case that expects one, such as "Max value reached", wraps its click in Start
    ''' instead.
    ''' </summary>
    Private Function Generate(gen As Generator, site As String, process As String, equipment As String, Optional train As Integer = 1) As String
        Return OnForm(gen, Function()
                               Choose(gen.Site_CB, site)
                               Choose(gen.Pro_CB, process)
                               Choose(gen.Equip_CB, equipment)
                               gen.TrainNum.Value = train
                               gen.Num_Button.PerformClick()
                               Return gen.E9TagLbl.Text
                           End Function)
    End Function

    ''' <summary>
    ''' Types into a filtered combo box and clicks a later entry of the dropped list, then leaves.
    ''' </summary>
    Private Sub Pick(box As ComboBox, typed As String, entry As String)
        box.Text = typed
        ' The entry is found by its displayed text in the list left after typing; First throws if
        ' the filter dropped it.
        Dim index = Enumerable.Range(0, box.Items.Count).First(Function(i) box.GetItemText(box.Items(i)) = entry)
        ' A nonzero index keeps the pick on a later entry of the filtered list rather than its
        ' first.
        Assert.NotEqual(0, index)
        box.SelectedIndex = index
        ' Leave is raised by hand because setting SelectedIndex in code moves no focus.
        Raise(box, "OnLeave", EventArgs.Empty)
    End Sub

    Private Sub Record(gen As Generator, Optional quantity As Integer = 1)
        OnForm(gen, Sub()
                        ' Quantity sets how many consecutive tags one Submit records: 3 starting
                        ' from ST123-4567-PMP-1010 gives 1010, 1011 and 1012.
                        gen.Quantity.Value = quantity
                        gen.Submit_Butt.PerformClick()
                    End Sub)
    End Sub

    Private Function Tags(gen As Generator, Optional column As String = "Plant_No") As List(Of String)
        ' Values are returned as text in the row order of Created_Tags.
        Return OnForm(gen, Function() gen.Created_Tags.AsEnumerable().Select(Function(r) r(column).ToString()).ToList())
    End Function

    Private Function TreeTexts(gen As Generator) As List(Of String)
        ' Only second-level nodes are read. The top level holds one node per purpose, such as "In
        ' Service" or "Dispose", with the tags beneath it.
        Return OnForm(gen, Function() gen.Created_tree.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Text).ToList())
    End Function

    Private Function Node(gen As Generator, text As String) As TreeNode
        ' First throws when no tag node has the text, which fails the test at once.
        Return OnForm(gen, Function() gen.Created_tree.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = text))
    End Function

    ''' <summary>
    ''' Searches an existing tag as a person does; several matches are chosen in Search_Selection.
    ''' </summary>
    Private Sub Search(gen As Generator, typed As String, Optional choice As String = Nothing)
        OnForm(gen, Sub() gen.Search_Textbox.Text = typed)
        ' The click runs in Start because several matches open Search_Selection, which waits for a
        ' choice.
        Start(Sub() gen.Num_Button.PerformClick())
        If choice IsNot Nothing Then
            ' The predicate waits until the match labels exist, since the form can be open before
            ' they are filled.
            Dim selection = WaitFor(Of Search_Selection)(Function(s) OnForm(s, Function() FindAll(Of Label)(s).Any(Function(l) l.Text = choice)))
            OnForm(selection, Sub() Raise(FindAll(Of Label)(selection).First(Function(l) l.Text = choice), "OnClick", EventArgs.Empty))
        End If
        Finish()
        ' After Finish, this polls every 50 ms for up to 10 seconds until Search_Selection has
        ' closed, so the next step reads the filled search box. A timeout passes silently and
        ' leaves the outcome to the next assertion.
        Dim until = Date.Now.AddSeconds(10)
        While OpenForms().OfType(Of Search_Selection).Any() AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Entries picked from the filtered lists, the next free number after the highest
    ''' existing one, recorded three times, on a form that shows its controls.
    ''' </summary>
    <Fact>
    Public Sub Generate_and_record_tags()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Assert.Equal("ST123-4567-PMP-1010", OnForm(gen, Function()
                                                            ' Typing "s" filters the site list; the wanted site
                                                            ' must lie past its first entry, as Pick checks.
                                                            Pick(gen.Site_CB, "s", "ST123-Northfield Treatment")
                                                            Choose(gen.Pro_CB, "4567")
                                                            Pick(gen.Equip_CB, "m", "PMP - Pump")
                                                            gen.TrainNum.Value = 1
                                                            gen.Num_Button.PerformClick()
                                                            Return gen.E9TagLbl.Text
                                                        End Function))
        OnForm(gen, Sub()
                        ' Each listed control must have a width and lie wholly inside the client
                        ' area; a failure message carries its name and bounds.
                        For Each c As Control In {gen.Site_CB, gen.Pro_CB, gen.Equip_CB, gen.Num_Button, gen.Submit_Butt, gen.Created_tree, gen.Menu_Return}
                            Assert.True(c.Width > 0 AndAlso gen.ClientRectangle.Contains(c.Bounds), c.Name & " " & c.Bounds.ToString())
                        Next
                    End Sub)
        Record(gen, 3)
        Assert.Equal({"ST123-4567-PMP-1010", "ST123-4567-PMP-1011", "ST123-4567-PMP-1012"}, Tags(gen))
        ' The recorded row holds the purpose plus the descriptions, parent, location, site and
        ' class found for the chosen site, process and equipment.
        Dim first = gen.Created_Tags.Rows(0)
        Assert.Equal({"In Service", "Pump", "Water Treatment", "ST123-4567", "LOC01", "S2345", "PUMP"},
                     {first("Purpose"), first("Desc1"), first("Desc2"), first("ParentPlant"), first("Location"), first("Equipment Site"), first("Equip_Class")})
        ' The tree holds one node per recorded tag, three here.
        Assert.Equal(3, TreeTexts(gen).Count)
    End Sub

    ''' <summary>
    ''' The sequence rule: one, two and three digits after the highest number, "Max value reached",
    ''' a fresh train starting at 001, PRO tags and site codes over five characters; no tag
    ''' without an equipment type.
    ''' </summary>
    <Fact>
    Public Sub Sequence_numbers_and_tag_forms()
        Fresh()
        Dim gen = OpenGenerator("Proposed")
        ' No equipment type is chosen, so Num_Button answers with a message and E9TagLbl stays
        ' hidden.
        Start(Sub()
                  Choose(gen.Site_CB, "SP007")
                  Choose(gen.Pro_CB, "6200")
                  gen.Num_Button.PerformClick()
              End Sub)
        Assert.Equal("Invalid fields, check all fields are filled out", Answer())
        Finish()
        Assert.False(OnForm(gen, Function() gen.E9TagLbl.Visible))
        ' The first digit after the acronym is the train. Train 1 continues at 1002, while train 2
        ' has no tag yet and starts at 2001.
        Assert.Equal("SP007-6200-PMP-1002", Generate(gen, "SP007", "6200", "PMP"))
        Assert.Equal("SP007-6200-PMP-2001", Generate(gen, "SP007", "6200", "PMP", 2))
        ' Adds an existing tag, SP007-6200-PMP-1 followed by the given digits, to
        ' dt_Equip_Current, then generates for train 1. The added rows stay, each higher than the
        ' one before.
        Dim withHighest = Function(highest As String) OnForm(gen, Function()
                                                                      gen.dt_Equip_Current.Rows.Add(99, "", 0, "SP007-6200-PMP-1" & highest)
                                                                      gen.TrainNum.Value = 1
                                                                      gen.Num_Button.PerformClick()
                                                                      Return gen.E9TagLbl.Text
                                                                  End Function)
        ' With 1009 existing the next tag is 1010, and with 1099 existing it is 1100, carrying
        ' into the tens and the hundreds.
        Assert.Equal("SP007-6200-PMP-1010", withHighest("009"))
        Assert.Equal("SP007-6200-PMP-1100", withHighest("099"))
        ' With 1999 existing the three digits are used up, so a message is shown instead, which is
        ' why this call runs in Start.
        Start(Sub() withHighest("999"))
        Assert.Equal("Max value reached", Answer())
        Finish()

        ' PRO gives the bare site-process tag, with no acronym and no sequence number.
        Assert.Equal("SP007-6200", Generate(gen, "SP007", "6200", "PRO"))
        Record(gen)
        Generate(gen, "SP007", "6200", "PRO")
        ' Recording the same PRO tag a second time is refused, so only one SP007 row exists.
        Start(Sub() gen.Submit_Butt.PerformClick())
        Assert.Equal("Error, this value has already been entered. Try another.", Answer())
        Finish()
        ' RES0042 is seven characters long, yet the tag keeps the whole site code.
        Assert.Equal("RES0042-TNK-1002", Generate(gen, "RES0042", "6200", "TNK"))
        Record(gen)
        ' The PRO tag's parent is its site, and the tank's parent is RES0042. There are two rows
        ' because the duplicate was refused.
        Assert.Equal({"SP007", "RES0042"}, Tags(gen, "ParentPlant"))
    End Sub

    ''' <summary>
    ''' Change Sequence Number: a free number is recorded, a taken one refused.
    ''' </summary>
    <Fact>
    Public Sub Change_sequence_number()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Generate(gen, "ST123", "4567", "PMP")
        ' With CorrectTag checked, Submit asks for a sequence number instead of taking the
        ' generated one.
        OnForm(gen, Sub() gen.CorrectTag.Checked = True)
        Start(Sub() gen.Submit_Butt.PerformClick())
        ' 1002 is already used under ST123-4567-PMP, so no tag is added.
        Type("1002")
        Assert.Equal("Value is already taken, tag will not be added", Answer())
        Finish()
        Generate(gen, "ST123", "4567", "PMP")
        OnForm(gen, Sub() gen.CorrectTag.Checked = True)
        Start(Sub() gen.Submit_Butt.PerformClick())
        ' Type returns the prompt it answered, which is checked here before the acceptance
        ' message.
        Assert.StartsWith("What is the proposed sequence number", Type("1005"))
        Assert.Equal("Value is allowed, adding record", Answer())
        Finish()
        ' Only the accepted 1005 reached Created_Tags.
        Assert.Equal({"ST123-4567-PMP-1005"}, Tags(gen))
    End Sub

    ''' <summary>
    ''' The Tier filter: a site whose tier is 1 lists only tier 1 processes.
    ''' </summary>
    <Fact>
    Public Sub Process_list_follows_the_site_tier()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        ' Clearing the text and then typing "-" makes the process list refilter for the site just
        ' chosen, even when an earlier call left the same text. The codes are read from the bound
        ' DataTable.
        Dim listed = Function(site As String) OnForm(gen, Function()
                                                              Choose(gen.Site_CB, site)
                                                              gen.Pro_CB.Text = ""
                                                              gen.Pro_CB.Text = "-"
                                                              Return CType(gen.Pro_CB.DataSource, DataTable).AsEnumerable().Select(Function(r) r("Process_Code").ToString()).ToList()
                                                          End Function)
        ' ST123 has tier 1, so 5100 is left out. SP007 lists all three codes, sorted so that only
        ' membership is compared.
        Assert.Equal({"4567", "6200"}, listed("ST123"))
        Assert.Equal({"4567", "5100", "6200"}, listed("SP007").OrderBy(Function(c) c))
    End Sub

    ''' <summary>
    ''' A search with several matches opens Search_Selection and the choice fills the search
    ''' box; the tag is recorded as Modify with the chosen match's parent after confirmation.
    ''' </summary>
    <Fact>
    Public Sub Modify_an_existing_tag()
        Fresh()
        Dim gen = OpenGenerator("Modify", "Modify Tags")
        ' ST123-4567 matches several tags, so the choice is made in Search_Selection.
        Search(gen, "ST123-4567", "ST123-4567-PMP-1002")
        Assert.Equal("ST123-4567-PMP-1002", OnForm(gen, Function() gen.Search_Textbox.Text))
        ' A successful search ticks Verified_.
        Assert.True(OnForm(gen, Function() gen.Verified_.Checked))
        Start(Sub() gen.Submit_Butt.PerformClick())
        ' Answer("Yes") confirms the Modify question.
        Assert.StartsWith("Are you sure you are wanting to Modify this equipment:", Answer("Yes"))
        Finish()
        Dim row = gen.Created_Tags.Rows(0)
        ' The Modify row carries the found tag's equipment number, Desc2, parent and location.
        Assert.Equal({"ST123-4567-PMP-1002", "Modify", "00001000004", "Treated Water", "ST123-4567", "LOC01"},
                     {row("Plant_No"), row("Purpose"), row("Equipment Number"), row("Desc2"), row("ParentPlant"), row("Location")})

        ' An acronym that names no equipment type takes the type from the tag's equipment group.
        OnForm(gen, Sub() gen.dt_Equip_Current.Rows.Add(99, "00001000099", 0, "ST123-4567-XYZ-1001", "ST123-4567", "Valve", "Old", "VALVE", "VLV-01", "ST123"))
        ' A single match needs no choice, so there is no Search_Selection step.
        Search(gen, "ST123-4567-XYZ")
        Start(Sub() gen.Submit_Butt.PerformClick())
        Answer("Yes")
        Finish()
        ' Rows(1) is the row recorded by this second Modify.
        Assert.Equal("VALVE-GATE", gen.Created_Tags.Rows(1)("Equip Class Type"))
    End Sub

    ''' <summary>
    ''' Searches: a number is an equipment number with leading zeros, text a plant number prefix;
    ''' short, unknown and parentless entries get their messages.
    ''' </summary>
    <Fact>
    Public Sub Search_by_equipment_or_plant_number()
        Fresh()
        Dim gen = OpenGenerator("Replace", "Modify Tags")
        ' A number is matched against equipment numbers with leading zeros, so 1000004 finds
        ' 00001000004. That is the only match, so it fills the box without Search_Selection.
        Search(gen, "1000004")
        Assert.Equal("ST123-4567-PMP-1002", OnForm(gen, Function() gen.Search_Textbox.Text))
        ' A text prefix with a single plant number match fills the box with the full tag.
        Search(gen, "ST123-5100-TNK")
        Assert.Equal("ST123-5100-TNK-1001", OnForm(gen, Function() gen.Search_Textbox.Text))
        ' ST123 alone is too short. For unknown entries the hint is a shorter prefix: ST999- from
        ' ST999-1234 and SP0 from SP007XX. RES0042 exists but has no parent.
        For Each entry In {("ST123", "Entry not valid"),
                           ("ST999-1234", "Value not found, re-enter or try to shorten search. E.g.ST999-"),
                           ("SP007XX", "Value not found, re-enter or try to shorten search. E.g.SP0"),
                           ("RES0042", "Searched Equipment does not have a valid Parent")}
            OnForm(gen, Sub() gen.Search_Textbox.Text = entry.Item1)
            Start(Sub() gen.Num_Button.PerformClick())
            Assert.Equal(entry.Item2, Answer())
            Finish()
        Next
    End Sub

    ''' <summary>
    ''' Dispose asks about children and moves the tag and all its descendants out of the working
    ''' list; removing the Dispose row puts the tag back. Remover mode runs the removal.
    ''' </summary>
    <Fact>
    Public Sub Dispose_with_children_and_undo()
        Fresh()
        Dim gen = OpenGenerator("Dispose", "Modify Tags")
        Search(gen, "ST123-4567-PMP-1001")
        Start(Sub() gen.Submit_Butt.PerformClick())
        ' The first Yes confirms the Dispose, and the second answers the question about children.
        Answer("Yes")
        Assert.Equal("This item has children, dispose of these as well?", Answer("Yes"))
        Finish()
        ' The pump and its two children go together, each row with the purpose Dispose.
        Dim disposed = {"ST123-4567-PMP-1001", "ST123-4567-MTR-1001", "ST123-4567-VLV-1001"}
        Assert.Equal(disposed, Tags(gen))
        Assert.All(Tags(gen, "Purpose"), Sub(p) Assert.Equal("Dispose", p))
        ' Disposed tags move from dt_Equip_Current into Delete_table, one row each.
        Assert.Equal(disposed, gen.Delete_table.AsEnumerable().Select(Function(r) r("Plant_No").ToString()))
        Assert.Empty(gen.dt_Equip_Current.AsEnumerable().Where(Function(r) disposed.Contains(r("Plant_No").ToString())))

        Dim pump = Node(gen, "ST123-4567-PMP-1001")
        OnForm(gen, Sub() gen.Created_tree.SelectedNode = pump)
        ' With a node selected, the button removes that node after a confirmation. Answering No to
        ' "Remove another?" ends the removal.
        Start(Sub() gen.remove_button.PerformClick())
        Assert.Equal("Are you sure you wish to delete 'ST123-4567-PMP-1001'?", Answer("Yes"))
        Assert.Equal("Remove another?", Answer("No"))
        Finish()
        ' Only the pump returns to dt_Equip_Current. Delete_table drops from three rows to two,
        ' and the children stay disposed.
        Assert.Single(gen.dt_Equip_Current.Select("Plant_No = 'ST123-4567-PMP-1001'"))
        Assert.Equal(2, gen.Delete_table.Rows.Count)
        ' Ending the removal restores the button caption.
        Assert.Equal("Remove Tag", OnForm(gen, Function() gen.remove_button.Text))
    End Sub

    ''' <summary>
    ''' Remover mode ("Resume") deletes each clicked tag; a removed new tag frees its number.
    ''' Removing a Modify tag only drops it from the list.
    ''' </summary>
    <Fact>
    Public Sub Remove_recorded_tags()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Generate(gen, "ST123", "4567", "PMP")
        Record(gen, 2)
        ' With no node selected, the button enters remover mode: its caption becomes Resume and
        ' Submit is disabled until the mode ends.
        OnForm(gen, Sub() gen.Created_tree.SelectedNode = Nothing)
        Start(Sub() gen.remove_button.PerformClick())
        Finish()
        Assert.Equal("Resume", OnForm(gen, Function() gen.remove_button.Text))
        Assert.False(OnForm(gen, Function() gen.Submit_Butt.Enabled))
        Dim last = Node(gen, "ST123-4567-PMP-1011")
        ' In remover mode, selecting a node asks whether to delete it, so the selection runs in
        ' Start.
        Start(Sub() gen.Created_tree.SelectedNode = last)
        Answer("Yes")
        Finish()
        ' Clicking Resume leaves remover mode.
        OnForm(gen, Sub() gen.remove_button.PerformClick())
        Assert.Equal("Remove Tag", OnForm(gen, Function() gen.remove_button.Text))
        Assert.Equal({"ST123-4567-PMP-1010"}, Tags(gen))
        Assert.Equal({"ST123-4567-PMP-1010"}, TreeTexts(gen))
        ' Deleting 1011 freed its number, so the next generated tag reuses it.
        Assert.Equal("ST123-4567-PMP-1011", Generate(gen, "ST123", "4567", "PMP"))

        OnForm(gen, Sub() gen.Pur_CB.SelectedItem = "Modify")
        Search(gen, "ST123-5100-TNK-1001")
        Start(Sub() gen.Submit_Butt.PerformClick())
        Answer("Yes")
        Finish()
        Dim modified = Node(gen, "ST123-5100-TNK-1001")
        OnForm(gen, Sub() gen.Created_tree.SelectedNode = modified)
        ' Removing the Modify row asks for confirmation first and then asks "Remove another?",
        ' which is answered No.
        Start(Sub() gen.remove_button.PerformClick())
        Answer("Yes")
        Answer("No")
        Finish()
        Assert.Equal({"ST123-4567-PMP-1010"}, Tags(gen))
        ' The emptied Modify group node goes too, leaving only In Service.
        Assert.Equal({"In Service"}, OnForm(gen, Function() gen.Created_tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList()))
        ' A Modify never took the tank out of dt_Equip_Current, so it is still there exactly once.
        Assert.Single(gen.dt_Equip_Current.Select("Plant_No = 'ST123-5100-TNK-1001'"))
    End Sub

    ''' <summary>
    ''' The switch shows descriptions in place of tags, and back; a click on a description
    ''' leaves the parent label as it was.
    ''' </summary>
    <Fact>
    Public Sub Tag_description_switch()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Generate(gen, "ST123", "4567", "VLV")
        Record(gen)
        ' Descriptions show as Desc1 and Desc2 joined by a comma and a space, and the switch
        ' caption flips to Desc -> Tag.
        OnForm(gen, Sub() gen.Tree_TagSwitch.PerformClick())
        Assert.Equal({"Valve, Water Treatment"}, TreeTexts(gen))
        Assert.Equal("Desc -> Tag", OnForm(gen, Function() gen.Tree_TagSwitch.Text))
        Dim label = OnForm(gen, Function() gen.Parent_lbl.Text)
        Dim described = Node(gen, "Valve, Water Treatment")
        OnForm(gen, Sub() gen.Created_tree.SelectedNode = described)
        ' Selecting a description node leaves Parent_lbl unchanged.
        Assert.Equal(label, OnForm(gen, Function() gen.Parent_lbl.Text))
        OnForm(gen, Sub() gen.Tree_TagSwitch.PerformClick())
        ' A second click brings the tag text back.
        Assert.Equal({"ST123-4567-VLV-1002"}, TreeTexts(gen))
    End Sub

    ''' <summary>
    ''' "Change..." opens Parent_Picker with the site's equipment and the new tag; the chosen
    ''' node becomes the tag's parent.
    ''' </summary>
    <Fact>
    Public Sub Change_a_recorded_tags_parent()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Generate(gen, "ST123", "4567", "VLV")
        Record(gen)
        Dim tag = Node(gen, "ST123-4567-VLV-1002")
        OnForm(gen, Sub() gen.Created_tree.SelectedNode = tag)
        ' ChangeParent is looked up by Name among the form's direct controls.
        Dim change = OnForm(gen, Function() gen.Controls.OfType(Of Button).First(Function(b) b.Name = "ChangeParent"))
        Start(Sub() change.PerformClick())
        ' The picker counts as ready once Tag_Holder shows the new tag.
        Dim picker = WaitFor(Of Parent_Picker)(Function(p) OnForm(p, Function() p.Tag_Holder.Text = "ST123-4567-VLV-1002"))
        Threading.Thread.Sleep(300)
        OnForm(picker, Sub()
                           Dim site = picker.FDataTree.Nodes(0)
                           Assert.Equal("ST123", site.Text)
                           ' Nodes.Find searches every level under the site node by key, and
                           ' Single requires exactly one match.
                           Dim pump = site.Nodes.Find("ST123-4567-PMP-1002", True).Single()
                           picker.FDataTree.SelectedNode = pump
                           ' The pump is selected once more if Parent_ has not taken it, so the
                           ' caption check below sees the selection.
                           If picker.Parent_.Text <> "ST123-4567-PMP-1002" Then picker.FDataTree.SelectedNode = pump
                       End Sub)
        Assert.Equal("Select 'ST123-4567-PMP-1002' as Parent", OnForm(picker, Function() picker.Select_butt.Text))
        OnForm(picker, Sub()
                           Dim select_ = picker.Select_butt.Bounds
                           ' Layout checks: the Select button lies inside the client area, clear
                           ' of Return, and below the tree.
                           Assert.True(picker.ClientRectangle.Contains(select_) AndAlso Not select_.IntersectsWith(picker.Return_butt.Bounds), select_.ToString())
                           Assert.True(picker.FDataTree.Bottom <= select_.Top)
                       End Sub)
        Press(picker, "Select 'ST123-4567-PMP-1002' as Parent")
        Finish()
        ' The created tag's parent is now the pump.
        Assert.Equal({"ST123-4567-PMP-1002"}, Tags(gen, "ParentPlant"))
    End Sub

    ''' <summary>
    ''' Save names a new table that holds the tags; New reopens the generator, whose Load menu
    ''' lists the save and replays it; Exit asks first; Return to Menu opens the menu.
    ''' </summary>
    <Fact>
    Public Sub Save_new_load_exit_and_return()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Generate(gen, "ST123", "4567", "PMP")
        Record(gen, 2)
        ' A save that fails on the way back to the menu keeps the generator and its tags.
        Start(Sub() gen.Menu_Return.PerformClick())
        Answer("Yes")
        Type("")
        Answer()
        Assert.Equal("Could not create save, try again", Answer())
        Finish()
        ' The failed save keeps the generator shown with both tags.
        Assert.True(OnForm(gen, Function() gen.Visible))
        Assert.Equal(2, Tags(gen).Count)
        Start(Sub() Click(gen.SaveFileItem))
        Assert.Equal("Do you wish to save your current tags?", Answer("Yes"))
        Type("Pumps 1")
        Assert.Equal("Data Saved under: Pumps 1", Answer())
        Finish()
        ' Pumps 1 holds the tags in order, with IDs 1 and 2.
        Assert.Equal({"ST123-4567-PMP-1010", "ST123-4567-PMP-1011"}, Column("SELECT Plant_No FROM [Pumps 1]"))
        Assert.Equal({"1", "2"}, Column("SELECT ID FROM [Pumps 1]"))

        OnForm(gen, Sub() Click(gen.NewFileItem))
        ' New opens a second Generator and hides the first; the wait skips the old form.
        Dim reopened = WaitFor(Of Generator)(Function(g) g IsNot gen)
        Assert.False(gen.Visible)
        Dim saves = OnForm(reopened, Function() reopened.LoadFileItem.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToList())
        ' After Fresh, the only save is Pumps 1.
        Assert.Equal({"Pumps 1"}, saves)
        OnForm(reopened, Sub() Click(reopened.LoadFileItem.DropDownItems(0)))
        ' Loading replays the saved tags into the tree and shows the save name.
        Assert.Equal({"ST123-4567-PMP-1010", "ST123-4567-PMP-1011"}, TreeTexts(reopened))
        Assert.Equal("Save Name: 'Pumps 1'", OnForm(reopened, Function() reopened.STableName.Text))
        OnForm(reopened, Sub() reopened.Pur_CB.SelectedItem = "In Service")
        ' The loaded tags hold 1010 and 1011, so the next number is 1012.
        Assert.Equal("ST123-4567-PMP-1012", Generate(reopened, "ST123", "4567", "PMP"))

        Start(Sub() Click(reopened.ExitFileItem))
        ' Answering No keeps the form open.
        Assert.Equal("Are you sure you wish to exit, all unsaved changes will be lost?", Answer("No"))
        Finish()
        Assert.Contains(reopened, OpenForms())
        OnForm(reopened, Sub() reopened.Menu_Return.PerformClick())
        WaitFor(Of Main_Menu)()
        ' Return to Menu shows Main_Menu and hides the generator.
        Assert.False(reopened.Visible)
    End Sub

    ''' <summary>
    ''' Open_save's replay: new tags reserve their numbers again and disposed tags leave the working
    ''' list again.
    ''' </summary>
    <Fact>
    Public Sub Open_save_replays_purposes()
        Fresh()
        Dim gen = OpenGenerator("Dispose", "Modify Tags")
        Search(gen, "ST123-5100-TNK-1001")
        Start(Sub() gen.Submit_Butt.PerformClick())
        Answer("Yes")
        Finish()
        ' The row is added by position, in the order of Saves.Columns up to Purpose, as a Proposed
        ' tag.
        OnForm(gen, Sub() gen.Created_Tags.Rows.Add(2, "ST123-4567-PMP-1010", "Pump", "", "Proposed"))
        ' Access_Save writes the working tags to the table Mixed, which shows one message.
        Start(Sub() gen.Access_Save("Mixed", "New"))
        Answer()
        Finish()
        ' Open_save replays each row by its purpose. The disposed tank leaves dt_Equip_Current for
        ' Delete_table again, and the Proposed pump is held in dt_Equip_Current.
        OnForm(gen, Sub() gen.Open_save("Mixed"))
        Assert.Empty(gen.dt_Equip_Current.Select("Plant_No = 'ST123-5100-TNK-1001'"))
        Assert.Single(gen.Delete_table.Select("Plant_No = 'ST123-5100-TNK-1001'"))
        Assert.Single(gen.dt_Equip_Current.Select("Plant_No = 'ST123-4567-PMP-1010'"))
        ' The tree has one group node per purpose, here Dispose and then Proposed.
        Assert.Equal({"Dispose", "Proposed"}, OnForm(gen, Function() gen.Created_tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList()))
    End Sub

    ''' <summary>
    ''' The autosave timer writes the tags under an AutoSave_ table, and a later tick leaves
    ''' only the newer one, which loads with the tags.
    ''' </summary>
    <Fact>
    Public Sub Autosave_keeps_one_newest_table()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Generate(gen, "ST123", "4567", "PMP")
        Record(gen)
        ' Autosave tables are found by name in sqlite_master.
        Dim autosaves = Function() Column("SELECT name FROM sqlite_master WHERE name LIKE 'AutoSave_%'")
        ' Under a culture whose dates hold periods, which a table name cannot.
        Dim before = UseCulture(New Globalization.CultureInfo("de-DE"))
        Dim first As String
        Try
            ' A 300 ms interval makes the ticks come quickly; the loop waits up to 20 seconds for
            ' the first table.
            OnForm(gen, Sub() gen.AutoSaveTimer.Interval = 300)
            Dim until = Date.Now.AddSeconds(20)
            While autosaves().Count = 0 AndAlso Date.Now < until
                Threading.Thread.Sleep(100)
            End While
            ' Single fails if two autosave tables exist at once.
            first = autosaves().Single()
            ' This leaves time for more ticks, then stops the timer so that no tick runs during
            ' the checks below.
            Threading.Thread.Sleep(1500)
            OnForm(gen, Sub() gen.AutoSaveTimer.Stop())
        Finally
            UseCulture(before)
        End Try
        Dim newer = autosaves().Single()
        ' A different name shows that a later tick replaced the first table.
        Assert.NotEqual(first, newer)
        Assert.Equal({"ST123-4567-PMP-1010"}, Column("SELECT Plant_No FROM [" & newer & "]"))
        OnForm(gen, Sub() gen.Open_save(newer))
        Assert.Equal({"ST123-4567-PMP-1010"}, TreeTexts(gen))
    End Sub

    ''' <summary>
    ''' The help items say when their files are not beside the program.
    ''' </summary>
    <Fact>
    Public Sub Help_files_missing()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        ' The help files are not beside the test program, so each item reports that.
        Start(Sub() Click(gen.DocumentationToolStripMenuItem))
        Assert.Equal("User manual does not exist in correct directory", Answer())
        Finish()
        Start(Sub() Click(gen.ReadMEToolStripMenuItem))
        Assert.Equal("readME.txt does not exist in correct directory", Answer())
        Finish()
    End Sub
End Class
