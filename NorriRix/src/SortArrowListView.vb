Option Strict On
Option Explicit On

''' <summary>
''' Shows a sort arrow in a ListView column header. The arrow is an up or down triangle at the end of
''' the header text, so it shows on any Windows Forms implementation, with or without user32.
''' </summary>
Public Class SortArrowListView

    ''' <summary>
    ''' The arrow to show; 0 means none.
    ''' </summary>
    Public Enum WindowsArrow
        WIN_ARROW_UP = 1
        WIN_ARROW_DOWN = 2
    End Enum

    Private Shared ReadOnly c_ArrowUp As String = " " & ChrW(&H25B2)
    Private Shared ReadOnly c_ArrowDown As String = " " & ChrW(&H25BC)

    ''' <summary>
    ''' Shows or removes the arrow on one column and keeps that column's alignment.
    ''' </summary>
    Public Sub SetColumnHeaderImage(ByVal _ListView As ListView, ByVal _Column As Integer, ByVal _Align As HorizontalAlignment, _
                                    ByVal _ShowImage As Boolean, ByVal _Arrow As WindowsArrow)
        Dim col As ColumnHeader = _ListView.Columns(_Column)
        Dim sText As String = col.Text
        ' Both arrow suffixes have the same length.
        If sText.EndsWith(c_ArrowUp) OrElse sText.EndsWith(c_ArrowDown) Then
            sText = sText.Substring(0, sText.Length - c_ArrowUp.Length)
        End If
        If _ShowImage Then
            If _Arrow = WindowsArrow.WIN_ARROW_UP Then
                sText &= c_ArrowUp
            ElseIf _Arrow = WindowsArrow.WIN_ARROW_DOWN Then
                sText &= c_ArrowDown
            End If
        End If
        col.Text = sText
        col.TextAlign = _Align
    End Sub

End Class
