' Stand-in for the ADOX Tables, Columns and Indexes collections (the ADOX COM library, which can't be
' had here). Append takes an object or, as in ADOX, a name.

Public Class Tables
    Inherits List(Of Table)

    Public Sub Append(ByVal Item As Object)
        Add(DirectCast(Item, Table))
    End Sub
End Class

Public Class Columns
    Inherits List(Of Column)

    Public Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
        If TypeOf Item Is Column Then
            Add(DirectCast(Item, Column))
        Else
            Add(New Column With {.Name = CStr(Item), .Type = Type, .DefinedSize = DefinedSize})
        End If
    End Sub
End Class

Public Class Indexes
    Inherits List(Of Index)

    Public Sub Append(ByVal Item As Object)
        Add(DirectCast(Item, Index))
    End Sub
End Class
