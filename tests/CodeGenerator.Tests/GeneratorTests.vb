Public Class GeneratorTests
    Private Function OpenGenerator(purpose As String, Optional caption As String = "Generate Tags") As Generator
        FromMenu(caption)
        Dim gen = WaitFor(Of Generator)()
        OnForm(gen, Sub() gen.Pur_CB.SelectedItem = purpose)
        Return gen
    End Function

    Private Sub Pick(gen As Generator, site As String, process As String, equipment As String)
        OnForm(gen, Sub()
                        Choose(gen.Site_CB, site)
                        Choose(gen.Pro_CB, process)
                        Choose(gen.Equip_CB, equipment)
                        gen.TrainNum.Value = 1
                        gen.Num_Button.PerformClick()
                    End Sub)
    End Sub

    ''' <summary>
    ''' J2: the next free number after the highest existing one, recorded three times.
    ''' </summary>
    <Fact>
    Public Sub Generate_and_record_tags()
        Fresh()
        Dim gen = OpenGenerator("In Service")
        Pick(gen, "ST123", "4567", "PMP")
        Assert.Equal("ST123-4567-PMP-1010", OnForm(gen, Function() gen.E9TagLbl.Text))
        OnForm(gen, Sub()
                        gen.Quantity.Value = 3
                        gen.Submit_Butt.PerformClick()
                    End Sub)
        Assert.Equal({"ST123-4567-PMP-1010", "ST123-4567-PMP-1011", "ST123-4567-PMP-1012"}, gen.Created_Tags.AsEnumerable().Select(Function(r) r("Plant_No").ToString()))
        Dim first = gen.Created_Tags.Rows(0)
        Assert.Equal({"In Service", "Pump", "Water Treatment", "ST123-4567", "LOC01", "S2345", "PUMP"},
                     {first("Purpose"), first("Desc1"), first("Desc2"), first("ParentPlant"), first("Location"), first("Equipment Site"), first("Equip_Class")})
        Assert.Equal(3, OnForm(gen, Function() gen.Created_tree.Nodes(0).Nodes.Count))
    End Sub
End Class
