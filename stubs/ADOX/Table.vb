' Stand-in for ADOX.Table, ADOX.Column and ADOX.Index (the ADOX COM library, which can't be had here).

Public Class Table
    Public Property Name As String
    Public ReadOnly Property Columns As New Columns
    Public ReadOnly Property Indexes As New Indexes
End Class

Public Class Column
    Public Property Name As String
    Public Property Type As DataTypeEnum = DataTypeEnum.adVarWChar
    Public Property Attributes As ColumnAttributesEnum
    Public Property DefinedSize As Integer
    Public Property Precision As Integer
    Public Property NumericScale As Byte
End Class

Public Class Index
    Public Property Name As String
    Public Property PrimaryKey As Boolean
    Public ReadOnly Property Columns As New Columns
End Class
