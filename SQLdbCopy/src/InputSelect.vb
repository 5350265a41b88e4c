''' <summary>
''' Lets the user pick one item from a list, such as a database of the server.
''' </summary>
Public Class InputSelect

    ''' <summary>
    ''' Fills the list; _Prompt becomes the title and _Label the caption above the list.
    ''' </summary>
    Public Sub Setup(ByVal _Items() As String, ByVal _Prompt As String, ByVal _Label As String)
        Me.Text = _Prompt
        lblItems.Text = _Label
        lbItems.Items.Clear()
        lbItems.Items.AddRange(_Items)
    End Sub

    ''' <summary>
    ''' The chosen item, or an empty text when none is chosen.
    ''' </summary>
    Public Function GetSelectedItem() As String
        If lbItems.SelectedIndex < 0 Then Return String.Empty
        Return lbItems.SelectedItem.ToString
    End Function

    Private Sub lbItems_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbItems.DoubleClick
        If lbItems.SelectedIndex >= 0 Then btnOK.PerformClick()
    End Sub

End Class
