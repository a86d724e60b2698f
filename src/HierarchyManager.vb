''' <summary>
''' Each call opens a new Equip_hierarchy form and keeps the latest in Hier.
''' </summary>
Public NotInheritable Class HierarchyManager
    Private Shared Hier As Equip_hierarchy
    Public Shared Sub Open_Hierarchy()
        Hier = New Equip_hierarchy
        With Hier
            .Show()
        End With
    End Sub
End Class
