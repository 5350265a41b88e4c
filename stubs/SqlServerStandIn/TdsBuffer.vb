' Part of the SQL Server stand-in: builds TDS token streams (little-endian values, B_VARCHAR and
' US_VARCHAR texts) and the fixed tokens that a server sends: ENVCHANGE, LOGINACK, ERROR and DONE.

Public Class TdsBuffer
    Inherits MemoryStream

    Public Const DONE_FINAL As UShort = &H0
    Public Const DONE_MORE As UShort = &H1
    Public Const DONE_ERROR As UShort = &H2
    Public Const DONE_COUNT As UShort = &H10
    Public Const DONE_ATTN As UShort = &H20
    Public Const CMD_SELECT As UShort = &HC1

    Public Sub WriteByteValue(ByVal b As Integer)
        WriteByte(CByte(b And &HFF))
    End Sub

    Public Sub WriteBytes(ByVal data() As Byte)
        Write(data, 0, data.Length)
    End Sub

    Public Sub WriteUInt16(ByVal v As Integer)
        WriteBytes(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub

    Public Sub WriteInt32(ByVal v As Integer)
        WriteBytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub WriteInt64(ByVal v As Long)
        WriteBytes(BitConverter.GetBytes(v))
    End Sub

    ''' <summary>B_VARCHAR: a length in characters (one byte), then UTF-16.</summary>
    Public Sub WriteBVarChar(ByVal s As String)
        WriteByteValue(s.Length)
        WriteBytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>US_VARCHAR: a length in characters (two bytes), then UTF-16.</summary>
    Public Sub WriteUsVarChar(ByVal s As String)
        WriteUInt16(s.Length)
        WriteBytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>A token whose body follows a two-byte length.</summary>
    Public Sub WriteToken(ByVal token As Byte, ByVal body As TdsBuffer)
        WriteByteValue(token)
        WriteUInt16(CInt(body.Length))
        WriteBytes(body.ToArray)
    End Sub

    Public Sub WriteEnvChange(ByVal type As Integer, ByVal newValue As String, ByVal oldValue As String)
        Dim b As New TdsBuffer
        b.WriteByteValue(type)
        b.WriteBVarChar(newValue)
        b.WriteBVarChar(oldValue)
        WriteToken(&HE3, b)
    End Sub

    Public Sub WriteCollationEnvChange()
        Dim b As New TdsBuffer
        b.WriteByteValue(7)
        b.WriteByteValue(TdsColumn.Collation.Length)
        b.WriteBytes(TdsColumn.Collation)
        b.WriteByteValue(0)
        WriteToken(&HE3, b)
    End Sub

    ''' <summary>LOGINACK for TDS 7.4 from server version 10.50.1600.</summary>
    Public Sub WriteLoginAck()
        Dim b As New TdsBuffer
        b.WriteByteValue(1)
        b.WriteBytes(New Byte() {&H74, 0, 0, 4})
        b.WriteBVarChar("Microsoft SQL Server")
        b.WriteBytes(New Byte() {10, 50, 6, &H40})
        WriteToken(&HAD, b)
    End Sub

    Public Sub WriteError(ByVal number As Integer, ByVal severity As Integer, ByVal message As String)
        Dim b As New TdsBuffer
        b.WriteInt32(number)
        b.WriteByteValue(1)
        b.WriteByteValue(severity)
        b.WriteUsVarChar(message)
        b.WriteBVarChar("SqlServerStandIn")
        b.WriteBVarChar(String.Empty)
        b.WriteInt32(1)
        WriteToken(&HAA, b)
    End Sub

    Public Sub WriteDone(ByVal status As UShort, ByVal curCmd As UShort, ByVal rowCount As Long)
        WriteByteValue(&HFD)
        WriteUInt16(status)
        WriteUInt16(curCmd)
        WriteInt64(rowCount)
    End Sub

End Class
