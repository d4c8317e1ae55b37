' Stands in for SQL Server: a small TDS server on localhost:1433 that takes any login and hands each
' statement to PostgreSQL through Npgsql, returning PostgreSQL's rows, counts and errors over TDS.
Module SqlServerStandIn
    ' SQL_Latin1_General_CP1_CI_AS
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Do
            Dim t As New Thread(AddressOf Serve)
            t.Start(listener.AcceptTcpClient())
        Loop
    End Sub

    Private Sub Serve(client As Object)
        Dim size = 4096, pg As NpgsqlConnection = Nothing
        Try
            Using tcp As TcpClient = client, s = tcp.GetStream()
                Do
                    Dim type As Byte, msg = ReadMessage(s, type)
                    Select Case type
                        Case &H12 ' PRELOGIN: version 16.0, encryption NOT_SUP
                            Send(s, size, New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2})
                        Case &H10 ' LOGIN7
                            size = BitConverter.ToInt32(msg, 8)
                            Dim db = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), BitConverter.ToUInt16(msg, 70) * 2)
                            pg = New NpgsqlConnection("Host=localhost;Username=fotocopy;Password=fotocopy;Database=" & db)
                            pg.Open()
                            Dim ms As New MemoryStream, w As New BinaryWriter(ms)
                            Token(w, &HAD, New Byte() {1, &H74, 0, 0, 4}, BVarChar("Microsoft SQL Server"), New Byte() {16, 0, 0, 0})
                            Token(w, &HE3, New Byte() {1}, BVarChar(db), BVarChar("master"))
                            Token(w, &HE3, New Byte() {7, 5}, Collation, New Byte() {0})
                            Token(w, &HE3, New Byte() {4}, BVarChar(size.ToString()), BVarChar(size.ToString()))
                            Done(w, &HFD, 0, 0)
                            Send(s, size, ms.ToArray())
                        Case 1 ' SQL batch: ALL_HEADERS, then the text
                            Dim start = BitConverter.ToInt32(msg, 0)
                            ' The batch text goes to PostgreSQL unchanged, so T-SQL syntax that
                            ' SQL Server would accept fails here.
                            Send(s, size, Run(pg, Encoding.Unicode.GetString(msg, start, msg.Length - start), New List(Of NpgsqlParameter), &HFD))
                        Case 3 ' RPC: only sp_executesql (ProcID 10) with NVARCHAR parameters
                            Dim pos = BitConverter.ToInt32(msg, 0) + 6, values As New List(Of String), args As New List(Of NpgsqlParameter)
                            If BitConverter.ToUInt16(msg, pos - 4) <> 10 Then Throw New NotSupportedException("RPC other than sp_executesql")
                            While pos < msg.Length
                                Dim name = Encoding.Unicode.GetString(msg, pos + 1, msg(pos) * 2)
                                pos += msg(pos) * 2 + 2
                                If msg(pos) <> &HE7 Then Throw New NotSupportedException("parameter type " & msg(pos))
                                Dim length = BitConverter.ToUInt16(msg, pos + 8)
                                pos += 10
                                ' The second parameter, the declaration list, is kept but never
                                ' used, and each value goes to PostgreSQL untyped; SQL Server
                                ' would type each value by that list.
                                If values.Count < 2 Then
                                    values.Add(Encoding.Unicode.GetString(msg, pos, length))
                                Else
                                    args.Add(New NpgsqlParameter(name, NpgsqlDbType.Unknown) With {.Value = If(length = &HFFFF, DBNull.Value, Encoding.Unicode.GetString(msg, pos, length))})
                                End If
                                If length <> &HFFFF Then pos += length
                            End While
                            Send(s, size, Run(pg, values(0), args, &HFE))
                    End Select
                Loop
            End Using
        Catch ex As EndOfStreamException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If pg IsNot Nothing Then pg.Dispose()
        End Try
    End Sub

    ' Runs one statement; its rows come back as INTN (int4) or NVARCHAR columns, then a DONE (batch)
    ' or DONEPROC (RPC) with the count; a PostgreSQL error as an ERROR token and DONE with the error bit.
    Private Function Run(pg As NpgsqlConnection, sql As String, args As List(Of NpgsqlParameter), doneToken As Byte) As Byte()
        Dim ms As New MemoryStream, w As New BinaryWriter(ms)
        Try
            Using cmd As New NpgsqlCommand(sql, pg)
                cmd.Parameters.AddRange(args.ToArray())
                ' Only the first result set is read and sent, where SQL Server returns one for
                ' each statement of the batch.
                Using r = cmd.ExecuteReader()
                    Dim rows As Long = 0, isInt(r.FieldCount - 1) As Boolean
                    If r.FieldCount > 0 Then
                        w.Write(CByte(&H81))
                        w.Write(CShort(r.FieldCount))
                        For i = 0 To r.FieldCount - 1
                            isInt(i) = r.GetFieldType(i) Is GetType(Integer)
                            w.Write(0)
                            w.Write(CShort(1))
                            If isInt(i) Then w.Write(New Byte() {&H26, 4}) Else w.Write(New Byte() {&HE7, &H40, &H1F}) : w.Write(Collation)
                            w.Write(BVarChar(r.GetName(i)))
                        Next
                    End If
                    While r.Read()
                        w.Write(CByte(&HD1))
                        For i = 0 To r.FieldCount - 1
                            If isInt(i) Then
                                w.Write(CByte(If(r.IsDBNull(i), 0, 4)))
                                If Not r.IsDBNull(i) Then w.Write(r.GetInt32(i))
                            ElseIf r.IsDBNull(i) Then
                                w.Write(&HFFFFUS)
                            Else
                                Dim text = Encoding.Unicode.GetBytes(r.GetValue(i).ToString())
                                w.Write(CUShort(text.Length))
                                w.Write(text)
                            End If
                        Next
                        rows += 1
                    End While
                    Done(w, doneToken, &H10, If(r.FieldCount > 0, rows, r.RecordsAffected))
                End Using
            End Using
        Catch ex As PostgresException
            ms.SetLength(0)
            Dim text = Encoding.Unicode.GetBytes(ex.MessageText)
            ' Every PostgreSQL error goes out as number 50000, severity 16, state 1, where SQL
            ' Server gives each error its own number and level.
            Token(w, &HAA, BitConverter.GetBytes(50000), New Byte() {1, 16}, BitConverter.GetBytes(CUShort(text.Length / 2)), text,
                  BVarChar("localhost"), BVarChar(""), BitConverter.GetBytes(1))
            Done(w, doneToken, 2, 0)
        End Try
        Return ms.ToArray()
    End Function

    Private Sub Done(w As BinaryWriter, token As Byte, status As Short, rows As Long)
        w.Write(token)
        w.Write(status)
        w.Write(CShort(0))
        w.Write(rows)
    End Sub

    ' A token whose parts follow a 2-byte length.
    Private Sub Token(w As BinaryWriter, type As Byte, ParamArray parts As Byte()())
        w.Write(type)
        w.Write(CUShort(parts.Sum(Function(p) p.Length)))
        For Each p In parts
            w.Write(p)
        Next
    End Sub

    Private Function BVarChar(text As String) As Byte()
        Return New Byte() {CByte(text.Length)}.Concat(Encoding.Unicode.GetBytes(text)).ToArray()
    End Function

    ' Reads one message, over as many packets as it takes to reach the end-of-message bit.
    Private Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim msg As New MemoryStream, header(7) As Byte
        Do
            s.ReadExactly(header, 0, 8)
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            s.ReadExactly(body, 0, body.Length)
            msg.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return msg.ToArray()
    End Function

    ' Writes a reply as packets of at most the agreed size.
    Private Sub Send(s As Stream, size As Integer, data As Byte())
        Dim pos = 0
        Do
            Dim n = Math.Min(size - 8, data.Length - pos)
            s.Write(New Byte() {4, If(pos + n = data.Length, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, 1, 0}, 0, 8)
            s.Write(data, pos, n)
            pos += n
        Loop Until pos = data.Length
    End Sub
End Module
