' Part of the SQL Server stand-in: one client connection. It speaks as much of TDS 7.4 as the
' managed SqlClient uses: PRELOGIN without encryption, LOGIN7 with SQL Server authentication, SQL
' batches and attention.

Imports System.Net.Sockets

''' <summary>
''' Serves one client connection: reads whole TDS messages, answers PRELOGIN and LOGIN7, and after
''' login hands each SQL batch to SqlDatabase. Unlike SQL Server, it runs each batch to completion
''' before it reads the next message.
''' </summary>
Public Class TdsSession

    Private Const PKT_BATCH As Byte = &H1
    Private Const PKT_RPC As Byte = &H3
    Private Const PKT_REPLY As Byte = &H4
    Private Const PKT_ATTENTION As Byte = &H6
    Private Const PKT_LOGIN7 As Byte = &H10
    Private Const PKT_PRELOGIN As Byte = &H12

    Private ReadOnly m_Client As TcpClient
    Private ReadOnly m_Stream As NetworkStream
    Private ReadOnly m_DataFolder As String
    Private ReadOnly m_User As String
    Private ReadOnly m_Password As String
    Private ReadOnly m_Spid As Integer
    Private m_PacketSize As Integer = 4096
    Private m_Db As SqlDatabase

    Public Sub New(ByVal client As TcpClient, ByVal dataFolder As String, ByVal user As String, ByVal password As String, ByVal spid As Integer)
        m_Client = client
        m_Stream = client.GetStream()
        m_DataFolder = dataFolder
        m_User = user
        m_Password = password
        m_Spid = spid
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim payload() As Byte = ReadMessage(type)
                If payload Is Nothing Then Exit Do
                Select Case type
                    Case PKT_PRELOGIN
                        Send(PreLoginReply())
                    Case PKT_LOGIN7
                        If Not Login(payload) Then Exit Do
                    Case PKT_BATCH
                        Dim output As New TdsBuffer
                        If m_Db Is Nothing Then
                            output.WriteError(18456, 14, "Login required.")
                            output.WriteDone(TdsBuffer.DONE_ERROR, 0, 0)
                        Else
                            ' ALL_HEADERS comes first; its first four bytes are its own length.
                            Dim skip As Integer = BitConverter.ToInt32(payload, 0)
                            m_Db.ExecuteBatch(Encoding.Unicode.GetString(payload, skip, payload.Length - skip), output)
                        End If
                        Send(output.ToArray)
                    Case PKT_ATTENTION
                        Dim output As New TdsBuffer
                        ' Attention is only acknowledged, because any batch has already finished,
                        ' whereas SQL Server cancels a batch that is still running.
                        output.WriteDone(TdsBuffer.DONE_ATTN, 0, 0)
                        Send(output.ToArray)
                    ' RPC requests, which SqlClient sends for commands with parameters and for
                    ' stored procedures, fall here and get error 50000, whereas SQL Server runs
                    ' them.
                    Case Else
                        Dim output As New TdsBuffer
                        output.WriteError(50000, 16, "Request type " & type.ToString & " is not supported by the stand-in.")
                        output.WriteDone(TdsBuffer.DONE_ERROR, 0, 0)
                        Send(output.ToArray)
                End Select
            Loop
        Catch ex As IOException
        Finally
            If m_Db IsNot Nothing Then m_Db.Dispose()
            m_Client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the packets of one message; Nothing when the client has gone.
    ''' </summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header() As Byte = ReadExact(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim length As Integer = (CInt(header(2)) << 8) Or header(3)
            Dim body() As Byte = ReadExact(length - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Exit Do
        Loop
        Return message.ToArray
    End Function

    Private Function ReadExact(ByVal count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim offset As Integer = 0
        While offset < count
            Dim n As Integer = m_Stream.Read(data, offset, count - offset)
            If n <= 0 Then Return Nothing
            offset += n
        End While
        Return data
    End Function

    ''' <summary>
    ''' Sends a reply, split into packets of the negotiated size.
    ''' </summary>
    Private Sub Send(ByVal payload() As Byte)
        Dim chunk As Integer = m_PacketSize - 8
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim n As Integer = Math.Min(chunk, payload.Length - offset)
            Dim last As Boolean = offset + n >= payload.Length
            Dim length As Integer = n + 8
            Dim header() As Byte = {PKT_REPLY, CByte(If(last, 1, 0)), CByte(length >> 8), CByte(length And &HFF),
                                    CByte(m_Spid >> 8), CByte(m_Spid And &HFF), CByte(packetId And &HFF), 0}
            m_Stream.Write(header, 0, 8)
            m_Stream.Write(payload, offset, n)
            offset += n
            packetId += 1
            If last Then Exit Do
        Loop
        m_Stream.Flush()
    End Sub

    ''' <summary>
    ''' PRELOGIN reply: version 10.50.1600, encryption not supported, no MARS.
    ''' </summary>
    Private Function PreLoginReply() As Byte()
        Dim options()() As Byte = {New Byte() {10, 50, 6, &H40, 0, 0}, New Byte() {2}, New Byte() {0},
                                   BitConverter.GetBytes(m_Spid), New Byte() {0}}
        Dim b As New TdsBuffer
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            b.WriteByteValue(i)
            b.WriteByteValue(offset >> 8) : b.WriteByteValue(offset)
            b.WriteByteValue(options(i).Length >> 8) : b.WriteByteValue(options(i).Length)
            offset += options(i).Length
        Next
        b.WriteByteValue(&HFF)
        For Each o As Byte() In options
            b.WriteBytes(o)
        Next
        Return b.ToArray
    End Function

    ''' <summary>
    ''' A text of LOGIN7 at the offset and length (in characters) stored at position _At.
    ''' </summary>
    Private Shared Function LoginText(ByVal login() As Byte, ByVal _At As Integer) As String
        Dim offset As Integer = BitConverter.ToUInt16(login, _At)
        Dim length As Integer = BitConverter.ToUInt16(login, _At + 2)
        Return Encoding.Unicode.GetString(login, offset, length * 2)
    End Function

    ''' <summary>
    ''' Checks the login and opens its database; False (after the error) ends the connection.
    ''' </summary>
    Private Function Login(ByVal _Login() As Byte) As Boolean
        Dim requestedPacketSize As Integer = BitConverter.ToInt32(_Login, 8)
        Dim user As String = LoginText(_Login, 40)
        ' The password is sent with each byte's nibbles swapped and then XORed with A5.
        Dim pwdOffset As Integer = BitConverter.ToUInt16(_Login, 44)
        Dim pwdBytes(BitConverter.ToUInt16(_Login, 46) * 2 - 1) As Byte
        For i As Integer = 0 To pwdBytes.Length - 1
            Dim x As Integer = _Login(pwdOffset + i) Xor &HA5
            pwdBytes(i) = CByte(((x And &HF) << 4) Or (x >> 4))
        Next
        Dim password As String = Encoding.Unicode.GetString(pwdBytes)
        Dim database As String = LoginText(_Login, 68)

        Dim output As New TdsBuffer
        If user <> m_User OrElse password <> m_Password Then
            output.WriteError(18456, 14, "Login failed for user '" & user & "'.")
            output.WriteDone(TdsBuffer.DONE_ERROR, 0, 0)
            Send(output.ToArray)
            Return False
        End If
        If database.Length > 0 AndAlso Not File.Exists(SqlDatabase.DatabaseFile(m_DataFolder, database)) Then
            output.WriteError(4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.")
            output.WriteDone(TdsBuffer.DONE_ERROR, 0, 0)
            Send(output.ToArray)
            Return False
        End If

        m_Db = New SqlDatabase(m_DataFolder, database)
        output.WriteEnvChange(1, If(database.Length > 0, database, "master"), "master")
        output.WriteCollationEnvChange()
        output.WriteEnvChange(2, "us_english", String.Empty)
        output.WriteLoginAck()
        If requestedPacketSize >= 512 AndAlso requestedPacketSize <= 32767 Then m_PacketSize = requestedPacketSize
        output.WriteEnvChange(4, m_PacketSize.ToString, "4096")
        output.WriteDone(TdsBuffer.DONE_FINAL, 0, 0)
        Send(output.ToArray)
        Return True
    End Function

End Class
