' Shared helpers for a Windows Forms app. They turn database values that may be DBNull into dates
' or date strings, and walk a control tree to clear bindings, enable, recolor or reset input
' controls. They also add formatted text bindings, build prompts and error text, and find or fill
' TreeView and ListView items by an integer Tag. The recursive control helpers visit children
' before the control itself, so a call on a form reaches every nested control. ListView_Create
' installs the ListViewItemComparer that ListView_ColumnClick later reads back and replaces, so
' the click handler needs a list prepared by ListView_Create.
Option Strict On
Option Explicit On

Public Class General
    Public Shared Function CheckForDBNullDateFull(ByVal _object As Object) As String
        ' Returns an empty string for DBNull and for any value that is not already a Date,
        ' including a string holding a date. Otherwise it gives the Date's default ToString, which
        ' includes the time in the current culture.
        If IsDBNull(_object) OrElse TypeOf _object IsNot Date Then Return String.Empty
        Return CType(_object, Date).ToString
    End Function
    Public Shared Function CheckForDBNullDateShort(ByVal _object As Object) As String
        If IsDBNull(_object) OrElse TypeOf _object IsNot Date Then Return String.Empty
        ' In a custom format the "/" is replaced by the current culture's date separator, so the
        ' slashes are not guaranteed.
        Return String.Format("{0:MM/dd/yyyy}", _object)
    End Function
    Public Shared Function CheckForDBNullDate(ByVal _object As Object) As Date
        ' Unlike the two string versions, IsDate also accepts a string that parses as a date, and
        ' CType converts it. Returning Nothing from a Date function yields Date.MinValue, not a
        ' null.
        If IsDBNull(_object) OrElse Not IsDate(_object) Then Return Nothing
        Return CType(_object, Date)
    End Function
    Public Shared Sub Control_ClearBindings(ByVal _control As Control)
        ' Children are handled first. Only the listed input types lose their bindings, so
        ' containers keep any they have.
        For Each c As Control In _control.Controls
            Call Control_ClearBindings(c)
        Next
        If TypeOf _control Is CheckBox _
        OrElse TypeOf _control Is ComboBox _
        OrElse TypeOf _control Is LinkLabel _
        OrElse TypeOf _control Is RadioButton _
        OrElse TypeOf _control Is TextBox Then
            _control.DataBindings.Clear()
        End If
    End Sub
    Public Shared Sub Control_AddDateBinding(ByVal _Control As System.Windows.Forms.Control, _
                                      ByVal _recClass As Object, ByVal _Field As String)
        Dim b As Binding = _Control.DataBindings.Add("Text", _recClass, _Field)
        ' "d" is the culture's short date pattern. FormatString only takes effect because
        ' FormattingEnabled is set.
        b.FormatString = "d"
        b.FormattingEnabled = True
    End Sub
    Public Shared Sub Control_AddCurrencyBinding(ByVal _Control As System.Windows.Forms.Control,
                                      ByVal _recClass As Object, ByVal _Field As String)
        Dim b As Binding = _Control.DataBindings.Add("Text", _recClass, _Field)
        ' Custom numeric format: the dollar sign is copied literally and the value is rounded to
        ' two decimals, so 12.5 shows as $12.50 and 3.456 as $3.46.
        b.FormatString = "$0.00"
        b.FormattingEnabled = True
    End Sub
    Public Shared Sub Control_AddComboBoxBinding(ByVal _cb As ComboBox,
                                      ByVal _datasource As DataTable, ByVal _displaymember As String, ByVal _valuemember As String)
        ' Removes existing bindings and drops the old list before the new table is attached.
        ' DisplayMember and ValueMember must name columns of that table.
        _cb.DataBindings.Clear()
        _cb.DataSource = Nothing
        _cb.DataSource = _datasource
        _cb.DisplayMember = _displaymember
        _cb.ValueMember = _valuemember
    End Sub
    Public Shared Function AskAgain(ByVal _msg As String, ByVal _Caption As String) As Windows.Forms.DialogResult
        ' Adds "Try Again?" on a new line, and Yes is the default button.
        Return MessageBox.Show(_msg + vbCrLf + "Try Again?", _Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Function
    Public Shared Function AskYesNo(ByVal _msg As String, ByVal _Caption As String, Optional ByVal _mbdb2 As Boolean = True) As Windows.Forms.DialogResult
        ' No (Button2) is the default unless the caller passes False.
        Dim bdb As MessageBoxDefaultButton = MessageBoxDefaultButton.Button2
        If Not _mbdb2 Then bdb = MessageBoxDefaultButton.Button1
        Return MessageBox.Show(_msg, _Caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question, bdb)
    End Function

    Public Shared Function ErrMessage(ByVal _msg As String, ByVal _addmsg As String, _
                                      Optional ByVal _template As String = "", Optional ByVal _ep As ErrorProvider = Nothing, Optional ByVal _control As Control = Nothing) As String
        Dim outmsg As String = _msg
        Dim tempmsg As String = String.Empty
        ' With a template, {0} is replaced by _addmsg. For example, template "Field {0} is
        ' required" with "Name" gives "Field Name is required". Without a template, _addmsg is
        ' used as is.
        If _template.Length > 0 Then tempmsg = String.Format(_template, _addmsg) Else tempmsg = _addmsg
        outmsg = General.AppendMsg(outmsg, tempmsg)
        ' The error provider shows only the new part, not the accumulated message. The icon sits
        ' left of the control, pulled 2 pixels closer by the negative padding.
        If _ep IsNot Nothing AndAlso _control IsNot Nothing Then
            _ep.SetError(_control, tempmsg)
            _ep.SetIconAlignment(_control, ErrorIconAlignment.MiddleLeft)
            _ep.SetIconPadding(_control, -2)
        End If
        Return outmsg
    End Function
    Public Shared Function AppendMsg(ByVal _msg As String, ByVal _addmsg As String, _
                               Optional ByVal _delimiter As String = vbCrLf) As String
        Dim outmsg As String = _msg
        ' The delimiter is added only when both parts are non-empty: "" and "A" give "A", "A" and
        ' "" give "A", "A" and "B" give "A", newline, "B". Neither argument may be Nothing, since
        ' both are read for Length.
        If outmsg.Length > 0 AndAlso _addmsg.Length > 0 Then outmsg = outmsg & _delimiter
        If _addmsg.Length > 0 Then outmsg = outmsg & _addmsg
        Return outmsg
    End Function

    Public Shared Sub Control_Enable(ByVal _control As Control, ByVal _enabled As Boolean, _
                                     Optional ByVal _includeButtons As Boolean = False)
        For Each c As Control In _control.Controls
            Call Control_Enable(c, _enabled, _includeButtons)
        Next
        ' Containers are not disabled themselves, only the input controls inside them. Buttons
        ' change only when _includeButtons is True, so by default they stay usable.
        If TypeOf _control Is CheckBox _
        OrElse TypeOf _control Is ComboBox _
        OrElse TypeOf _control Is DataGridView _
        OrElse TypeOf _control Is LinkLabel _
        OrElse TypeOf _control Is ListView _
        OrElse TypeOf _control Is RadioButton _
        OrElse TypeOf _control Is TextBox _
        OrElse TypeOf _control Is TreeView _
        OrElse (TypeOf _control Is Button AndAlso _includeButtons) Then
            _control.Enabled = _enabled
        End If
    End Sub
    Public Shared Sub Control_Set_Color(ByVal _control As Control, ByVal _color As Color)
        For Each c As Control In _control.Controls
            Call Control_Set_Color(c, _color)
        Next
        ' Only containers and labels are recolored; input controls keep their own colors.
        If TypeOf _control Is Form _
        OrElse TypeOf _control Is TabPage _
        OrElse TypeOf _control Is GroupBox _
        OrElse TypeOf _control Is Panel _
        OrElse TypeOf _control Is Label _
        OrElse TypeOf _control Is LinkLabel Then
            _control.BackColor = _color
        End If
    End Sub

    Public Shared Sub Control_ClearValues(ByVal _control As Control)
        For Each c As Control In _control.Controls
            Call Control_ClearValues(c)
        Next
        If TypeOf _control Is CheckBox Then
            CType(_control, CheckBox).Checked = False
        ElseIf TypeOf _control Is ComboBox Then
            ' SelectedIndex -1 removes the selection. Text is then emptied because an editable
            ' combo box can still hold typed text.
            CType(_control, ComboBox).SelectedIndex = -1
            CType(_control, ComboBox).Text = String.Empty
        ElseIf TypeOf _control Is RadioButton Then
            CType(_control, RadioButton).Checked = False
        ElseIf TypeOf _control Is TextBox Then
            _control.Text = String.Empty
        End If
    End Sub

    Public Shared Function TreeView_FindTag(ByVal _tv As TreeView, ByVal _ID As Integer, _
                                            Optional ByVal _level As Integer = -1) As TreeNode
        For Each tn As TreeNode In _tv.Nodes
            If TypeOf tn.Tag Is Integer AndAlso CInt(tn.Tag) = _ID Then
                If _level < 0 OrElse tn.Level = _level Then Return tn
            End If
            ' Descends through the collection overload, which repeats the same test at each depth.
            Dim p As TreeNode = General.TreeView_FindTag(tn.Nodes, _ID, _level)
            If p IsNot Nothing Then Return p
        Next
        Return Nothing
    End Function
    Public Shared Function TreeView_FindTag(ByVal _tnc As TreeNodeCollection, ByVal _ID As Integer, _
                                            Optional ByVal _level As Integer = -1) As TreeNode
        For Each tn As TreeNode In _tnc
            If TypeOf tn.Tag Is Integer AndAlso CInt(tn.Tag) = _ID Then
                If _level < 0 OrElse tn.Level = _level Then Return tn
            End If
            Dim p As TreeNode = General.TreeView_FindTag(tn.Nodes, _ID, _level)
            If p IsNot Nothing Then Return p
        Next
        Return Nothing
    End Function

    Public Shared Sub ListView_Create(ByVal _ListView As ListView, ByVal _ColumnNames() As String, _
                                            ByVal _ColumnTypes() As Char,
                                            ByVal _ColumnWidth() As Integer, ByVal _ColumnAlign() As HorizontalAlignment,
                                            ByVal _SortColumn As Integer, ByVal _SortOrder As SortOrder)

        ' Clear removes both items and columns. The width and alignment arrays are indexed in
        ' parallel with _ColumnNames and must be at least as long.
        _ListView.Clear()
        _ListView.View = View.Details
        _ListView.Visible = True
        _ListView.Enabled = True
        _ListView.FullRowSelect = True
        _ListView.AllowColumnReorder = False
        _ListView.MultiSelect = False
        _ListView.HideSelection = False
        _ListView.GridLines = True
        For i As Integer = 0 To _ColumnNames.Length - 1
            _ListView.Columns.Add(_ColumnNames(i), _ColumnWidth(i), _ColumnAlign(i))
        Next
        ' The comparer keeps the sort column, column types and order. ListView_ColumnClick reads
        ' them back from here.
        _ListView.ListViewItemSorter = New ListViewItemComparer(_SortColumn, _ColumnTypes, _SortOrder)
    End Sub
    Public Shared Sub ListView_ColumnClick(ByVal _lv As ListView, ByVal _Column As Integer)
        ' The cast needs the sorter installed by ListView_Create; any other sorter type makes it
        ' fail.
        Dim lvsort As ListViewItemComparer = CType(_lv.ListViewItemSorter, ListViewItemComparer)
        ' Determine whether the user clicked a new column or the same column.
        If lvsort.SortColumn = _Column Then
            ' Clicked the same column. Toggle between Asc and Desc
            If lvsort.Order = SortOrder.Ascending Then
                lvsort.Order = SortOrder.Descending
            Else
                lvsort.Order = SortOrder.Ascending
            End If
        End If
        ' Set the sort column to the new column.
        lvsort.SortColumn = _Column
        Dim sortArrow As New SortArrowListView()
        ' Shows an up or down arrow on the clicked column only and clears the arrow from every
        ' other header.
        For i As Integer = 0 To _lv.Columns.Count - 1
            ' Get the column alignment.
            Dim align As HorizontalAlignment = _lv.Columns(i).TextAlign
            If i = _Column Then
                If lvsort.Order = SortOrder.Ascending Then
                    sortArrow.SetColumnHeaderImage(_lv, i, align, True, SortArrowListView.WindowsArrow.WIN_ARROW_UP)
                Else
                    sortArrow.SetColumnHeaderImage(_lv, i, align, True, SortArrowListView.WindowsArrow.WIN_ARROW_DOWN)
                End If
            Else
                ' Remove the arrow from this column.
                sortArrow.SetColumnHeaderImage(_lv, i, align, False, CType(0, SortArrowListView.WindowsArrow))
            End If
        Next
        ' Assigning a new comparer makes the ListView re-sort its items with the updated column
        ' and order.
        _lv.ListViewItemSorter = New ListViewItemComparer(lvsort.SortColumn, lvsort.ColumnTypes, lvsort.Order)
    End Sub
    Public Shared Function ListView_FindTag(ByVal _lv As ListView, ByVal _ID As Integer) As ListViewItem
        For Each lvi As ListViewItem In _lv.Items
            ' Linear scan that returns the first item whose Integer Tag equals _ID, or Nothing.
            If TypeOf lvi.Tag Is Integer AndAlso _ID = CInt(lvi.Tag) Then Return lvi
        Next
        Return Nothing
    End Function
    Public Shared Function ListView_Populate(ByVal _lv As ListView, ByVal _lvi As ListViewItem, _
        ByVal _Text As List(Of String), ByVal _TagValue As Integer) As ListViewItem

        ' Two modes apply: if _lvi is Nothing a new item is added, otherwise an existing item's
        ' texts are overwritten.
        If _Text.Count = 0 Then Throw New Exception("No Items for ListView")
        ' Update mode cannot add subitems. SubItems(0) is the item's own text, so an item with 3
        ' subitems accepts 1 to 3 strings. Trailing subitems not covered keep their old text, and
        ' the Tag is left unchanged.
        If _lvi IsNot Nothing AndAlso _Text.Count > _lvi.SubItems.Count Then Throw New Exception("Too many Items for ListView")
        Dim lvi As ListViewItem = _lvi
        If lvi Is Nothing Then
            For Each v As String In _Text
                If lvi Is Nothing Then
                    ' The first string becomes the item text and carries the tag; each later
                    ' string is added as a subitem.
                    lvi = _lv.Items.Add(v)
                    lvi.Tag = _TagValue
                Else
                    lvi.SubItems.Add(v)
                End If
            Next
        Else
            Dim i As Integer = 0
            For Each v As String In _Text
                lvi.SubItems(i).Text = v
                i = i + 1
            Next
        End If
        Return lvi
    End Function
End Class
