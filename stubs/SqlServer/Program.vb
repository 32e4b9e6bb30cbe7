' SqlServerStub: a stand-in for Microsoft SQL Server, used to run and test Padrón on a machine
' where no SQL Server can be had. It speaks just enough TDS 7.4 for Mono's SqlClient (PRELOGIN
' without encryption, any LOGIN7 accepted, SQL batches, sp_executesql RPCs, simple transactions)
' and hands the SQL, rewritten from T-SQL by SqlRewrite.vb, to SQLite (Microsoft.Data.Sqlite).
' It is a test tool, not a database server: no sign-in checks, no security, loopback only.
'
' Usage: dotnet stubs/SqlServer/bin/SqlServerStub.dll <port> <database file> <script.sql>
'   Listens on 127.0.0.1:<port>; keeps the data in the SQLite <database file>; when that file is
'   new or empty it first runs the T-SQL <script.sql> (GO-separated batches). Prints
'   "listening on 127.0.0.1:<port>" once ready and runs until killed.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.Data.Sqlite

Module Program
    Friend ConnString As String

    Function Main(args As String()) As Integer
        If args.Length < 3 Then
            Console.Error.WriteLine("usage: SqlServerStub <port> <database file> <script.sql>") : Return 2
        End If
        Dim port = Integer.Parse(args(0)), dbPath = Path.GetFullPath(args(1))
        ConnString = New SqliteConnectionStringBuilder With {.DataSource = dbPath, .DefaultTimeout = 30, .Pooling = False}.ToString()
        Dim isNew = Not File.Exists(dbPath) OrElse New FileInfo(dbPath).Length = 0
        Try
            Using cn = OpenDb()
                If isNew Then RunScript(cn, args(2))
                SqlRewrite.RefreshSchema(cn)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("SqlServerStub: " & ex.Message)
            If isNew Then
                For Each f In {dbPath, dbPath & "-wal", dbPath & "-shm"} : File.Delete(f) : Next
            End If
            Return 1
        End Try
        ' The listener binds only to the loopback address, so unlike SQL Server the stub cannot be
        ' reached from another machine.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        Try
            listener.Start()
        Catch ex As SocketException
            Console.Error.WriteLine("SqlServerStub: cannot listen on 127.0.0.1:" & port & ": " & ex.Message) : Return 1
        End Try
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Call New Session(client).Run()) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Function OpenDb() As SqliteConnection
        Dim cn As New SqliteConnection(ConnString)
        cn.Open()
        Using cmd = cn.CreateCommand()
            cmd.CommandText = "PRAGMA journal_mode=WAL"
            cmd.ExecuteNonQuery()
        End Using
        Return cn
    End Function

    Sub RunScript(cn As SqliteConnection, scriptPath As String)
        Dim statements = SqlRewrite.ScriptStatements(File.ReadAllText(scriptPath))
        Using cmd = cn.CreateCommand()
            cmd.CommandText = "BEGIN" : cmd.ExecuteNonQuery()
            For Each stmt In statements
                Dim hints As String() = Nothing
                Dim sql = SqlRewrite.Translate(stmt, hints)
                If sql Is Nothing Then Continue For
                cmd.CommandText = sql
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New Exception(ex.Message & vbLf & "  in statement: " & stmt & vbLf & "  rewritten as: " & sql)
                End Try
            Next
            cmd.CommandText = "COMMIT" : cmd.ExecuteNonQuery()
        End Using
    End Sub
End Module

