' STAND-IN for SQL Server, which can't be had here. It is not SQL Server: it listens on 127.0.0.1,
' speaks the part of TDS 7.4 that the program's SqlClient uses (in clear, no encryption) and hands
' the SQL to SQLite (Microsoft.Data.Sqlite). Only "select top N" is rewritten, as LIMIT N.
' Start: dotnet run --project stubs/SqlServer -- db=FILE [port=1433] [user=sa] [password=1] [SQL files]
' A new database file gets src/GBGVKH.sql and then the SQL files named.

Module Program
    Private Const PacketSize As Integer = 4096
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly Gate As New Object()
    Private DbFile As String = "GBGVKH.db"
    Private User As String = "sa"
    Private Password As String = "1"

    Sub Main(args As String())
        Dim port As Integer = 1433
        Dim sqlFiles As New List(Of String)
        For Each arg In args
            Dim i = arg.IndexOf("="c)
            Select Case If(i > 0, arg.Substring(0, i), "")
                Case "db" : DbFile = arg.Substring(i + 1)
                Case "port" : port = CInt(arg.Substring(i + 1))
                Case "user" : User = arg.Substring(i + 1)
                Case "password" : Password = arg.Substring(i + 1)
                Case Else : sqlFiles.Add(arg)
            End Select
        Next
        If Not File.Exists(DbFile) Then
            sqlFiles.Insert(0, Path.Combine(AppContext.BaseDirectory, "GBGVKH.sql"))
            Using db = Open()
                For Each f In sqlFiles
                    Using cmd = New SqliteCommand(File.ReadAllText(f), db)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & port & ", database " & Path.GetFullPath(DbFile))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Function Open() As SqliteConnection
        Dim db As New SqliteConnection("Data Source=" & DbFile)
        db.Open()
        Return db
    End Function

    ' One client link: PRELOGIN, LOGIN7, then SQL batches and RPCs until the client goes.
    Private Sub Serve(client As TcpClient)
        Using stream = client.GetStream(), db = Open()
            Try
                Do
                    Dim type As Byte
                    Dim message = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Select Case type
                        Case &H12 : Send(stream, PreLoginReply())
                        Case &H10 : Send(stream, LoginReply(message))
                        Case &H1 : Send(stream, Execute(db, Encoding.Unicode.GetString(message, AllHeadersLength(message), message.Length - AllHeadersLength(message)), Nothing, False))
                        Case &H3 : Send(stream, Rpc(db, message))
                        Case &H6 : Send(stream, Done(&HFD, &H20, 0))
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
        client.Close()
    End Sub

    ' Reads packets until the one marked end of message; Nothing when the link is closed.
    Private Function ReadMessage(stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream()
        Do
            Dim header = ReadExactly(stream, 8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim body = ReadExactly(stream, (CInt(header(2)) << 8 Or header(3)) - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done = 0
        While done < count
            Dim n = stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        End While
        Return buffer
    End Function

    ' Sends a reply (type 4) in packets no longer than the packet size.
    Private Sub Send(stream As Stream, data As Byte())
        Dim offset = 0, packetId As Byte = 1
        Do
            Dim size = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, 1, 0)
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = packetId
            Array.Copy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
            If last Then Exit Do
        Loop
    End Sub

    Private Function PreLoginReply() As Byte()
        ' VERSION (6 bytes), ENCRYPTION 2 (not supported), INSTOPT, THREADID, MARS, terminator.
        Dim options = {({0, 6}), ({1, 1}), ({2, 1}), ({3, 4}), ({4, 1})}
        Dim data As New List(Of Byte)
        Dim offset = options.Length * 5 + 1
        For Each o In options
            data.AddRange({CByte(o(0)), 0, CByte(offset), 0, CByte(o(1))})
            offset += o(1)
        Next
        data.Add(&HFF)
        data.AddRange({16, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0})
        Return data.ToArray()
    End Function

    ' LOGIN7: the user name and the password (each byte XOR 0xA5, then its halves swapped).
    Private Function LoginReply(login As Byte()) As Byte()
        Dim text = Function(at As Integer) Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, at), BitConverter.ToUInt16(login, at + 2) * 2)
        Dim pwdAt = BitConverter.ToUInt16(login, 44)
        For i = pwdAt To pwdAt + BitConverter.ToUInt16(login, 46) * 2 - 1
            Dim b = login(i) Xor &HA5
            login(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim loginUser = text(40)
        Dim t As New Tokens()
        If loginUser <> User OrElse text(44) <> Password Then
            t.Err(18456, 14, "Login failed for user '" & loginUser & "'.")
            t.Add(Done(&HFD, 2, 0))
            Return t.ToArray()
        End If
        ' The database change always reports GBGVKH, with master as the old value, whatever
        ' database the LOGIN7 record asks for, whereas SQL Server reports the database the login
        ' asks for.
        t.EnvChange(1, Encoding.Unicode.GetBytes("GBGVKH"), Encoding.Unicode.GetBytes("master"), True)
        t.EnvChange(7, Collation, {}, False)
        ' The packet size is fixed at 4096, and the size the client asks for in LOGIN7 is never
        ' read, whereas SQL Server agrees a size with the client.
        t.EnvChange(4, Encoding.Unicode.GetBytes(CStr(PacketSize)), Encoding.Unicode.GetBytes(CStr(PacketSize)), True)
        Dim prog = Encoding.Unicode.GetBytes("SQL Server stand-in")
        t.Add({&HAD}).U16(1 + 4 + 1 + prog.Length + 4).Add({1, &H74, 0, 0, 4, CByte(prog.Length \ 2)}).Add(prog).Add({16, 0, 0, 0})
        t.Add(Done(&HFD, 0, 0))
        Return t.ToArray()
    End Function

    Private Function AllHeadersLength(message As Byte()) As Integer
        Return CInt(BitConverter.ToUInt32(message, 0))
    End Function

    ' RPC to sp_executesql (proc id 10): @stmt, @params, then the values (nvarchar, varchar or int).
    Private Function Rpc(db As SqliteConnection, message As Byte()) As Byte()
        Dim at = AllHeadersLength(message)
        Dim nameLength = BitConverter.ToUInt16(message, at)
        ' The procedure name or id is skipped unread, so every RPC is run as sp_executesql,
        ' whereas SQL Server runs whichever procedure the request names.
        at += If(nameLength = &HFFFF, 4, 2 + nameLength * 2) + 2
        Dim values As New List(Of KeyValuePair(Of String, Object))
        While at < message.Length
            Dim name = Encoding.Unicode.GetString(message, at + 1, message(at) * 2)
            at += 1 + message(at) * 2 + 1
            Dim type = message(at)
            Dim value As Object = DBNull.Value
            If type = &H26 Then
                Dim length = message(at + 2)
                If length = 1 Then value = CLng(message(at + 3))
                If length = 2 Then value = CLng(BitConverter.ToInt16(message, at + 3))
                If length = 4 Then value = CLng(BitConverter.ToInt32(message, at + 3))
                If length = 8 Then value = BitConverter.ToInt64(message, at + 3)
                at += 3 + length
            ElseIf type = &HE7 OrElse type = &HA7 Then
                ' Varchar values are always decoded as Latin-1, and the collation sent with the
                ' value is skipped, whereas SQL Server uses the code page of that collation.
                Dim encoding As Encoding = If(type = &HE7, Encoding.Unicode, Encoding.Latin1)
                Dim bytes As New MemoryStream()
                Dim isNull As Boolean
                If BitConverter.ToUInt16(message, at + 1) = &HFFFF Then
                    isNull = BitConverter.ToUInt64(message, at + 8) = UInt64.MaxValue
                    at += 16
                    If Not isNull Then
                        Do
                            Dim chunk = CInt(BitConverter.ToUInt32(message, at))
                            bytes.Write(message, at + 4, chunk)
                            at += 4 + chunk
                            If chunk = 0 Then Exit Do
                        Loop
                    End If
                Else
                    Dim length = BitConverter.ToUInt16(message, at + 8)
                    isNull = length = &HFFFF
                    If Not isNull Then bytes.Write(message, at + 10, length)
                    at += 10 + If(isNull, 0, length)
                End If
                If Not isNull Then value = encoding.GetString(bytes.ToArray())
            Else
                Dim t As New Tokens()
                t.Err(8000, 16, "The SQL Server stand-in takes no parameter of type 0x" & type.ToString("X2") & ".")
                Return t.Add(Done(&HFE, 2, 0)).ToArray()
            End If
            values.Add(New KeyValuePair(Of String, Object)(name, value))
        End While
        Return Execute(db, CStr(values(0).Value), values.Skip(2), True)
    End Function

    ' "select top N ..." becomes "select ... LIMIT N", the LIMIT closing that select's own brackets.
    Public Function Rewrite(sql As String) As String
        Dim top = New Regex("\bselect\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
        Dim m = top.Match(sql)
        While m.Success
            Dim depth = 0, quoted = False, [end] = sql.Length
            For i = m.Index + m.Length To sql.Length - 1
                Dim c = sql(i)
                If c = "'"c Then quoted = Not quoted
                If quoted Then Continue For
                If c = "("c Then depth += 1
                If c = ")"c OrElse c = ";"c Then
                    If depth = 0 Then [end] = i : Exit For
                    If c = ")"c Then depth -= 1
                End If
            Next
            sql = sql.Substring(0, m.Index) & "select " & sql.Substring(m.Index + m.Length, [end] - m.Index - m.Length) & " LIMIT " & m.Groups(1).Value & sql.Substring([end])
            m = top.Match(sql)
        End While
        Return sql
    End Function

    ' Runs one statement: its rows as COLMETADATA and ROWs (int for whole numbers, nvarchar for
    ' the rest), then DONE with the rows affected; a SQLite error as an ERROR token.
    Private Function Execute(db As SqliteConnection, sql As String, values As IEnumerable(Of KeyValuePair(Of String, Object)), isRpc As Boolean) As Byte()
        Dim t As New Tokens()
        Dim doneToken As Byte = If(isRpc, &HFF, &HFD)
        Try
            ' Statements from all client links run one at a time under this single lock, whereas
            ' SQL Server runs sessions side by side, so here a slow query holds up every other
            ' link.
            SyncLock Gate
                Using cmd = New SqliteCommand(Rewrite(sql), db)
                    If values IsNot Nothing Then
                        For Each v In values
                            cmd.Parameters.AddWithValue(v.Key, v.Value)
                        Next
                    End If
                    Using reader = cmd.ExecuteReader()
                        Dim rows As New List(Of Object())
                        While reader.Read()
                            Dim row(reader.FieldCount - 1) As Object
                            reader.GetValues(row)
                            rows.Add(row)
                        End While
                        If reader.FieldCount = 0 Then
                            t.Add(Done(doneToken, &H10, reader.RecordsAffected))
                        Else
                            Dim isInt(reader.FieldCount - 1) As Boolean
                            t.Add({&H81}).U16(reader.FieldCount)
                            For c = 0 To reader.FieldCount - 1
                                Dim column = c
                                isInt(c) = rows.Any(Function(r) TypeOf r(column) Is Long) AndAlso rows.All(Function(r) TypeOf r(column) Is Long OrElse r(column) Is DBNull.Value)
                                t.Add({0, 0, 0, 0, 1, 0})
                                ' Any column that is not made up wholly of whole numbers goes out
                                ' as nvarchar text, dates and decimals included, whereas SQL
                                ' Server sends each column's own type, so the client reads such
                                ' values as strings.
                                If isInt(c) Then t.Add({&H26, 4}) Else t.Add({&HE7}).U16(8000).Add(Collation)
                                t.BVarChar(reader.GetName(c))
                            Next
                            For Each row In rows
                                t.Add({&HD1})
                                For c = 0 To row.Length - 1
                                    If row(c) Is DBNull.Value Then
                                        If isInt(c) Then t.Add({0}) Else t.U16(&HFFFF)
                                    ElseIf isInt(c) Then
                                        t.Add({4}).Add(BitConverter.GetBytes(CInt(row(c))))
                                    Else
                                        Dim bytes = Encoding.Unicode.GetBytes(Convert.ToString(row(c), Globalization.CultureInfo.InvariantCulture))
                                        t.U16(bytes.Length).Add(bytes)
                                    End If
                                Next
                            Next
                            t.Add(Done(doneToken, &H10, rows.Count, &HC1))
                        End If
                    End Using
                End Using
            End SyncLock
        Catch ex As Exception
            ' Every SQLite failure becomes error 50000 carrying SQLite's own message, not the
            ' number and text SQL Server would give for that error.
            t.Err(50000, 16, ex.Message)
            t.Add(Done(doneToken, 2, 0))
        End Try
        If isRpc Then t.Add({&H79, 0, 0, 0, 0}).Add(Done(&HFE, 0, 0))
        Return t.ToArray()
    End Function

    ' curCmd &HC1 marks a select, whose count SqlClient does not take as rows affected.
    Private Function Done(token As Byte, status As Integer, count As Long, Optional curCmd As Integer = 0) As Byte()
        Dim t As New Tokens()
        Return t.Add({token}).U16(status).U16(curCmd).Add(BitConverter.GetBytes(count)).ToArray()
    End Function

    ' A TDS token stream under construction (little-endian).
    Private Class Tokens
        Private ReadOnly Data As New List(Of Byte)

        Public Function Add(bytes As IEnumerable(Of Byte)) As Tokens
            Data.AddRange(bytes)
            Return Me
        End Function

        Public Function U16(value As Integer) As Tokens
            Return Add({CByte(value And &HFF), CByte((value >> 8) And &HFF)})
        End Function

        Public Function BVarChar(text As String) As Tokens
            Return Add({CByte(text.Length)}).Add(Encoding.Unicode.GetBytes(text))
        End Function

        Public Sub EnvChange(type As Byte, newValue As Byte(), oldValue As Byte(), isText As Boolean)
            Dim d = If(isText, 2, 1)
            Add({&HE3}).U16(3 + newValue.Length + oldValue.Length).Add({type, CByte(newValue.Length \ d)}).Add(newValue).Add({CByte(oldValue.Length \ d)}).Add(oldValue)
        End Sub

        Public Sub Err(number As Integer, severity As Byte, message As String)
            Dim server = "GBGVKH"
            Add({&HAA}).U16(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4)
            Add(BitConverter.GetBytes(number)).Add({1, severity}).U16(message.Length).Add(Encoding.Unicode.GetBytes(message))
            BVarChar(server).Add({0}).Add({1, 0, 0, 0})
        End Sub

        Public Function ToArray() As Byte()
            Return Data.ToArray()
        End Function
    End Class
End Module
