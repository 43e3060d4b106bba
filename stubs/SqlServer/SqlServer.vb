'Stand-in for SQL Server, for running and testing the back end where no SQL Server can be had.
'Usage: SqlServer PORT DATABASE_FILE. It listens on 127.0.0.1, accepts any login, speaks only the part of
'TDS that Mono's SqlClient uses for the DAL, and hands each statement with its parameters to SQLite.
Module SqlServer
    Private DatabaseFile As String
    Private ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}
    'PRELOGIN answer: VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, then their data.
    Private ReadOnly PreLogin As Byte() = {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF, 9, 0, 0, 0, 0, 0, 2, 0, 0}

    Sub Main(ByVal args() As String)
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        DatabaseFile = args(1)
        If Not File.Exists(DatabaseFile) Then
            Using db As New SqliteConnection("Data Source=" & DatabaseFile), cmd As New SqliteCommand(ForSqlite(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Clients.sql"))), db)
                db.Open()
                cmd.ExecuteNonQuery()
            End Using
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Serve(client))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    'Rewrites what SQLite spells otherwise.
    Private Function ForSqlite(ByVal sql As String) As String
        Return sql.Replace("int IDENTITY(1,1)", "integer").Replace("@@IDENTITY", "last_insert_rowid()")
    End Function

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using stream As NetworkStream = client.GetStream(), db As New SqliteConnection("Data Source=" & DatabaseFile)
                db.Open()
                Do
                    Dim header(7) As Byte
                    Dim message As New MemoryStream
                    Do
                        stream.ReadExactly(header)
                        Dim body((header(2) * 256 + header(3)) - 9) As Byte
                        stream.ReadExactly(body)
                        message.Write(body)
                    Loop Until (header(1) And 1) = 1
                    ' Packet types other than PRELOGIN, LOGIN7 and RPC are read and then dropped
                    ' without any reply, unlike SQL Server, which answers each request it accepts.
                    Select Case header(0)
                        Case &H12 : Send(stream, PreLogin)
                        Case &H10 : Send(stream, Login(message.ToArray()))
                        Case &H3 : Send(stream, Rpc(db, message.ToArray()))
                    End Select
                Loop
            End Using
        Catch ex As IOException
            'The client has closed the connection.
        End Try
    End Sub

    'Sends a reply in packets of at most 4096 bytes, the packet size that Login announces.
    Private Sub Send(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0
        Do
            Dim length As Integer = Math.Min(4088, data.Length - offset)
            stream.Write(Pack(CByte(4), CByte(If(offset + length = data.Length, 1, 0)), CByte((length + 8) >> 8), CByte((length + 8) And 255), 0S, CByte(1), CByte(0)))
            stream.Write(data, offset, length)
            offset += length
        Loop Until offset = data.Length
    End Sub

    'Writes each part as its type: Byte, Short, UShort, Integer, Long, Byte() as they are, a String as B_VARCHAR.
    Private Function Pack(ByVal ParamArray parts() As Object) As Byte()
        Dim buffer As New MemoryStream
        Dim writer As New BinaryWriter(buffer)
        For Each part As Object In parts
            If TypeOf part Is String Then
                writer.Write(CByte(part.Length))
                writer.Write(Encoding.Unicode.GetBytes(CStr(part)))
            Else
                writer.Write(part)
            End If
        Next
        Return buffer.ToArray()
    End Function

    Private Function Token(ByVal type As Byte, ByVal ParamArray parts() As Object) As Byte()
        Dim body As Byte() = Pack(parts)
        Return Pack(type, CUShort(body.Length), body)
    End Function

    Private Function Done(ByVal type As Byte, ByVal status As Short, ByVal count As Long) As Byte()
        Return Pack(type, status, 0S, count)
    End Function

    Private Function Login(ByVal message As Byte()) As Byte()
        Dim database As String = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), 2 * BitConverter.ToUInt16(message, 70))
        Return Pack(Token(&HE3, CByte(1), database, ""),
                    Token(&HAD, CByte(1), New Byte() {&H74, 0, 0, 4}, "SqlServer stand-in", New Byte() {1, 0, 0, 0}),
                    Token(&HE3, CByte(4), "4096", "4096"),
                    Token(&HE3, CByte(7), CByte(5), Collation, CByte(0)),
                    Done(&HFD, 0, 0))
    End Function

    'An sp_executesql call: the statement text, its declarations, then one parameter per value.
    Private Function Rpc(ByVal db As SqliteConnection, ByVal message As Byte()) As Byte()
        Dim reader As New BinaryReader(New MemoryStream(message))
        ' The procedure named in the request is skipped unread and the text in the first parameter
        ' is always run, unlike SQL Server, which runs whatever procedure the request names.
        reader.ReadBytes(reader.ReadInt32() - 4)
        reader.ReadBytes(6)
        Dim names As New List(Of String)
        Dim values As New List(Of Object)
        While reader.BaseStream.Position < message.Length
            names.Add(Encoding.Unicode.GetString(reader.ReadBytes(2 * reader.ReadByte())))
            reader.ReadByte()
            values.Add(ReadValue(reader))
        End While
        Dim answer As New MemoryStream
        Dim status As Short = 0
        Try
            For Each statement As String In ForSqlite(values(0)).Split(";"c)
                Using cmd As New SqliteCommand(statement, db)
                    For i As Integer = 2 To names.Count - 1
                        cmd.Parameters.AddWithValue(names(i), values(i))
                    Next
                    Using result As SqliteDataReader = cmd.ExecuteReader()
                        If result.FieldCount = 0 Then
                            answer.Write(Done(&HFF, &H11, result.RecordsAffected))
                        Else
                            WriteResult(answer, result)
                        End If
                    End Using
                End Using
            Next
        Catch ex As Exception
            Dim text As Byte() = Encoding.Unicode.GetBytes(ex.Message)
            ' Every failure goes back with one fixed error number, state and severity and SQLite's
            ' own message, where SQL Server gives each kind of error its own number and wording.
            answer.Write(Token(&HAA, 50000, CByte(1), CByte(16), CShort(ex.Message.Length), text, "SqlServer", "", 1))
            status = 2
        End Try
        answer.Write(Pack(CByte(&H79), 0))
        answer.Write(Done(&HFE, status, 0))
        Return answer.ToArray()
    End Function

    Private Function ReadValue(ByVal reader As BinaryReader) As Object
        Dim type As Byte = reader.ReadByte()
        Select Case type
            Case &H26, &H6F
                reader.ReadByte()
                If reader.ReadByte() = 0 Then Return DBNull.Value
                If type = &H26 Then Return reader.ReadInt32()
                Return New DateTime(1900, 1, 1).AddDays(reader.ReadInt32()).AddTicks(CLng(reader.ReadUInt32() * 100000.0 / 3))
            Case Else
                reader.ReadBytes(7)
                Dim length As UShort = reader.ReadUInt16()
                If length = &HFFFF Then Return DBNull.Value
                Return If(type = &HA7, Encoding.GetEncoding(1252), Encoding.Unicode).GetString(reader.ReadBytes(length))
        End Select
    End Function

    'A result set: ints go back as INTN 4, datetimes as DATETIMN 8, the rest as NVARCHAR.
    Private Sub WriteResult(ByVal answer As MemoryStream, ByVal result As SqliteDataReader)
        Dim types(result.FieldCount - 1) As Byte
        answer.Write(Pack(CByte(&H81), CShort(result.FieldCount)))
        For i As Integer = 0 To types.Length - 1
            Dim declared As String = result.GetDataTypeName(i).ToLower()
            types(i) = If(declared.StartsWith("int"), &H26, If(declared = "datetime", &H6F, &HE7))
            answer.Write(Pack(0, 1S, types(i)))
            answer.Write(If(types(i) = &HE7, Pack(8000S, Collation), Pack(CByte(If(types(i) = &H26, 4, 8)))))
            answer.Write(Pack(result.GetName(i)))
        Next
        While result.Read()
            answer.WriteByte(&HD1)
            For i As Integer = 0 To types.Length - 1
                If result.IsDBNull(i) Then
                    answer.Write(If(types(i) = &HE7, Pack(&HFFFFUS), Pack(CByte(0))))
                ElseIf types(i) = &H26 Then
                    answer.Write(Pack(CByte(4), result.GetInt32(i)))
                ElseIf types(i) = &H6F Then
                    Dim value As DateTime = result.GetDateTime(i)
                    answer.Write(Pack(CByte(8), (value.Date - New DateTime(1900, 1, 1)).Days, CInt(value.TimeOfDay.Ticks * 3 / 100000.0)))
                Else
                    Dim text As Byte() = Encoding.Unicode.GetBytes(result.GetString(i))
                    answer.Write(Pack(CUShort(text.Length), text))
                End If
            Next
        End While
        answer.Write(Done(&HFF, 1, 0))
    End Sub
End Module
