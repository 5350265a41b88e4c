''' <summary>
''' Shows the NorriRix library in use: a setting in the registry, a recent-items menu and list, and a
''' list view sorted by clicking its columns.
''' </summary>
Public Module Example

    Public Sub Main()
        ' myRegistry: values under HKCU\Software\Company\Program.
        Dim reg As New myRegistry("ExampleCompany", "ExampleProgram", False)
        reg.SetValue("LastRun", DateTime.Now.ToString("s"), True)
        Console.WriteLine("Registry " & reg.RegistryKey & ": LastRun = " & reg.GetValue("LastRun", "", True).ToString)

        ' MruMenu: the newest entry first, at most three, saved in the registry.
        Dim recent As New ToolStripMenuItem("Recent")
        Dim mru As New MruMenu(recent, Sub(s, e) Console.WriteLine("clicked " & CType(s, MruMenu.MruMenuItem).Value),
                               reg.RegistryKey & "\Recent", False, 3)
        For Each f As String In {"first.txt", "second.txt", "third.txt", "FIRST.txt", "fourth.txt"}
            mru.AddMRU(f)
        Next
        mru.SaveToRegistry()
        Console.WriteLine("Recent menu: " & String.Join(", ", recent.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text)))
        recent.DropDownItems(0).PerformClick()

        ' RegArray: a recent-items list kept in the registry.
        Dim list As New RegArray(reg.RegistryKey & "\List", False, 5)
        list.AddItem("alpha") : list.AddItem("beta") : list.AddItem("ALPHA")
        list.SaveToRegistry()
        Console.WriteLine("RegArray: " & New RegArray(reg.RegistryKey & "\List", True).Join(","c))

        ' ListView sorting: typed columns, and an arrow on the sorted column's header.
        Dim lv As New ListView
        General.ListView_Create(lv, {"Name", "Size"}, {"S"c, "I"c}, {100, -2}, {HorizontalAlignment.Left, HorizontalAlignment.Right}, 0, SortOrder.Ascending)
        lv.CreateControl()
        General.ListView_Populate(lv, Nothing, New List(Of String) From {"big", "100"}, 1)
        General.ListView_Populate(lv, Nothing, New List(Of String) From {"small", "9"}, 2)
        General.ListView_ColumnClick(lv, 1)
        Console.WriteLine("Sorted by " & lv.Columns(1).Text & ": " & String.Join(", ", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
        General.ListView_ColumnClick(lv, 1)
        Console.WriteLine("Sorted by " & lv.Columns(1).Text & ": " & String.Join(", ", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
    End Sub

End Module
