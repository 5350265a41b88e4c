' Stand-in for the ADOX DataTypeEnum and ColumnAttributesEnum (the ADOX COM library, which can't be
' had here), at ADO's documented values.

Public Enum DataTypeEnum
    adSmallInt = 2
    adInteger = 3
    adDouble = 5
    adCurrency = 6
    adDate = 7
    adBoolean = 11
    adUnsignedTinyInt = 17
    adGUID = 72
    adNumeric = 131
    adVarWChar = 202
    adLongVarWChar = 203
    adVarBinary = 204
    adLongVarBinary = 205
End Enum

Public Enum ColumnAttributesEnum
    adColNullable = 2
End Enum
