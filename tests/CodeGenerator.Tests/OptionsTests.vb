''' <summary>
''' Drives the Options window through the Ui helpers and checks its equipment update, save deletion
''' and save approval against the database. Each test starts from Fresh and opens the window from a
''' new Main_Menu. It starts a button click with Start so the job can stop on dialogs, then answers
''' the file dialog and message boxes in the order they appear. It calls Finish before reading
''' tables with Column, so the job's writes are complete.
''' </summary>
Public Class OptionsTests
    Inherits ScreenTest

    ''' <summary>
    ''' FromMenu shows a new Main_Menu and presses its Options button. WaitFor then polls open forms
    ''' until a visible Options_Window with a handle appears, or Timeout passes.
    ''' </summary>
    Private Function OpenOptions() As Options_Window
        FromMenu("Options")
        Return WaitFor(Of Options_Window)()
    End Function

    ''' <summary>
    ''' The equipment list and its date are emptied and copied from a workbook's sheets
    ''' ExistingEquip and Date, or from another database.
    ''' </summary>
    <Fact>
    Public Sub Update_existing_equipment()
        Fresh()
        Dim options = OpenOptions()
        Dim book = Folder & "existing.xls"
        ExportTests.MakeBook(book,
            ("ExistingEquip", {New String() {"ID", "Equip_No", "Equip_Ref", "Plant_No", "Parent_Plant_No", "Equip_Desc1", "Equip_Desc2", "Equip_Class", "Equip_GRP_ID", "Site"},
                               New String() {"1", "00002000001", "0", "SP007", "", "Hill Pump Station", "Site", "SITE", "", "SP007"},
                               New String() {"2", "00002000002", "0", "SP007-6200", "SP007", "Pumping", "Process", "PROCESS", "PRO-01", "SP007"}}),
            ("Date", {New String() {"ID", "Date_Updated"}, New String() {"1", "14/12/2026"}}))
        ' Start is used instead of OnForm because the click blocks on the file dialog and message
        ' box, and OnForm would time out waiting for it.
        Start(Sub() options.Update_Ellipse.PerformClick())
        ChooseFile(book)
        Assert.Equal("Database has been successfully updated.", Answer())
        Finish()
        ' Both sheet rows become equipment rows. Only the second row names SP007 as its parent, so
        ' the filtered query yields 00002000002.
        Assert.Equal({"SP007", "SP007-6200"}, Column("SELECT Plant_No FROM Equip_Existing"))
        Assert.Equal({"00002000002"}, Column("SELECT Equip_No FROM Equip_Existing WHERE Parent_Plant_No = 'SP007'"))
        Assert.Equal({"14/12/2026"}, Column("SELECT Date_Updated FROM Ref_DateUpdated"))

        Dim other = Folder & "other.mdb"
        ' File.Delete does nothing if the file is absent, so a file left by an earlier run cannot
        ' add to this source.
        IO.File.Delete(other)
        Table("CREATE TABLE Equip_Existing (ID INTEGER, Equip_No VARCHAR(20), Equip_Ref INTEGER, Plant_No VARCHAR(50), Parent_Plant_No VARCHAR(50), Equip_Desc1 VARCHAR(100), Equip_Desc2 VARCHAR(100), Equip_Class VARCHAR(50), Equip_GRP_ID VARCHAR(20), Site VARCHAR(20)); " &
              "INSERT INTO Equip_Existing VALUES (1, '00003000001', 0, 'RES0042', NULL, 'Reservoir', 'Site', 'SITE', NULL, 'RES0042'); " &
              "CREATE TABLE Ref_DateUpdated (ID INTEGER, Date_Updated VARCHAR(20)); INSERT INTO Ref_DateUpdated VALUES (1, '15/12/2026')", other)
        Start(Sub() options.Update_Ellipse.PerformClick())
        ChooseFile(other)
        Assert.Equal("Database has been successfully updated.", Answer())
        Finish()
        ' Only RES0042 remains, so the update empties the table before copying rather than adding
        ' to the workbook's rows.
        Assert.Equal({"RES0042"}, Column("SELECT Plant_No FROM Equip_Existing"))
        Assert.Equal({"15/12/2026"}, Column("SELECT Date_Updated FROM Ref_DateUpdated"))
    End Sub

    ''' <summary>
    ''' A confirmed delete drops the save and the list is rebuilt without it.
    ''' </summary>
    <Fact>
    Public Sub Delete_a_save()
        Fresh()
        Saves.Make("Old")
        Saves.Make("Keep")
        Dim options = OpenOptions()
        Start(Sub() options.Delete_Save.PerformClick())
        Dim picker = WaitFor(Of Attribute_Load_Picker)()
        ' Reads the label texts on the picker's thread at each call, so later calls see the list
        ' after it is rebuilt.
        Dim names = Function() OnForm(picker, Function() FindAll(Of Label)(picker.GB1).Select(Function(l) l.Text).ToList())
        Assert.Equal({"Keep", "Old"}, names())
        ' BeginInvoke is used because the click opens a confirmation box and would block. Raise
        ' calls the protected OnClick as a person's click would.
        picker.BeginInvoke(New Action(Sub() Raise(FindAll(Of Label)(picker.GB1).First(Function(l) l.Text = "Old"), "OnClick", EventArgs.Empty)))
        Assert.StartsWith("Are you sure you wish to delete Old from your save list?", Answer("Yes"))
        Assert.Equal("Old has been deleted.", Answer())
        Assert.Equal({"Keep"}, names())
        ' Return closes the picker, which lets the Delete_Save click end so Finish can return.
        Press(picker, "Return")
        Finish()
        ' An empty result from sqlite_master shows that no table named Old remains.
        Assert.Empty(Column("SELECT name FROM sqlite_master WHERE name = 'Old'"))
    End Sub

    ''' <summary>
    ''' A delete on a later page rebuilds the list from its first page; Next and Previous then keep
    ''' to the new list's pages.
    ''' </summary>
    <Fact>
    Public Sub Delete_on_a_later_page()
        Fresh()
        Saves.Make("Keep")
        ' Fifty tables, Save 10 to Save 59, plus Keep fill more than one page of the picker.
        Table(String.Join("; ", Enumerable.Range(10, 50).Select(Function(i) "CREATE TABLE [Save " & i & "] (ID INTEGER)")))
        Dim options = OpenOptions()
        Start(Sub() options.Delete_Save.PerformClick())
        Dim picker = WaitFor(Of Attribute_Load_Picker)()
        Dim first = Function() OnForm(picker, Function() FindAll(Of Label)(picker.GB1).First().Text)
        OnForm(picker, Sub() picker.N_Button.PerformClick())
        Dim second = first()
        ' Deletes the last save shown on the second page.
        picker.BeginInvoke(New Action(Sub() Raise(FindAll(Of Label)(picker.GB1).Last(), "OnClick", EventArgs.Empty)))
        Answer("Yes")
        ' The second Answer dismisses the deletion notice with OK.
        Answer()
        ' Two Next and Previous pairs should leave the picker on its first page, where Keep sorts
        ' before every Save label.
        For Each button In {picker.N_Button, picker.P_Button, picker.N_Button, picker.P_Button}
            OnForm(picker, Sub() button.PerformClick())
        Next
        Assert.Equal("Keep", first())
        OnForm(picker, Sub() picker.N_Button.PerformClick())
        ' The deleted save was last on page two, so page two still begins with the label recorded
        ' before the delete.
        Assert.Equal(second, first())
    End Sub

    ''' <summary>
    ''' The save whose tags all stand in ApprovedTags is approved, past a save whose name has a
    ''' space: kept tags join Equip_Existing under their actual numbers, disposed ones leave it, and
    ''' the save is rewritten as &lt;save&gt;_Approved.
    ''' </summary>
    <Fact>
    Public Sub Approve_a_save()
        Fresh()
        Saves.Make("Site A")
        ' Both of Pair's tags appear as Proposed_Plant_No in the workbook, so Pair matches. Site
        ' A, whose name has a space, must be passed over.
        Table("CREATE TABLE Pair (ID COUNTER, Plant_No varchar(255), Purpose varchar(255)); INSERT INTO Pair VALUES (1, 'ST123-4567-PMP-1010', 'In Service'); INSERT INTO Pair VALUES (2, 'ST123-5100-TNK-1001', 'Dispose')")
        Dim book = Folder & "approved.xls"
        ExportTests.MakeBook(book, ("ApprovedTags", {New String() {"Proposed_Plant_No", "Actual_Plant_No", "EllipseID", "Parent_Plant_No"},
                                                     New String() {"ST123-4567-PMP-1010", "ST123-4567-PMP-1003", "00001000099", "ST123-4567"},
                                                     New String() {"ST123-5100-TNK-1001", "ST123-5100-TNK-1001", "00001000009", "ST123-5100"}}))
        Dim options = OpenOptions()
        Start(Sub() options.Approve_Save.PerformClick())
        ChooseFile(book)
        Assert.Equal("Save Pair has been resaved as Pair_Approved", Answer())
        Finish()
        Assert.Equal({"15|00001000099|ST123-4567"}, Column("SELECT ID || '|' || Equip_No || '|' || Parent_Plant_No FROM Equip_Existing WHERE Plant_No = 'ST123-4567-PMP-1003'"))
        Assert.Empty(Column("SELECT Plant_No FROM Equip_Existing WHERE Plant_No = 'ST123-5100-TNK-1001'"))
        ' The Dispose row is gone, and the kept row carries its actual number with purpose Modify.
        Assert.Equal({"ST123-4567-PMP-1003|Modify"}, Column("SELECT Plant_No || '|' || Purpose FROM Pair_Approved"))

        ' The workbook now lists only one of Pair's two tags, so no save has all its tags
        ' approved.
        ExportTests.MakeBook(book, ("ApprovedTags", {New String() {"Proposed_Plant_No", "Actual_Plant_No", "EllipseID", "Parent_Plant_No"},
                                                     New String() {"ST123-4567-PMP-1010", "ST123-4567-PMP-1003", "00001000099", "ST123-4567"}}))
        Start(Sub() options.Approve_Save.PerformClick())
        ChooseFile(book)
        Assert.Equal("No save matches approved tags, check saves", Answer())
        Finish()
    End Sub
End Class
