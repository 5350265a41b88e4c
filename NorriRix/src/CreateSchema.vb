Option Strict On
Option Explicit On

''' <summary>
''' Builds typed DataTables inside a DataSet.
''' </summary>
Public Class CreateSchema

    ''' <summary>
    ''' Adds a table named _TableName to _ds with one column per field, of the type at the same
    ''' position, and makes _Keys its primary key (none when _Keys is empty).
    ''' </summary>
    Public Shared Function SetSchema(ByVal _ds As DataSet, ByVal _TableName As String, ByVal _Fields() As String, _
                                     ByVal _Types() As Type, ByVal _Keys() As String) As DataTable
        Dim dt As DataTable = _ds.Tables.Add(_TableName)
        For i As Integer = 0 To _Fields.Length - 1
            dt.Columns.Add(_Fields(i), _Types(i))
        Next
        If _Keys.Length > 0 Then
            Dim pk(_Keys.Length - 1) As DataColumn
            For i As Integer = 0 To _Keys.Length - 1
                pk(i) = dt.Columns(_Keys(i))
            Next
            dt.PrimaryKey = pk
        End If
        Return dt
    End Function

End Class
