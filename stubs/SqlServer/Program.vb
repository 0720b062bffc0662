' Stand-in for SQL Server, which can't be had on this machine. A small TDS server on 127.0.0.1:1433
' that runs each SQL batch it receives on a SQLite file and answers with the rows SQLite gives back,
' typed by the columns' declared types (money, bit; everything else goes as nvarchar), or with an
' SQL error when SQLite refuses the SQL. It speaks only what the site's SqlClient sends: PRELOGIN
' (no encryption), LOGIN7 (any user and password is accepted) and SQL batches.
' Usage: SqlServer <database file> <schema script, run when the database file is missing>
Module Program
    Private Const PacketSize As Integer = 4096

    Sub Main(ByVal args As String())
        Dim database As String = "Data Source=" & args(0)
        If Not File.Exists(args(0)) Then
            Using connection As New SqliteConnection(database), command As SqliteCommand = connection.CreateCommand()
                connection.Open()
                command.CommandText = File.ReadAllText(args(1))
                command.ExecuteNonQuery()
            End Using
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:1433, database " & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Serve(client, database))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    ' One client connection: answers each message it sends until it closes the connection.
    Private Sub Serve(ByVal client As TcpClient, ByVal database As String)
        Using connection As New SqliteConnection(database)
            connection.Open()
            Dim stream As NetworkStream = client.GetStream()
            Dim type As Byte
            Try
                Dim message As Byte() = ReadMessage(stream, type)
                Do Until message Is Nothing
                    Select Case type
                        Case &H12 ' PRELOGIN: VERSION 15.0.2000, ENCRYPTION 0x02 (not supported)
                            Send(stream, New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2})
                        Case &H10 ' LOGIN7
                            Send(stream, LoginAck())
                        Case &H1 ' SQL batch
                            Send(stream, RunBatch(connection, message))
                        Case Else
                            Send(stream, ErrorTokens("Message type " & type & " is not supported by the stand-in."))
                    End Select
                    message = ReadMessage(stream, type)
                Loop
            Catch ex As IOException
                ' The client went away.
            End Try
            client.Close()
        End Using
    End Sub

    ' Reads the packets of one message, up to the one whose status has the end-of-message bit; a
    ' pooled connection's reset bit (0x08) is accepted and needs nothing done here.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            If stream.ReadAtLeast(header, 8, False) < 8 Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If stream.ReadAtLeast(body, body.Length, False) < body.Length Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    ' Sends an answer (type 0x04) in packets of at most PacketSize bytes, the last one marked.
    Private Sub Send(ByVal stream As Stream, ByVal payload As Byte())
        Dim offset As Integer = 0
        Dim number As Integer = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = If(offset + size = payload.Length, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = CByte(number And &HFF)
            Array.Copy(payload, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            number += 1
        Loop Until offset = payload.Length
    End Sub

    Private Function LoginAck() As Byte()
        Dim tokens As New MemoryStream()
        Dim writer As New BinaryWriter(tokens)
        Dim name As Byte() = Encoding.Unicode.GetBytes("SQL Server stand-in")
        writer.Write(CByte(&HAD))
        writer.Write(CUShort(10 + name.Length))
        writer.Write(CByte(1))
        writer.Write(New Byte() {&H74, 0, 0, 4})
        writer.Write(CByte(name.Length \ 2))
        writer.Write(name)
        writer.Write(New Byte() {15, 0, 7, &HD0})
        WriteDone(writer, 0, 0)
        Return tokens.ToArray()
    End Function

    ' Runs the batch's SQL (after ALL_HEADERS, whose first DWORD is its length) and answers with
    ' COLMETADATA, a ROW per row and DONE, or DONE alone with the rows changed.
    Private Function RunBatch(ByVal connection As SqliteConnection, ByVal message As Byte()) As Byte()
        Dim headers As Integer = BitConverter.ToInt32(message, 0)
        Dim tokens As New MemoryStream()
        Dim writer As New BinaryWriter(tokens)
        Try
            Using command As SqliteCommand = connection.CreateCommand()
                command.CommandText = Encoding.Unicode.GetString(message, headers, message.Length - headers)
                Using reader As SqliteDataReader = command.ExecuteReader()
                    If reader.FieldCount = 0 Then
                        WriteDone(writer, &H10, reader.RecordsAffected)
                        Return tokens.ToArray()
                    End If
                    Dim types(reader.FieldCount - 1) As String
                    writer.Write(CByte(&H81))
                    writer.Write(CUShort(reader.FieldCount))
                    For i As Integer = 0 To reader.FieldCount - 1
                        types(i) = LCase(reader.GetDataTypeName(i))
                        writer.Write(0)
                        writer.Write(CUShort(9))
                        Select Case types(i)
                            Case "money"
                                writer.Write(New Byte() {&H6E, 8})
                            Case "bit"
                                writer.Write(New Byte() {&H68, 1})
                            Case Else ' nvarchar(4000), collation Latin1_General_CI_AS
                                writer.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
                        End Select
                        writer.Write(CByte(reader.GetName(i).Length))
                        writer.Write(Encoding.Unicode.GetBytes(reader.GetName(i)))
                    Next
                    Dim rows As Integer = 0
                    Do While reader.Read()
                        writer.Write(CByte(&HD1))
                        For i As Integer = 0 To reader.FieldCount - 1
                            If reader.IsDBNull(i) Then
                                If types(i) = "money" OrElse types(i) = "bit" Then writer.Write(CByte(0)) Else writer.Write(CUShort(&HFFFF))
                            ElseIf types(i) = "money" Then
                                Dim value As Long = CLng(reader.GetDecimal(i) * 10000D)
                                writer.Write(CByte(8))
                                writer.Write(CInt(value >> 32))
                                writer.Write(CUInt(value And &HFFFFFFFFL))
                            ElseIf types(i) = "bit" Then
                                writer.Write(CByte(1))
                                writer.Write(If(reader.GetBoolean(i), CByte(1), CByte(0)))
                            Else
                                Dim text As Byte() = Encoding.Unicode.GetBytes(reader.GetString(i))
                                writer.Write(CUShort(text.Length))
                                writer.Write(text)
                            End If
                        Next
                        rows += 1
                    Loop
                    WriteDone(writer, &H10, rows)
                End Using
            End Using
        Catch ex As SqliteException
            Return ErrorTokens(ex.Message)
        End Try
        Return tokens.ToArray()
    End Function

    ' ERROR (number 50000, class 16) and DONE with its error bit, so the client raises a SqlException.
    Private Function ErrorTokens(ByVal text As String) As Byte()
        Dim tokens As New MemoryStream()
        Dim writer As New BinaryWriter(tokens)
        Dim message As Byte() = Encoding.Unicode.GetBytes(text)
        writer.Write(CByte(&HAA))
        writer.Write(CUShort(14 + message.Length))
        writer.Write(50000)
        writer.Write(CByte(1))
        writer.Write(CByte(16))
        writer.Write(CUShort(text.Length))
        writer.Write(message)
        writer.Write(CByte(0))
        writer.Write(CByte(0))
        writer.Write(0)
        WriteDone(writer, 2, 0)
        Return tokens.ToArray()
    End Function

    Private Sub WriteDone(ByVal writer As BinaryWriter, ByVal status As Integer, ByVal rows As Long)
        writer.Write(CByte(&HFD))
        writer.Write(CUShort(status))
        writer.Write(CUShort(0))
        writer.Write(rows)
    End Sub
End Module
