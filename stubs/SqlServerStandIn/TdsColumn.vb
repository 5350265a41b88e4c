' Part of the SQL Server stand-in: one result column, its SQL Server type taken from the declared
' type of the SQLite column (or, for an expression, from its values), and how that type is written
' in COLMETADATA and in each ROW.

Imports System.Text.RegularExpressions

''' <summary>
''' Turns a SQLite column's declared type, or its first non-null value, into a SQL Server type, then
''' writes that type into COLMETADATA and each value into a ROW. SQL Server types an expression by
''' its own rules, but here an expression becomes only bigint, float, varbinary(max) or
''' nvarchar(max).
''' </summary>
Public Class TdsColumn

    ''' <summary>SQL_Latin1_General_CP1_CI_AS: code page 1252.</summary>
    Public Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)
    Private Shared ReadOnly TypePattern As New Regex("^\s*([A-Za-z_]+)\s*(?:\(\s*(-?\w+)\s*(?:,\s*(\d+)\s*)?\))?")

    Public Name As String
    ''' <summary>SQL Server type name: int, nvarchar, datetime ...</summary>
    Public TypeName As String
    ''' <summary>Declared length (characters or bytes); -1 for (max).</summary>
    Public Length As Integer
    Public Precision As Integer
    Public Scale As Integer

    ''' <summary>
    ''' Parses a declared type such as "nvarchar(50)", "decimal(18,2)" or "int IDENTITY(1,1)".
    ''' </summary>
    Public Shared Sub ParseType(ByVal declared As String, ByRef typeName As String, ByRef length As Integer, ByRef precision As Integer, ByRef scale As Integer)
        typeName = String.Empty : length = 0 : precision = 0 : scale = 0
        Dim m As Match = TypePattern.Match(If(declared, String.Empty))
        If Not m.Success Then Return
        typeName = m.Groups(1).Value.ToLowerInvariant
        If m.Groups(2).Success Then
            If m.Groups(2).Value.ToLowerInvariant = "max" OrElse m.Groups(2).Value = "-1" Then
                length = -1
            Else
                Integer.TryParse(m.Groups(2).Value, length)
            End If
        End If
        If m.Groups(3).Success Then Integer.TryParse(m.Groups(3).Value, scale)
        Select Case typeName
            Case "decimal", "numeric"
                precision = If(length > 0, length, 18)
                length = 0
            Case "char", "varchar", "nchar", "nvarchar", "binary", "varbinary"
                If length = 0 Then length = 1
        End Select
    End Sub

    ''' <summary>
    ''' The column for a declared type; Nothing when the type must come from the values.
    ''' </summary>
    Public Shared Function FromDeclared(ByVal name As String, ByVal declared As String) As TdsColumn
        Dim c As New TdsColumn With {.Name = name}
        ParseType(declared, c.TypeName, c.Length, c.Precision, c.Scale)
        Select Case c.TypeName
            Case "", "integer", "blob", "null"
                Return Nothing
        End Select
        ' Any declared type that is not one of SQL Server's system types goes as nvarchar.
        If Not SqlDatabase.SystemTypes.ContainsKey(c.TypeName) Then
            c.TypeName = "nvarchar" : c.Length = -1
        End If
        Return c
    End Function

    ''' <summary>
    ''' The column for an expression, from the first value that is not NULL.
    ''' </summary>
    Public Shared Function FromValues(ByVal name As String, ByVal rows As List(Of Object()), ByVal index As Integer) As TdsColumn
        Dim c As New TdsColumn With {.Name = name, .TypeName = "nvarchar", .Length = -1}
        For Each row As Object() In rows
            Dim v As Object = row(index)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            If TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte OrElse TypeOf v Is Boolean Then
                c.TypeName = "bigint" : c.Length = 0
            ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                c.TypeName = "float" : c.Length = 0
            ElseIf TypeOf v Is Byte() Then
                c.TypeName = "varbinary"
            End If
            Exit For
        Next
        Return c
    End Function

    Private ReadOnly Property IsMax As Boolean
        Get
            Return Length = -1
        End Get
    End Property

    Public Sub WriteMetadata(ByVal b As TdsBuffer)
        b.WriteInt32(0)             ' user type
        ' Every column is flagged nullable, even one declared NOT NULL, whereas SQL Server reports
        ' each column's real nullability.
        b.WriteUInt16(&H1)          ' nullable
        Select Case TypeName
            Case "tinyint" : b.WriteByteValue(&H26) : b.WriteByteValue(1)
            Case "smallint" : b.WriteByteValue(&H26) : b.WriteByteValue(2)
            Case "int" : b.WriteByteValue(&H26) : b.WriteByteValue(4)
            Case "bigint" : b.WriteByteValue(&H26) : b.WriteByteValue(8)
            Case "bit" : b.WriteByteValue(&H68) : b.WriteByteValue(1)
            Case "float" : b.WriteByteValue(&H6D) : b.WriteByteValue(8)
            Case "real" : b.WriteByteValue(&H6D) : b.WriteByteValue(4)
            Case "money" : b.WriteByteValue(&H6E) : b.WriteByteValue(8)
            Case "smallmoney" : b.WriteByteValue(&H6E) : b.WriteByteValue(4)
            Case "datetime" : b.WriteByteValue(&H6F) : b.WriteByteValue(8)
            Case "date" : b.WriteByteValue(&H28)
            Case "uniqueidentifier" : b.WriteByteValue(&H24) : b.WriteByteValue(16)
            Case "decimal", "numeric"
                b.WriteByteValue(If(TypeName = "decimal", &H6A, &H6C))
                ' The length is always 17 and each value below always carries 16 bytes. SQL Server
                ' instead sends 5, 9, 13 or 17 according to the precision.
                b.WriteByteValue(17) : b.WriteByteValue(Precision) : b.WriteByteValue(Scale)
            Case "char", "varchar"
                b.WriteByteValue(If(TypeName = "char", &HAF, &HA7))
                b.WriteUInt16(If(IsMax, &HFFFF, Length))
                ' Every char, varchar, nchar, nvarchar, text and ntext column, and the collation
                ' ENVCHANGE, carries the same fixed collation bytes, whereas SQL Server sends each
                ' column's own collation.
                b.WriteBytes(Collation)
            Case "nchar", "nvarchar"
                b.WriteByteValue(If(TypeName = "nchar", &HEF, &HE7))
                b.WriteUInt16(If(IsMax, &HFFFF, Length * 2))
                b.WriteBytes(Collation)
            Case "binary", "varbinary"
                b.WriteByteValue(If(TypeName = "binary", &HAD, &HA5))
                b.WriteUInt16(If(IsMax, &HFFFF, Length))
            Case "text", "ntext"
                b.WriteByteValue(If(TypeName = "text", &H23, &H63))
                b.WriteInt32(Integer.MaxValue)
                b.WriteBytes(Collation)
                ' The table name is always the one-part name T, where SQL Server sends the real
                ' name of the column's table.
                b.WriteByteValue(1) : b.WriteUsVarChar("T")
            Case "image"
                b.WriteByteValue(&H22)
                b.WriteInt32(Integer.MaxValue)
                b.WriteByteValue(1) : b.WriteUsVarChar("T")
            Case "xml"
                b.WriteByteValue(&HF1) : b.WriteByteValue(0)
        End Select
        b.WriteBVarChar(Name)
    End Sub

    Public Sub WriteValue(ByVal b As TdsBuffer, ByVal v As Object)
        Dim isNull As Boolean = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case TypeName
            Case "tinyint", "smallint", "int", "bigint", "bit"
                If isNull Then b.WriteByteValue(0) : Return
                Dim n As Long = ToLong(v)
                Select Case TypeName
                    Case "tinyint", "bit" : b.WriteByteValue(1) : b.WriteByteValue(CInt(If(TypeName = "bit" AndAlso n <> 0, 1, n)))
                    Case "smallint" : b.WriteByteValue(2) : b.WriteUInt16(CInt(n))
                    Case "int" : b.WriteByteValue(4) : b.WriteInt32(CInt(n))
                    Case Else : b.WriteByteValue(8) : b.WriteInt64(n)
                End Select
            Case "float", "real"
                If isNull Then b.WriteByteValue(0) : Return
                Dim d As Double = Convert.ToDouble(v, Globalization.CultureInfo.InvariantCulture)
                If TypeName = "float" Then
                    b.WriteByteValue(8) : b.WriteBytes(BitConverter.GetBytes(d))
                Else
                    b.WriteByteValue(4) : b.WriteBytes(BitConverter.GetBytes(CSng(d)))
                End If
            Case "money", "smallmoney"
                If isNull Then b.WriteByteValue(0) : Return
                Dim units As Long = CLng(Decimal.Round(ToDecimal(v) * 10000D))
                If TypeName = "money" Then
                    b.WriteByteValue(8) : b.WriteInt32(CInt(units >> 32)) : b.WriteInt32(CInt(units And &HFFFFFFFFL))
                Else
                    b.WriteByteValue(4) : b.WriteInt32(CInt(units))
                End If
            Case "datetime"
                If isNull Then b.WriteByteValue(0) : Return
                Dim dt As DateTime = ToDate(v)
                b.WriteByteValue(8)
                b.WriteInt32(CInt((dt.Date - New DateTime(1900, 1, 1)).TotalDays))
                b.WriteInt32(CInt(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3)))
            Case "date"
                If isNull Then b.WriteByteValue(0) : Return
                Dim days As Integer = CInt((ToDate(v).Date - DateTime.MinValue).TotalDays)
                b.WriteByteValue(3) : b.WriteBytes(New Byte() {CByte(days And &HFF), CByte((days >> 8) And &HFF), CByte((days >> 16) And &HFF)})
            Case "uniqueidentifier"
                If isNull Then b.WriteByteValue(0) : Return
                Dim g As Guid = If(TypeOf v Is Guid, DirectCast(v, Guid), If(TypeOf v Is Byte(), New Guid(DirectCast(v, Byte())), New Guid(v.ToString)))
                b.WriteByteValue(16) : b.WriteBytes(g.ToByteArray)
            Case "decimal", "numeric"
                If isNull Then b.WriteByteValue(0) : Return
                Dim d As Decimal = Decimal.Round(ToDecimal(v), Scale)
                Dim scaled As Decimal = Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, Scale)))
                Dim bits() As Integer = Decimal.GetBits(scaled)
                b.WriteByteValue(17) : b.WriteByteValue(If(d < 0, 0, 1))
                b.WriteInt32(bits(0)) : b.WriteInt32(bits(1)) : b.WriteInt32(bits(2)) : b.WriteInt32(0)
            Case "char", "varchar", "nchar", "nvarchar", "xml"
                Dim data() As Byte = Nothing
                If Not isNull Then
                    Dim s As String = If(TypeOf v Is DateTime, DirectCast(v, DateTime).ToString("yyyy-MM-dd HH:mm:ss"), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                    data = If(TypeName.StartsWith("n") OrElse TypeName = "xml", Encoding.Unicode.GetBytes(s), Ansi.GetBytes(s))
                End If
                WriteVariable(b, data, IsMax OrElse TypeName = "xml")
            Case "binary", "varbinary"
                WriteVariable(b, If(isNull, Nothing, ToBytes(v)), IsMax)
            Case "text", "ntext", "image"
                If isNull Then b.WriteByteValue(0) : Return
                Dim data() As Byte
                If TypeName = "image" Then
                    data = ToBytes(v)
                Else
                    Dim s As String = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                    data = If(TypeName = "ntext", Encoding.Unicode.GetBytes(s), Ansi.GetBytes(s))
                End If
                ' The text pointer and timestamp are written as zero bytes rather than the values
                ' SQL Server would send.
                b.WriteByteValue(16) : b.WriteBytes(New Byte(15) {}) : b.WriteBytes(New Byte(7) {})
                b.WriteInt32(data.Length) : b.WriteBytes(data)
        End Select
    End Sub

    ''' <summary>
    ''' A value with a two-byte length, or in PLP chunks for (max) and xml.
    ''' </summary>
    Private Shared Sub WriteVariable(ByVal b As TdsBuffer, ByVal data() As Byte, ByVal plp As Boolean)
        If plp Then
            If data Is Nothing Then b.WriteInt64(-1) : Return
            b.WriteInt64(data.Length)
            If data.Length > 0 Then b.WriteInt32(data.Length) : b.WriteBytes(data)
            b.WriteInt32(0)
        Else
            If data Is Nothing Then b.WriteUInt16(&HFFFF) : Return
            b.WriteUInt16(data.Length) : b.WriteBytes(data)
        End If
    End Sub

    Private Shared Function ToLong(ByVal v As Object) As Long
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is String Then
            Dim s As String = DirectCast(v, String).Trim
            If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return 1
            If s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return 0
            Return CLng(Decimal.Parse(s, Globalization.CultureInfo.InvariantCulture))
        End If
        Return Convert.ToInt64(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ToDecimal(ByVal v As Object) As Decimal
        If TypeOf v Is String Then Return Decimal.Parse(DirectCast(v, String), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToDecimal(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ToDate(ByVal v As Object) As DateTime
        If TypeOf v Is DateTime Then Return DirectCast(v, DateTime)
        Return DateTime.Parse(v.ToString, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ToBytes(ByVal v As Object) As Byte()
        If TypeOf v Is Byte() Then Return DirectCast(v, Byte())
        If TypeOf v Is Guid Then Return DirectCast(v, Guid).ToByteArray
        Return Encoding.UTF8.GetBytes(v.ToString)
    End Function

End Class
