Public Class BrowseTests
    Inherits ScreenTest

    Private Shared Function Texts(nodes As TreeNodeCollection) As List(Of String)
        Return nodes.Cast(Of TreeNode).SelectMany(Function(n) {n.Text}.Concat(Texts(n.Nodes))).ToList()
    End Function

    ''' <summary>
    ''' Types part of a site description, picks the listed site and leaves the box.
    ''' </summary>
    Private Sub PickSite(box As ComboBox, typed As String)
        box.Text = typed
        box.SelectedIndex = 0
        Raise(box, "OnLeave", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Text that makes no filter, typed or left in the box, is reported, and typing goes on
    ''' filtering.
    ''' </summary>
    Private Sub TypeUnfiltered(box As ComboBox, leave As Boolean)
        For Each typed In {"o'", "["}
            Start(Sub() box.Text = typed)
            Assert.StartsWith("Syntax error", Answer())
            Finish()
        Next
        If leave Then
            Start(Sub() Raise(box, "OnLeave", EventArgs.Empty))
            Answer()
            Finish()
        End If
    End Sub

    ''' <summary>
    ''' The site's tree follows the parent links of Equip_Existing; a site typed in part and
    ''' left is viewed.
    ''' </summary>
    <Fact>
    Public Sub Equipment_hierarchy()
        Fresh()
        FromMenu("Equipment Hierarchy")
        Dim viewer = WaitFor(Of Equip_hierarchy)()
        OnForm(viewer, Sub()
                           PickSite(viewer.Site_list, "Hill")
                           viewer.Go_button.PerformClick()
                       End Sub)
        Assert.Equal({"SP007 || Hill Pump Station", "SP007-6200 || Pumping", "SP007-6200-PMP-1001 || Pump"}, OnForm(viewer, Function() Texts(viewer.Asset_list.Nodes)))
        OnForm(viewer, Sub()
                           PickSite(viewer.Site_list, "North")
                           viewer.Go_button.PerformClick()
                       End Sub)
        Dim tree = OnForm(viewer, Function() Texts(viewer.Asset_list.Nodes))
        Assert.Equal(9, tree.Count)
        Assert.Equal({"ST123-4567-PMP-1001 || Pump", "ST123-4567-MTR-1001 || Motor", "ST123-4567-VLV-1001 || Valve"}, tree.Skip(2).Take(3))
        TypeUnfiltered(viewer.Site_list, True)
        OnForm(viewer, Sub()
                           viewer.Site_list.Text = "Hill"
                           Raise(viewer.Site_list, "OnLeave", EventArgs.Empty)
                           viewer.Go_button.PerformClick()
                       End Sub)
        Assert.Equal("SP007 || Hill Pump Station", OnForm(viewer, Function() viewer.Asset_list.Nodes(0).Text))
        Start(Sub()
                  viewer.Site_list.Text = "Lake"
                  Raise(viewer.Site_list, "OnLeave", EventArgs.Empty)
                  viewer.Go_button.PerformClick()
              End Sub)
        Assert.Equal("Invalid selection, choose from list.", Answer())
        Finish()
    End Sub

    ''' <summary>
    ''' The admin password, typed key by key with a correction, opens Admin_Options; other
    ''' keys are dropped.
    ''' </summary>
    <Fact>
    Public Sub Admin_login()
        Fresh()
        FromMenu("Admin")
        Dim login = WaitFor(Of Admin_login)()
        Dim typeKey = Sub(key As Char) OnForm(login, Sub() Raise(login.Pass_txtbox, "OnKeyPress", New KeyPressEventArgs(key)))
        For Each key In "DF#x" & ChrW(8) & "orm!2"
            typeKey(key)
        Next
        Assert.Equal("*******", OnForm(login, Function() login.Pass_txtbox.Text))
        Assert.Empty(OpenForms().OfType(Of Admin_Options))
        typeKey("3"c)
        WaitFor(Of Admin_Options)()
        Assert.True(login.IsDisposed OrElse Not login.Visible)
    End Sub

    ''' <summary>
    ''' Leaving the site box builds the site's asset tree; a selected tag fills the Selected
    ''' Tag box and its process and equipment, and "Add Child +" shows the child box.
    ''' </summary>
    <Fact>
    Public Sub Tag_browser()
        Fresh()
        Dim menu As Main_Menu = Run(Function()
                                        Dim m As New Main_Menu
                                        m.Show()
                                        Return m
                                    End Function)
        Start(Sub() menu.TagBrowser_Butt.PerformClick())
        Dim browser = WaitFor(Of TagForm)(Function(t) t.Initialised)
        TypeUnfiltered(browser.cmbSites, False)
        OnForm(browser, Sub() PickSite(browser.cmbSites, "Northfield"))
        OnForm(browser, Sub()
                            browser.treAssets.SelectedNode = browser.treAssets.Nodes(0)
                            browser.treAssets.SelectedNode = browser.treAssets.Nodes.Find("ST123-4567-PMP-1001", True).Single()
                        End Sub)
        Assert.Equal({"4567 - Water Treatment", "PMP - Pump", "1001"}, OnForm(browser, Function() {browser.cmbProcess.Text, browser.cmbEquip.Text, browser.txtSeq.Text}))
        OnForm(browser, Sub() PickSite(browser.cmbSites, "Eastbrook"))
        Assert.Equal({"RES0042 || Eastbrook Reservoir", "RES0042-TNK-1001 || Tank"}, OnForm(browser, Function() Texts(browser.treAssets.Nodes)))
        OnForm(browser, Sub()
                            browser.treAssets.SelectedNode = browser.treAssets.Nodes(0).Nodes(0)
                            browser.btnAddChild.PerformClick()
                        End Sub)
        Assert.Equal("RES0042-TNK-1001", OnForm(browser, Function() browser.lblSelectedTag.Text))
        Assert.True(OnForm(browser, Function() browser.grbSelected.Visible AndAlso browser.grbChild.Visible))
        OnForm(browser, Sub() browser.Close())
        Finish()
        Assert.True(menu.Visible)
    End Sub
End Class
