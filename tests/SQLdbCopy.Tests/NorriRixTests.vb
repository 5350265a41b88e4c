Imports Microsoft.Win32
Imports NorriRix

''' <summary>
''' The NorriRix library's public calls.
''' </summary>
<Collection("Server")>
Public Class NorriRixTests
    ''' <summary>
    ''' A new GUID in "N" form (32 hex digits, no hyphens) gives each run its own registry subkey,
    ''' so values left by a previous run are never read back.
    ''' </summary>
    Private Shared ReadOnly Key As String = "Software\NorriRixTests\" & Guid.NewGuid.ToString("N")

    ''' <summary>
    ''' Menu item texts in display order, for comparing with expected arrays.
    ''' </summary>
    Private Shared Function Texts(ByVal items As ToolStripItemCollection) As String()
        Return items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray
    End Function

    <Fact>
    Public Sub MyRegistryReadsAndWritesUnderCompanyAndProgram()
        ' Company and program names form the key Software\company\program.
        Dim reg As New myRegistry("NorriRixTests", "Reg", True)
        Assert.Equal("Software\NorriRixTests\Reg", reg.RegistryKey)
        reg.SetValue("Count", 3, True)
        Assert.Equal(3, reg.GetValue("Count", True))
        ' A name that is not stored returns the default passed in.
        Assert.Equal("none", reg.GetValue("Missing", "none", True))
        ' An instance made without arguments has no key, and reading from it throws a plain
        ' Exception.
        Assert.Equal("Registry Key Not Set", Assert.Throws(Of Exception)(Function() New myRegistry().GetValue("Count", False)).Message)
    End Sub

    <Fact>
    Public Sub MruMenuKeepsNewestFirstWithinItsMaximumAndInTheRegistry()
        Dim parent As New ToolStripMenuItem("Recent")
        ' Maximum 3 entries; the parent menu is disabled while the list is empty.
        Dim mru As New MruMenu(parent, Sub(s, e) Return, Key & "\Mru", False, 3)
        Assert.False(parent.Enabled)
        ' Newest first, trimmed to 3: after a, b, c the list is c, b, a; A goes to the top, then d
        ' pushes out the oldest, leaving d, A, c, each shown with an &n prefix.
        For Each v As String In {"a", "b", "c", "A", "d"}
            mru.AddMRU(v)
        Next
        Assert.Equal({"&1 d", "&2 A", "&3 c"}, Texts(parent.DropDownItems))
        Assert.True(parent.Enabled)
        ' Lookup is zero-based and ignores case: "C" finds c at 2.
        Assert.Equal(2, mru.FindValueIndex("C"))
        mru.SaveToRegistry()
        ' Removing "a" takes out "A", so the registry later holds d and c.
        mru.RemoveMRU("a")
        mru.SaveToRegistry()

        ' Reloading from the registry with a larger maximum gives the two saved entries, and
        ' reading past the end gives String.Empty.
        Dim reloaded As New MruMenu(New ToolStripMenuItem, Sub(s, e) Return, Key & "\Mru", True, 15)
        Assert.Equal({"d", "c"}, {reloaded.GetValue(0), reloaded.GetValue(1)})
        Assert.Equal(2, reloaded.NumEntries)
        Assert.Equal(String.Empty, reloaded.GetValue(5))
    End Sub

    <Fact>
    Public Sub MruMenuShowsChosenFieldsOfMultiFieldEntriesAndShortensLongPaths()
        Dim parent As New ToolStripMenuItem
        ' Entries split on "~"; the menu text joins the first two fields with two spaces, a bar
        ' and two spaces, while an entry with one field is shown as is.
        Dim mru As New MruMenu(parent, Sub(s, e) Return, Key & "\Fields", False, "~"c, 2)
        mru.AddMRU("server~db~user")
        mru.AddMRU("single")
        Assert.Equal({"&1 single", "&2 server  |  db"}, Texts(parent.DropDownItems))
        ' Items keeps all three fields, including the one not shown.
        Assert.Equal({"server", "db", "user"}, CType(parent.DropDownItems(1), MruMenu.MruMenuItem).Items)

        ' With the limit at 20, the 31-character path keeps its first two and last two parts and
        ' replaces bbbb and cccc with "...".
        mru.MaxShortenPathLength = 20
        Dim sep As Char = Path.DirectorySeparatorChar
        Assert.Equal(String.Join(sep, {"C:", "aaaa", "...", "dddd", "file.txt"}), mru.ShortenValue(String.Join(sep, {"C:", "aaaa", "bbbb", "cccc", "dddd", "file.txt"})))
        Assert.Equal("short", mru.ShortenValue("short"))
    End Sub

    <Fact>
    Public Sub RegArrayKeepsItemsWithinItsLimitsInTheRegistry()
        ' Oldest first and capped at 3, so of x, y, X, z, w only the last three added remain.
        Dim list As New RegArray(Key & "\Arr", False, 3)
        For Each v As String In {"x", "y", "X", "z", "w"}
            list.AddItem(v)
        Next
        Assert.Equal("X,z,w", list.Join(","c))
        ' MaxItems is held between 5 and 15: 40 becomes 15 and 1 becomes 5.
        list.MaxItems = 40
        Assert.Equal(15, list.MaxItems)
        list.MaxItems = 1
        Assert.Equal(5, list.MaxItems)
        ' Saved while holding X, z, w; removing "x" afterwards drops "X", so matching ignores
        ' case, and the registry keeps all three.
        list.SaveToRegistry()
        list.RemoveItem("x")
        Assert.Equal("z,w", list.Join(","c))

        Dim reloaded As New RegArray(Key & "\Arr", True)
        Assert.Equal("X,z,w", reloaded.Join(","c))
        ' Sorting ignores case: w, X, z puts w first, where ordinal order would put X first.
        reloaded.Sort()
        Assert.Equal("w", reloaded(0).Text)
        ' An empty item is refused with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() reloaded.AddItem(""))

        ' A list made without arguments holds all seven items; lowering MaxItems to 5 keeps the
        ' newest five, c to g.
        Dim lowered As New RegArray
        For Each v As String In {"a", "b", "c", "d", "e", "f", "g"}
            lowered.AddItem(v)
        Next
        lowered.MaxItems = 5
        Assert.Equal("c,d,e,f,g", lowered.Join(","c))
    End Sub

    <Fact>
    Public Sub ListViewSortsByTypedColumnsWithArrows()
        Dim lv As New ListView
        ' Column types S, I, D and F, widths, alignments, then column 0 as the initial ascending
        ' sort.
        General.ListView_Create(lv, {"Name", "Qty", "When", "Amount"}, {"S"c, "I"c, "D"c, "F"c}, {50, 50, 50, -2},
                                {HorizontalAlignment.Left, HorizontalAlignment.Right, HorizontalAlignment.Left, HorizontalAlignment.Right}, 0, SortOrder.Ascending)
        lv.CreateControl()
        ' Passing Nothing as the item adds a new row, tagged with the last argument.
        General.ListView_Populate(lv, Nothing, New List(Of String) From {"b", "10", "2024-03-01", "1.5"}, 7)
        General.ListView_Populate(lv, Nothing, New List(Of String) From {"a", "9", "2023-12-31", "x"}, 8)
        Dim order As Func(Of String) = Function() String.Concat(lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

        ' Qty is an integer column, so 9 sorts before 10 and a comes first; a text sort would put
        ' "10" first.
        General.ListView_ColumnClick(lv, 1)
        Assert.Equal("ab", order())
        Assert.Equal("Qty " & ChrW(&H25B2), lv.Columns(1).Text)
        ' A second click on the same column flips to descending and the arrow to down.
        General.ListView_ColumnClick(lv, 1)
        Assert.Equal("ba", order())
        Assert.Equal("Qty " & ChrW(&H25BC), lv.Columns(1).Text)
        Assert.Equal(HorizontalAlignment.Right, lv.Columns(1).TextAlign)
        ' Moving to When clears Qty's arrow and keeps descending, so 2024-03-01 (b) stays ahead of
        ' 2023-12-31 (a).
        General.ListView_ColumnClick(lv, 2)
        Assert.Equal("Qty", lv.Columns(1).Text)
        Assert.Equal("ba", order())
        ' Amount holds the non-number "x" in one row; the order is still b, a.
        General.ListView_ColumnClick(lv, 3)
        Assert.Equal("ba", order())

        Assert.Same(lv.Items(1), General.ListView_FindTag(lv, 8))
        ' Passing an existing item rewrites its text instead of adding a row: a becomes c, giving
        ' "bc".
        General.ListView_Populate(lv, lv.Items(1), New List(Of String) From {"c"}, 0)
        Assert.Equal("bc", order())
    End Sub

    <Fact>
    Public Sub ComparerHandlesEveryColumnType()
        Dim x As New ListViewItem({"2:00:00", "1.10", "B"})
        Dim y As New ListViewItem({"10:00:00", "1.9", "a"})
        ' Column 0 also carries Tags 5 and 3.
        x.SubItems(0).Tag = 5 : y.SubItems(0).Tag = 3
        Dim types() As Char = {"T"c, "V"c, "S"c}
        ' As times, 2:00:00 comes before 10:00:00. As type V, "1.10" comes after "1.9" because 10
        ' is more than 9, the reverse of comparing them as decimals.
        Assert.True(New ListViewItemComparer(0, types).Compare(x, y) < 0)
        Assert.True(New ListViewItemComparer(1, types).Compare(x, y) > 0)
        Assert.True(New ListViewItemComparer(0, {"1"c}).Compare(x, y) > 0)
        ' Descending reverses the sign of the same comparison.
        Assert.True(New ListViewItemComparer(0, {"1"c}, SortOrder.Descending).Compare(x, y) < 0)
        ' Type 9, a column index past the end, and SortOrder.None each make any pair compare
        ' equal.
        Assert.Equal(0, New ListViewItemComparer(0, {"9"c}).Compare(x, y))
        Assert.Equal(0, New ListViewItemComparer(4, types).Compare(x, y))
        Assert.Equal(0, New ListViewItemComparer(2, types, SortOrder.None).Compare(x, y))
        ' Column types can be given after construction through the ColumnTypes property.
        Assert.True(New ListViewItemComparer(1) With {.ColumnTypes = types}.Compare(x, y) > 0)
    End Sub

    <Fact>
    Public Sub ControlHelpersClearEnableColourAndBind()
        Dim panel As New Panel
        Dim box As New TextBox With {.Text = "t"}
        Dim check As New CheckBox With {.Checked = True}
        Dim combo As New ComboBox
        Dim label As New Label
        combo.Items.Add("one") : combo.SelectedIndex = 0
        panel.Controls.AddRange({box, check, combo, label})

        ' Clearing works through the panel's children: text emptied, box unchecked and combo set
        ' to -1.
        General.Control_ClearValues(panel)
        Assert.Equal({"", "False", "-1"}, {box.Text, check.Checked.ToString, combo.SelectedIndex.ToString})
        ' Only the children are disabled; the panel itself stays enabled.
        General.Control_Enable(panel, False)
        Assert.False(box.Enabled Or combo.Enabled)
        Assert.True(panel.Enabled)
        ' The label takes the colour while the text box keeps its own.
        General.Control_Set_Color(panel, Drawing.Color.Red)
        Assert.Equal(Drawing.Color.Red, label.BackColor)
        Assert.NotEqual(Drawing.Color.Red, box.BackColor)

        Dim table As New DataTable
        table.Columns.Add("Id", GetType(Integer)) : table.Columns.Add("Name")
        table.Rows.Add(1, "one")
        General.Control_AddComboBoxBinding(combo, table, "Name", "Id")
        Assert.Equal("Name", combo.DisplayMember)
        General.Control_AddCurrencyBinding(box, table, "Id")
        ' The currency binding formats with "$0.00"; ClearBindings on the panel then removes the
        ' bindings of its children.
        Assert.Equal("$0.00", box.DataBindings(0).FormatString)
        General.Control_ClearBindings(panel)
        Assert.Empty(box.DataBindings)

        Dim tv As New TreeView
        Dim root As New TreeNode("root") With {.Tag = 1}
        root.Nodes.Add(New TreeNode("child") With {.Tag = 1})
        tv.Nodes.Add(root)
        ' Root and child share Tag 1; the extra argument 1 makes the child be returned, and a tag
        ' nobody has gives Nothing.
        Assert.Equal("child", General.TreeView_FindTag(tv, 1, 1).Text)
        Assert.Null(General.TreeView_FindTag(tv, 2))
    End Sub

    <Fact>
    Public Sub MessageAndDateHelpers()
        ' Texts are joined with CrLf, with no leading break when the first is empty.
        Assert.Equal("a" & vbCrLf & "b", General.AppendMsg("a", "b"))
        Assert.Equal("b", General.AppendMsg("", "b"))
        Dim ep As New ErrorProvider
        Dim box As New TextBox
        ' The format is filled with the field name, added to the heading on a new line, and set as
        ' the box's error.
        Assert.Equal("Errors;Name is required", General.ErrMessage("Errors", "Name", "{0} is required", ep, box).Replace(vbCrLf, ";"))
        Assert.Equal("Name is required", ep.GetError(box))
        ' DBNull gives an empty string; a string that parses becomes its date, and one that does
        ' not gives Date.MinValue.
        Assert.Equal(String.Empty, General.CheckForDBNullDateShort(DBNull.Value))
        Assert.Equal(String.Empty, General.CheckForDBNullDateFull("2024-01-02"))
        Assert.Equal(New Date(2024, 1, 2), General.CheckForDBNullDate("2024-01-02"))
        Assert.Equal(Date.MinValue, General.CheckForDBNullDate("soon"))

        Dim answers As New List(Of DialogResult)
        Ui.Run(Sub()
                   Ui.Answer = DialogResult.Yes
                   answers.Add(General.AskAgain("Failed", "Caption"))
                   answers.Add(General.AskYesNo("Sure?", "Caption"))
               End Sub)
        ' AskAgain adds "Try Again?" on a new line under its text; AskYesNo shows its text
        ' unchanged.
        Assert.Equal({"Failed" & vbCrLf & "Try Again?", "Sure?"}, Ui.Messages)
        Assert.Equal({DialogResult.Yes, DialogResult.Yes}, answers.ToArray)
    End Sub

    <Fact>
    Public Sub SetSchemaAddsATypedKeyedTable()
        Dim ds As New DataSet
        ' The table is added to the DataSet under its name with typed columns and ID as primary
        ' key, which is what lets Rows.Find(4) work.
        Dim dt As DataTable = CreateSchema.SetSchema(ds, "Hdr", {"ID", "Name", "When"}, {GetType(Integer), GetType(String), GetType(Date)}, {"ID"})
        Assert.Same(dt, ds.Tables("Hdr"))
        Assert.Equal(GetType(Date), dt.Columns("When").DataType)
        dt.Rows.Add(4, "four", Date.Today)
        Assert.Equal("four", dt.Rows.Find(4)("Name"))
        ' An empty key array leaves the table without a primary key.
        Assert.Empty(CreateSchema.SetSchema(ds, "Cmd", {"Seq"}, {GetType(Integer)}, {}).PrimaryKey)
    End Sub

    <Fact>
    Public Sub StoredTextsAreEncodedAndDecodedAgain()
        ' Encoding changes the text and decoding restores it exactly, spaces and symbols included;
        ' empty input stays empty both ways.
        Dim stored As String = Utilities.EncryptText("p@ss word")
        Assert.NotEqual("p@ss word", stored)
        Assert.Equal("p@ss word", Utilities.DecryptText(stored))
        Assert.Equal("", Utilities.EncryptText(""))
        Assert.Equal("", Utilities.DecryptText(""))
    End Sub

    <Fact>
    Public Sub RegistrationEntryStoresWhatIsEnteredAndRefusesAnInventedKey()
        ' Product details stored under this run's test key.
        Dim info As New SoftwareRegisterEntry.ProductInfo("Co", "co.example", "A tool", "co.example/tool", Key & "\Reg", "Tool", "2", "42")
        Assert.False(New SoftwareRegister(Key & "\Reg", "Tool", "2", "42").IsRegistrationValid)
        Ui.Run(Sub()
                   Using d As New SoftwareRegisterEntry
                       d.Setup(info, False)
                       ' Setting DialogResult on a modal form closes it, so ShowDialog returns
                       ' Cancel, and nothing is written to the registry.
                       Ui.Handle(Function(f)
                                     f.DialogResult = DialogResult.Cancel
                                     Return True
                                 End Function)
                       d.txtName.Text = "Nobody"
                       Assert.Equal(DialogResult.Cancel, d.ShowDialog())
                   End Using
                   Assert.Null(Registry.CurrentUser.OpenSubKey(Key & "\Reg"))
                   Using d As New SoftwareRegisterEntry
                       d.Setup(info, False)
                       ' OK closes with an unusable key: the dialog still returns OK, but the
                       ' registration is not valid.
                       Ui.Handle(Function(f)
                                     d.txtName.Text = "Somebody"
                                     d.txtKey.Text = "not-a-key"
                                     d.btnOK.PerformClick()
                                     Return True
                                 End Function)
                       Assert.Equal(DialogResult.OK, d.ShowDialog())
                       Assert.False(d.IsRegistrationValid)
                   End Using
                   Using d As New SoftwareRegisterEntry
                       ' The name entered before OK was stored and is loaded again by Setup with
                       ' True.
                       d.Setup(info, True)
                       Assert.Equal("Somebody", d.txtName.Text)
                   End Using
               End Sub)
        ' No entry made here leaves a valid registration behind.
        Assert.False(New SoftwareRegister(Key & "\Reg", "Tool", "2", "42").IsRegistrationValid)
    End Sub

End Class