' TDS token stream writer (little-endian, as TDS tokens are).
Class Tds
    ReadOnly ms As New MemoryStream
    ReadOnly w As New BinaryWriter(ms, Encoding.Unicode)
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' Latin1_General_CI_AS
    Sub B(v As Integer)
        w.Write(CByte(v And &HFF))
    End Sub
    Sub U16(v As Integer)
        w.Write(CUShort(v And &HFFFF))
    End Sub
    Sub I32(v As Integer)
        w.Write(v)
    End Sub
    Sub I64(v As Long)
        w.Write(v)
    End Sub
    Sub Bytes(b As Byte())
        w.Write(b)
    End Sub
    Sub Str(s As String)
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub
    Sub BVar(s As String)
        B(s.Length) : Str(s)
    End Sub
    Sub USVar(s As String)
        U16(s.Length) : Str(s)
    End Sub
    Function ToArray() As Byte()
        Return ms.ToArray()
    End Function
    Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        B(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub
    Sub EnvChange(type As Integer, newVal As Byte(), oldVal As Byte())
        B(&HE3) : U16(3 + newVal.Length + oldVal.Length) : B(type)
        B(newVal.Length) : Bytes(newVal) : B(oldVal.Length) : Bytes(oldVal)
    End Sub
    Sub EnvChange(type As Integer, newVal As String, oldVal As String)
        B(&HE3) : U16(3 + 2 * (newVal.Length + oldVal.Length)) : B(type) : BVar(newVal) : BVar(oldVal)
    End Sub
    Sub [Error](msg As String)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        Const server = "SqlServerStub"
        B(&HAA) : U16(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * server.Length + 1 + 4)
        I32(50000) : B(1) : B(16) : USVar(msg) : BVar(server) : BVar("") : I32(1)
    End Sub
End Class

' A result column as sent: Kind I=int, B=bit, F=float, D=datetime, N=decimal, S=nvarchar, X=varbinary.
Class Col
    Public Name As String, Kind As Char, Size As Integer, Prec As Integer, Scale As Integer, Pad As Integer, Plp As Boolean
End Class

Class Session
    ReadOnly client As TcpClient
    ReadOnly ns As NetworkStream
    Dim db As SqliteConnection
    Dim fmtOnly As Boolean
    Dim txId As Long
    Shared txCounter As Long

    Sub New(c As TcpClient)
        client = c : ns = c.GetStream()
    End Sub

    Sub Run()
        Try
            db = OpenDb()
            Do
                Dim type As Byte, reset As Boolean
                Dim msg = ReadMessage(type, reset)
                If msg Is Nothing Then Exit Do
                ' A reset-connection request only rolls back an open transaction. SQL Server's
                ' reset also clears session settings, whereas here fmtOnly and the SQLite
                ' connection carry over.
                If reset AndAlso txId <> 0 Then Exec("ROLLBACK") : txId = 0
                Dim reply As Byte()
                Select Case type
                    Case &H12 : reply = PreLogin()
                    Case &H10 : reply = Login(msg)
                    Case &H1 : reply = Batch(msg)
                    Case &H3 : reply = Rpc(msg)
                    Case &HE : reply = TransactionRequest(msg)
                    ' An attention (cancel) request is answered at once with a DONE carrying the
                    ' attention bit. Nothing is cancelled, since the previous request has already
                    ' run to its end before this one is read.
                    Case &H6 : Dim w As New Tds : w.Done(&HFD, &H20, 0, 0) : reply = w.ToArray()
                    ' Any other packet type, such as bulk load, which SQL Server accepts, ends the
                    ' connection without a reply.
                    Case Else : Exit Do
                End Select
                Send(reply)
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("SqlServerStub: connection failed: " & ex.ToString())
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    ' One request: packets up to and including the one with status bit 0x01 (EOM).
    Function ReadMessage(ByRef type As Byte, ByRef reset As Boolean) As Byte()
        Dim body As New MemoryStream, hdr(7) As Byte
        Do
            If Not ReadFull(hdr) Then Return Nothing
            type = hdr(0)
            If (hdr(1) And &H18) <> 0 Then reset = True
            Dim len = hdr(2) * 256 + hdr(3)
            Dim data(len - 9) As Byte
            If Not ReadFull(data) Then Return Nothing
            body.Write(data, 0, data.Length)
            If (hdr(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Function ReadFull(buf As Byte()) As Boolean
        Dim got = 0
        While got < buf.Length
            Dim n = ns.Read(buf, got, buf.Length - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ' Replies go out as tabular-result packets (type 0x04) of at most 4096 bytes.
    Sub Send(payload As Byte())
        Const MaxData = 4096 - 8
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(MaxData, payload.Length - pos), last = pos + n >= payload.Length
            Dim pkt(n + 7) As Byte
            ' Bytes 4 and 5, which carry the server process ID in SQL Server's packets, stay 0
            ' here.
            pkt(0) = 4 : pkt(1) = If(last, 1, 0) : pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And &HFF)
            pkt(6) = CByte(id And &HFF)
            Array.Copy(payload, pos, pkt, 8, n)
            ns.Write(pkt, 0, pkt.Length)
            pos += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    Function PreLogin() As Byte()
        ' options: VERSION, ENCRYPTION (0x02 = not supported), INSTOPT, THREADID, MARS; then data
        Dim opts = {(0, 6), (1, 1), (2, 1), (3, 4), (4, 1)}
        ' The encryption option answers 0x02 (not supported), so the connection stays unencrypted.
        ' A client that demands encryption cannot connect, unlike against SQL Server with a
        ' certificate.
        Dim data As Byte() = {16, 0, 0, 0, 0, 0, &H2, 0, 0, 0, 0, 0, 0}
        Dim w As New Tds, offset = opts.Length * 5 + 1
        For Each o In opts
            w.B(o.Item1) : w.B(offset >> 8) : w.B(offset) : w.B(0) : w.B(o.Item2) : offset += o.Item2
        Next
        w.B(&HFF) : w.Bytes(data)
        Return w.ToArray()
    End Function

    ''' <summary>
    ''' Any login is accepted without checking the user, the password or whether the database
    ''' exists. The database name is only echoed back in the ENVCHANGE, where SQL Server would
    ''' refuse an unknown login or database.
    ''' </summary>
    Function Login(msg As Byte()) As Byte()
        Dim dbName = "master"
        If msg.Length >= 72 Then
            Dim off = BitConverter.ToUInt16(msg, 68), cch = BitConverter.ToUInt16(msg, 70)
            If cch > 0 AndAlso off + cch * 2 <= msg.Length Then dbName = Encoding.Unicode.GetString(msg, off, cch * 2)
        End If
        Dim w As New Tds
        w.EnvChange(1, dbName, "master")
        w.EnvChange(7, Tds.Collation, New Byte() {})
        Const prog = "Microsoft SQL Server"
        w.B(&HAD) : w.U16(1 + 4 + 1 + 2 * prog.Length + 4)
        w.B(1) : w.Bytes({&H74, 0, 0, 4}) : w.BVar(prog) : w.Bytes({16, 0, 0, 0})
        w.Done(&HFD, 0, 0, 0)
        Return w.ToArray()
    End Function

    Function Batch(msg As Byte()) As Byte()
        Dim hl = BitConverter.ToInt32(msg, 0)
        Dim text = Encoding.Unicode.GetString(msg, hl, msg.Length - hl)
        Dim w As New Tds
        RunStatements(w, SqlRewrite.SplitBatch(text, False), Nothing, False)
        Return w.ToArray()
    End Function

    ' RPC: only sp_executesql (by name or ProcID 10): statement, declarations, then the values.
    Function Rpc(msg As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
        r.BaseStream.Position = BitConverter.ToInt32(msg, 0)
        Dim nameLen = r.ReadUInt16(), proc As String
        If nameLen = &HFFFF Then proc = If(r.ReadUInt16() = 10, "sp_executesql", "procid") Else proc = Encoding.Unicode.GetString(r.ReadBytes(nameLen * 2))
        r.ReadUInt16()
        Dim vals As New List(Of KeyValuePair(Of String, Object))
        Dim w As New Tds
        Try
            While r.BaseStream.Position < msg.Length AndAlso msg(r.BaseStream.Position) <> &H80 AndAlso msg(r.BaseStream.Position) <> &HFF
                Dim pname = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                r.ReadByte()
                vals.Add(New KeyValuePair(Of String, Object)(pname, ReadValue(r)))
            End While
            ' Only sp_executesql is run. Any other stored procedure gets an error, where SQL
            ' Server would execute it.
            If Not proc.ToLowerInvariant().EndsWith("sp_executesql") OrElse vals.Count = 0 Then Throw New Exception("SqlServerStub: unsupported procedure " & proc)
        Catch ex As Exception
            w.Error(ex.Message) : w.Done(&HFE, 2, 0, 0)
            Return w.ToArray()
        End Try
        Dim ok = RunStatements(w, SqlRewrite.SplitBatch(CStr(vals(0).Value), False), vals.Skip(2).ToList(), True)
        w.B(&H79) : w.I32(0)
        w.Done(&HFE, If(ok, 0, 2), 0, 0)
        Return w.ToArray()
    End Function

    ' A parameter value with its TYPE_INFO, as an SQLite-bindable value.
    Function ReadValue(r As BinaryReader) As Object
        Dim t = r.ReadByte(), scale = 0
        Select Case t
            Case &H26, &H68, &H6D, &H6F, &H6A, &H6C, &H6E, &H24, &H28, &H29, &H2A, &H2B
                If t = &H6A OrElse t = &H6C Then r.ReadByte() : r.ReadByte() : scale = r.ReadByte()
                If t = &H29 OrElse t = &H2A OrElse t = &H2B Then scale = r.ReadByte()
                If t <> &H28 AndAlso t <> &H29 AndAlso t <> &H2A AndAlso t <> &H2B AndAlso t <> &H6A AndAlso t <> &H6C Then r.ReadByte()
                Dim len = r.ReadByte()
                If len = 0 Then Return DBNull.Value
                Dim b = r.ReadBytes(len)
                Select Case t
                    Case &H26 : Return If(len = 1, CLng(b(0)), If(len = 2, CLng(BitConverter.ToInt16(b, 0)), If(len = 4, CLng(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return If(b(0) <> 0, 1L, 0L)
                    Case &H6D : Return If(len = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6F
                        If len = 4 Then Return DateText(New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2)))
                        Return DateText(New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(BitConverter.ToUInt32(b, 4)) * 100000L \ 3L))
                    Case &H6A, &H6C
                        Dim mag = New BigInteger(b.Skip(1).Concat({CByte(0)}).ToArray())
                        Dim d = CDec(mag) / CDec(Math.Pow(10, scale)) * If(b(0) = 1, 1D, -1D)
                        Return If(d = Decimal.Truncate(d) AndAlso Math.Abs(d) < Long.MaxValue, CObj(CLng(d)), CObj(CDbl(d)))
                    Case &H6E
                        Dim raw = If(len = 4, CLng(BitConverter.ToInt32(b, 0)), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4))
                        Return CDbl(raw) / 10000.0
                    Case &H24 : Return New Guid(b).ToString()
                    Case Else   ' date / time / datetime2 / datetimeoffset: time (scaled), then 3-byte date
                        Dim dateOff = If(t = &H28, 0, If(scale <= 2, 3, If(scale <= 4, 4, 5)))
                        Dim ticks = 0L
                        For k = dateOff - 1 To 0 Step -1 : ticks = ticks * 256 + b(k) : Next
                        ticks = ticks * CLng(Math.Pow(10, 7 - scale))
                        If t = &H29 Then Return TimeSpan.FromTicks(ticks).ToString()
                        Dim days = b(dateOff) + b(dateOff + 1) * 256 + b(dateOff + 2) * 65536
                        Return DateText(New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks))
                End Select
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim maxLen = r.ReadUInt16()
                If t <> &HA5 AndAlso t <> &HAD Then r.ReadBytes(5)
                Dim b As Byte()
                If maxLen = &HFFFF Then   ' PLP
                    If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                    Dim acc As New MemoryStream
                    Do
                        Dim n = r.ReadUInt32()
                        If n = 0 Then Exit Do
                        Dim chunk = r.ReadBytes(CInt(n)) : acc.Write(chunk, 0, chunk.Length)
                    Loop
                    b = acc.ToArray()
                Else
                    Dim n = r.ReadUInt16()
                    If n = &HFFFF Then Return DBNull.Value
                    b = r.ReadBytes(n)
                End If
                Return DecodeBytes(t, b)
            Case &H63, &H23, &H22   ' ntext, text, image
                r.ReadInt32()
                If t <> &H22 Then r.ReadBytes(5)
                Dim n = r.ReadInt32()
                If n = -1 Then Return DBNull.Value
                Return DecodeBytes(t, r.ReadBytes(n))
            Case &H38 : Return CLng(r.ReadInt32())
            Case &H7F : Return r.ReadInt64()
            Case &H34 : Return CLng(r.ReadInt16())
            Case &H30 : Return CLng(r.ReadByte())
            Case &H32 : Return CLng(r.ReadByte())
            Case &H3E : Return r.ReadDouble()
            Case &H1F : Return DBNull.Value
        End Select
        Throw New Exception("SqlServerStub: unsupported parameter type 0x" & t.ToString("X2"))
    End Function

    Shared Function DecodeBytes(t As Byte, b As Byte()) As Object
        If t = &HE7 OrElse t = &HEF OrElse t = &H63 Then Return Encoding.Unicode.GetString(b)
        If t = &HA7 OrElse t = &HAF OrElse t = &H23 Then Return Encoding.Latin1.GetString(b)
        Return b
    End Function

    ' Dates are stored as the text the program would write: 'yyyy-MM-dd' or 'yyyy-MM-dd HH:mm:ss'.
    Shared Function DateText(d As DateTime) As String
        If d.TimeOfDay = TimeSpan.Zero Then Return d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        Return d.ToString(If(d.Millisecond = 0, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff"), CultureInfo.InvariantCulture)
    End Function

    ' Transaction manager requests: BEGIN (5), COMMIT (7), ROLLBACK (8); others just answered.
    Function TransactionRequest(msg As Byte()) As Byte()
        Dim hl = BitConverter.ToInt32(msg, 0), req = BitConverter.ToUInt16(msg, hl)
        Dim w As New Tds
        Try
            Select Case req
                Case 5
                    Exec("BEGIN") : txId = Interlocked.Increment(txCounter)
                    w.EnvChange(8, BitConverter.GetBytes(txId), New Byte() {})
                Case 7, 8
                    Exec(If(req = 7, "COMMIT", "ROLLBACK"))
                    w.EnvChange(If(req = 7, 9, 10), New Byte() {}, BitConverter.GetBytes(txId)) : txId = 0
            End Select
            w.Done(&HFD, 0, 0, 0)
        Catch ex As Exception
            w.Error(ex.Message) : w.Done(&HFD, 2, 0, 0)
        End Try
        Return w.ToArray()
    End Function

    Sub Exec(sql As String)
        Using cmd = db.CreateCommand()
            cmd.CommandText = sql : cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Runs statements, writing a result (or count) and a DONE (DONEINPROC inside an RPC) for each.
    ' On an error: ERROR token, DONE with the error bit, rest skipped. Returns False on error.
    Function RunStatements(w As Tds, stmts As List(Of String), params As List(Of KeyValuePair(Of String, Object)), inProc As Boolean) As Boolean
        Dim token = If(inProc, &HFF, &HFD)
        If stmts.Count = 0 AndAlso Not inProc Then w.Done(&HFD, 0, 0, 0)
        For i = 0 To stmts.Count - 1
            Dim more = If(inProc OrElse i < stmts.Count - 1, 1, 0)
            Try
                RunOne(w, stmts(i), params, token, more)
            Catch ex As Exception
                w.Error(ex.Message) : w.Done(token, 2 Or If(inProc, 1, 0), 0, 0)
                Return False
            End Try
        Next
        Return True
    End Function

    Sub RunOne(w As Tds, stmt As String, params As List(Of KeyValuePair(Of String, Object)), token As Integer, more As Integer)
        Dim fm = Regex.Match(stmt, "^\s*SET\s+FMTONLY\s+(ON|OFF)", RegexOptions.IgnoreCase)
        If fm.Success Then fmtOnly = fm.Groups(1).Value.ToUpperInvariant() = "ON"
        Dim hints As String() = Nothing
        Dim sql = SqlRewrite.Translate(stmt, hints)
        Dim verb = Regex.Match(If(sql, ""), "^\s*(\w+)").Groups(1).Value.ToUpperInvariant()
        If sql Is Nothing OrElse (fmtOnly AndAlso verb <> "SELECT") Then w.Done(token, more, 0, 0) : Return
        Using cmd = db.CreateCommand()
            cmd.CommandText = sql
            If params IsNot Nothing Then
                For Each p In params
                    If p.Key <> "" AndAlso sql.IndexOf(p.Key, StringComparison.OrdinalIgnoreCase) >= 0 Then cmd.Parameters.AddWithValue(p.Key, p.Value)
                Next
            End If
            Using rd = cmd.ExecuteReader()
                If rd.FieldCount = 0 Then
                    rd.Close()
                    Dim code = If(verb = "INSERT", &HC3, If(verb = "UPDATE", &HC5, If(verb = "DELETE", &HC4, 0)))
                    If verb = "CREATE" OrElse verb = "ALTER" OrElse verb = "DROP" Then SqlRewrite.RefreshSchema(db)
                    w.Done(token, If(code = 0, 0, &H10) Or more, code, If(code = 0, 0, rd.RecordsAffected))
                    Return
                End If
                Dim schema = rd.GetSchemaTable()
                Dim rows As New List(Of Object())
                While Not fmtOnly AndAlso rd.Read()
                    Dim vals(rd.FieldCount - 1) As Object
                    rd.GetValues(vals)
                    rows.Add(vals)
                End While
                Dim cols As New List(Of Col)
                For c = 0 To rd.FieldCount - 1
                    Dim sr = schema.Rows(c), decl = ""
                    Dim baseCol = TryCast(sr("BaseColumnName"), String), baseTable = TryCast(sr("BaseTableName"), String)
                    Dim name = rd.GetName(c)
                    If Not String.IsNullOrEmpty(baseCol) AndAlso Not String.IsNullOrEmpty(baseTable) Then
                        decl = SqlRewrite.DeclaredType(baseTable, baseCol)
                        If decl = "" Then decl = rd.GetDataTypeName(c)
                    Else
                        If hints IsNot Nothing AndAlso c < hints.Length Then decl = hints(c)
                        If Not Regex.IsMatch(name, "^[\p{L}_#@][\p{L}\p{N}_#@$ ]*$") Then name = ""   ' unnamed expression
                    End If
                    cols.Add(MakeCol(name, decl, rows, c))
                Next
                WriteResult(w, cols, rows)
                w.Done(token, &H10 Or more, &HC1, rows.Count)
            End Using
        End Using
    End Sub

    ' Column type from the declared SQL type, or from the values when there is none.
    Shared Function MakeCol(name As String, decl As String, rows As List(Of Object()), c As Integer) As Col
        Dim m = Regex.Match(decl, "^\s*(\w+)(?:\s*\(\s*(\d+)(?:\s*,\s*(\d+))?)?")
        Dim t = m.Groups(1).Value.ToUpperInvariant()
        Dim n1 = If(m.Groups(2).Success, Integer.Parse(m.Groups(2).Value), -1), n2 = If(m.Groups(3).Success, Integer.Parse(m.Groups(3).Value), -1)
        If t = "" Then
            t = "INT"
            For Each r In rows
                Dim v = r(c)
                If TypeOf v Is String Then t = "NVARCHAR" : Exit For
                If TypeOf v Is Byte() Then t = "VARBINARY" : Exit For
                If TypeOf v Is Double Then t = "FLOAT"
                If TypeOf v Is Long AndAlso t = "INT" AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then t = "BIGINT"
            Next
        End If
        Dim col As New Col With {.Name = name}
        Select Case t
            Case "INT", "INTEGER", "MEDIUMINT" : col.Kind = "I"c : col.Size = 4
            Case "BIGINT" : col.Kind = "I"c : col.Size = 8
            Case "SMALLINT" : col.Kind = "I"c : col.Size = 2
            Case "TINYINT" : col.Kind = "I"c : col.Size = 1
            Case "BIT", "BOOLEAN", "BOOL" : col.Kind = "B"c : col.Size = 1
            Case "FLOAT", "REAL", "DOUBLE" : col.Kind = "F"c : col.Size = 8
            Case "DATETIME", "DATE", "SMALLDATETIME", "DATETIME2", "TIMESTAMP" : col.Kind = "D"c : col.Size = 8
            Case "DECIMAL", "NUMERIC" : col.Kind = "N"c : col.Prec = If(n1 > 0, Math.Min(n1, 38), 18) : col.Scale = Math.Max(n2, 0)
            Case "MONEY" : col.Kind = "N"c : col.Prec = 19 : col.Scale = 4
            Case "SMALLMONEY" : col.Kind = "N"c : col.Prec = 10 : col.Scale = 4
            Case "BINARY", "VARBINARY", "IMAGE", "BLOB" : col.Kind = "X"c : col.Size = If(n1 > 0 AndAlso n1 <= 8000, n1, 8000)
            Case Else
                col.Kind = "S"c : col.Size = If(n1 > 0 AndAlso n1 <= 4000, n1 * 2, 8000)
                If t = "CHAR" OrElse t = "NCHAR" Then col.Pad = n1
        End Select
        If col.Kind = "N"c Then col.Size = If(col.Prec <= 9, 5, If(col.Prec <= 19, 9, If(col.Prec <= 28, 13, 17)))
        Return col
    End Function

    Sub WriteResult(w As Tds, cols As List(Of Col), rows As List(Of Object()))
        ' Convert all values first: long strings / blobs need PLP (max) columns.
        Dim conv = rows.Select(Function(r) cols.Select(Function(c, i) Convert(c, r(i))).ToArray()).ToList()
        For i = 0 To cols.Count - 1
            Dim c = cols(i), k = i
            If (c.Kind = "S"c OrElse c.Kind = "X"c) AndAlso conv.Any(Function(r) r(k) IsNot Nothing AndAlso DirectCast(r(k), Byte()).Length > 8000) Then c.Plp = True
        Next
        w.B(&H81) : w.U16(cols.Count)
        For Each c In cols
            ' Every column is marked nullable, whatever the table declares, unlike SQL Server,
            ' which reports each column's real nullability.
            w.I32(0) : w.U16(1)   ' UserType, Flags (nullable)
            Select Case c.Kind
                Case "I"c : w.B(&H26) : w.B(c.Size)
                Case "B"c : w.B(&H68) : w.B(1)
                Case "F"c : w.B(&H6D) : w.B(8)
                Case "D"c : w.B(&H6F) : w.B(8)
                Case "N"c : w.B(&H6A) : w.B(c.Size) : w.B(c.Prec) : w.B(c.Scale)
                ' Text columns are all sent as nvarchar, even when declared char or varchar. A
                ' client reading the column's type sees nvarchar where SQL Server would report the
                ' declared type.
                Case "S"c : w.B(&HE7) : w.U16(If(c.Plp, &HFFFF, c.Size)) : w.Bytes(Tds.Collation)
                Case "X"c : w.B(&HA5) : w.U16(If(c.Plp, &HFFFF, c.Size))
            End Select
            w.BVar(c.Name)
        Next
        For Each r In conv
            w.B(&HD1)
            For i = 0 To cols.Count - 1
                Dim c = cols(i), v = r(i)
                Select Case c.Kind
                    Case "S"c, "X"c
                        Dim b = DirectCast(v, Byte())
                        If c.Plp Then
                            If b Is Nothing Then w.I64(-1) : Continue For
                            w.I64(b.Length)
                            If b.Length > 0 Then w.I32(b.Length) : w.Bytes(b)
                            w.I32(0)
                        ElseIf b Is Nothing Then
                            w.U16(&HFFFF)
                        Else
                            w.U16(b.Length) : w.Bytes(b)
                        End If
                    Case Else
                        If v Is Nothing Then w.B(0) : Continue For
                        Select Case c.Kind
                            Case "I"c : w.B(c.Size) : w.Bytes(BitConverter.GetBytes(CLng(v)).Take(c.Size).ToArray())
                            Case "B"c : w.B(1) : w.B(If(CLng(v) <> 0, 1, 0))
                            Case "F"c : w.B(8) : w.Bytes(BitConverter.GetBytes(CDbl(v)))
                            Case "D"c
                                Dim d = CDate(v), days = (d.Date - New DateTime(1900, 1, 1)).Days
                                Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                                If ticks >= 25920000 Then days += 1 : ticks = 0
                                w.B(8) : w.I32(days) : w.I32(CInt(ticks))
                            Case "N"c
                                Dim d = CDec(v)
                                Dim mag = BigInteger.Abs(New BigInteger(Decimal.Round(d * CDec(BigInteger.Pow(10, c.Scale)), 0, MidpointRounding.AwayFromZero)))
                                Dim bytes(c.Size - 2) As Byte, raw = mag.ToByteArray()
                                Array.Copy(raw, bytes, Math.Min(raw.Length, bytes.Length))
                                w.B(c.Size) : w.B(If(d < 0, 0, 1)) : w.Bytes(bytes)
                        End Select
                End Select
            Next
        Next
    End Sub

    ' SQLite value -> value for the column's kind (Long, Double, Date, Decimal, Byte()), Nothing for NULL
    ' or a value that does not convert.
    Shared Function Convert(c As Col, v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Dim inv = CultureInfo.InvariantCulture
        Try
            Select Case c.Kind
                Case "I"c, "B"c
                    Dim l As Long, d As Double
                    If TypeOf v Is Long Then
                        l = CLng(v)
                    ElseIf TypeOf v Is Double Then
                        l = CLng(Math.Truncate(CDbl(v)))
                    ElseIf TypeOf v Is String AndAlso Double.TryParse(CStr(v), NumberStyles.Float, inv, d) Then
                        l = CLng(Math.Truncate(d))
                    ElseIf TypeOf v Is String AndAlso Boolean.TryParse(CStr(v), Nothing) Then
                        l = If(Boolean.Parse(CStr(v)), 1, 0)
                    Else
                        Return Nothing
                    End If
                    Dim bits = c.Size * 8
                    ' A value that does not fit the column's type is sent as NULL instead of
                    ' raising an error. SQLite accepts any value in any column, where SQL Server
                    ' would have refused the value when it was stored.
                    If c.Kind = "I"c AndAlso bits < 64 AndAlso (l >= (1L << (bits - 1)) OrElse l < -(1L << (bits - 1))) AndAlso Not (c.Size = 1 AndAlso l >= 0 AndAlso l < 256) Then Return Nothing
                    If c.Size = 1 AndAlso c.Kind = "I"c AndAlso l < 0 Then Return Nothing
                    Return l
                Case "F"c
                    If TypeOf v Is String Then Return Double.Parse(CStr(v), NumberStyles.Float, inv)
                    Return CDbl(v)
                Case "N"c
                    If TypeOf v Is String Then Return Decimal.Parse(CStr(v), NumberStyles.Float, inv)
                    If TypeOf v Is Double Then Return CDec(CDbl(v))
                    Return CDec(v)
                Case "D"c
                    Dim d As DateTime
                    If TypeOf v Is String Then
                        If Not DateTime.TryParse(CStr(v), inv, DateTimeStyles.AllowWhiteSpaces, d) AndAlso
                           Not DateTime.TryParseExact(CStr(v).Trim(), "yyyyMMdd", inv, DateTimeStyles.None, d) Then Return Nothing
                    ElseIf TypeOf v Is Long AndAlso CLng(v) >= 17530101 AndAlso CLng(v) <= 99991231 Then
                        d = DateTime.ParseExact(CLng(v).ToString(inv), "yyyyMMdd", inv)
                    ElseIf TypeOf v Is Long OrElse TypeOf v Is Double Then
                        d = New DateTime(1900, 1, 1).AddDays(CDbl(v))
                    Else
                        Return Nothing
                    End If
                    Return If(d.Year < 1753, Nothing, CObj(d))
                Case "X"c
                    Return If(TypeOf v Is Byte(), v, Encoding.UTF8.GetBytes(System.Convert.ToString(v, inv)))
                Case Else
                    Dim s = If(TypeOf v Is Double, CDbl(v).ToString("R", inv), If(TypeOf v Is Byte(), System.Convert.ToHexString(DirectCast(v, Byte())), System.Convert.ToString(v, inv)))
                    If c.Pad > 0 AndAlso s.Length < c.Pad Then s = s.PadRight(c.Pad)
                    Return Encoding.Unicode.GetBytes(s)
            End Select
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is ArgumentException
            Return Nothing
        End Try
    End Function
End Class
