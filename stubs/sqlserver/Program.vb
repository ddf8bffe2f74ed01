' SqlServerStandIn: a stand-in for Microsoft SQL Server, used because SQL Server can't be had on this
' machine. It speaks enough of the TDS protocol (MS-TDS, version 7.4, no TLS) for the site's SqlClient
' (Mono's System.Data.SqlClient) and hands each statement to SQLite through Microsoft.Data.Sqlite.
' Nothing is canned: every result comes from the database.
'
' Usage: dotnet SqlServerStandIn.dll <port> <user> <password> <sql-file>
' It creates a fresh in-memory database (with an attached in-memory schema "dbo"), runs <sql-file>
' (SQLite dialect), listens on 127.0.0.1:<port> and prints "listening on 127.0.0.1:<port>".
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
    Public Db As SqliteConnection
    Public ReadOnly DbLock As New Object()
    Public LoginUser, LoginPassword As String
    Public Current As Session           ' the session whose statement runs now (under DbLock)
    Public BatchStartRowid As Long      ' last_insert_rowid() when that statement started
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Function Main(args As String()) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: SqlServerStandIn <port> <user> <password> <sql-file>")
            Return 2
        End If
        LoginUser = args(1) : LoginPassword = args(2)
        ' All tables live in an in-memory SQLite database that is filled from the SQL file at
        ' start and lost when the process ends, unlike SQL Server, which keeps its databases on
        ' disk.
        Db = New SqliteConnection("Data Source=:memory:")
        Db.Open()
        ' SCOPE_IDENTITY() (and @@IDENTITY, rewritten to it) is this session's last inserted rowid.
        Db.CreateFunction(Of Object)("scope_identity", Function() ScopeIdentity())
        Using cmd = Db.CreateCommand()
            cmd.CommandText = "ATTACH DATABASE ':memory:' AS dbo"
            cmd.ExecuteNonQuery()
            cmd.CommandText = File.ReadAllText(args(3))
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqliteException
                Console.Error.WriteLine(args(3) & ": " & ex.Message)
                Return 1
            End Try
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Console.Out.Flush()
        Do
            ' Each connection gets a thread, but every statement runs under DbLock on one shared
            ' SQLite connection, so sessions never run statements at the same time as they can in
            ' SQL Server.
            Dim s As New Session(listener.AcceptSocket())
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Function ScopeIdentity() As Object
        Dim id = SQLitePCL.raw.sqlite3_last_insert_rowid(Db.Handle)
        If id <> BatchStartRowid Then Return id
        Return Current?.LastId
    End Function

    ' Binds a datetime as SQLite text: yyyy-MM-dd HH:mm:ss, with .fff only when there are milliseconds.
    Function DateText(d As DateTime) As String
        Return d.ToString(If(d.Millisecond = 0, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff"), Inv)
    End Function

    Function ParseDate(v As Object, ByRef d As DateTime) As Boolean
        Return TypeOf v Is String AndAlso DateTime.TryParse(CStr(v), Inv,
            DateTimeStyles.AllowWhiteSpaces Or DateTimeStyles.AdjustToUniversal, d) AndAlso d.Year >= 1753
    End Function
End Module

' Reads the fields of one request message.
Class Rd
    Public ReadOnly M As Byte()
    Public P As Integer
    Sub New(m As Byte(), p As Integer)
        Me.M = m : Me.P = p
    End Sub
    Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Buffer.BlockCopy(M, P, b, 0, n) : P += n
        Return b
    End Function
    Function U8() As Integer
        P += 1 : Return M(P - 1)
    End Function
    Function U16() As Integer
        P += 2 : Return BitConverter.ToUInt16(M, P - 2)
    End Function
    Function I32() As Integer
        P += 4 : Return BitConverter.ToInt32(M, P - 4)
    End Function
    Function Str(chars As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(chars * 2))
    End Function
    Function Plp() As Byte()
        Dim total = BitConverter.ToInt64(M, P) : P += 8
        If total = -1 Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(M, P, n) : P += n
        Loop
        Return ms.ToArray()
    End Function

    ' One RPC parameter value: TYPE_INFO then the value; returns Long, Double, String, Byte() or DBNull.
    Function Value() As Object
        Dim t = U8(), n As Integer, sc As Integer = 0
        Select Case t
            Case &H1F : Return DBNull.Value
            Case &H30, &H32 : n = 1
            Case &H34 : n = 2
            Case &H38, &H3B, &H3A, &H7A : n = 4
            Case &H7F, &H3E, &H3D, &H3C : n = 8
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : U8() : n = U8()
            Case &H6A, &H6C, &H37, &H3F : U8() : U8() : sc = U8() : n = U8()
            Case &H28 : n = U8()
            Case &H29, &H2A, &H2B : sc = U8() : n = U8()
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF, &H22, &H23, &H63
                Dim large = (t = &H22 OrElse t = &H23 OrElse t = &H63)
                Dim max = If(large, I32(), U16())
                If t <> &HA5 AndAlso t <> &HAD AndAlso t <> &H22 Then Bytes(5) ' collation
                Dim b As Byte()
                If max = &HFFFF AndAlso Not large Then
                    b = Plp()
                Else
                    n = If(large, I32(), U16())
                    b = If(n = -1 OrElse (n = &HFFFF AndAlso Not large), Nothing, Bytes(n))
                End If
                If b Is Nothing Then Return DBNull.Value
                If t = &HE7 OrElse t = &HEF OrElse t = &H63 Then Return Encoding.Unicode.GetString(b)
                If t = &HA7 OrElse t = &HAF OrElse t = &H23 Then Return Encoding.Latin1.GetString(b)
                Return b
            Case Else : Throw New NotSupportedException("parameter type 0x" & t.ToString("X2") & " is not supported")
        End Select
        If n = 0 Then Return DBNull.Value
        Return Decode(t, Bytes(n), sc)
    End Function

    Shared Function Decode(t As Integer, b As Byte(), sc As Integer) As Object
        Dim n = b.Length
        Select Case t
            Case &H30, &H34, &H38, &H7F, &H26
                Return If(n = 1, CLng(b(0)), If(n = 2, CLng(BitConverter.ToInt16(b, 0)), If(n = 4, CLng(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
            Case &H32, &H68 : Return If(b(0) <> 0, 1L, 0L)
            Case &H3B, &H3E, &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H3C, &H7A, &H6E
                Dim units = If(n = 4, CLng(BitConverter.ToInt32(b, 0)), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4))
                Return CDbl(units / 10000D)
            Case &H3A, &H3D, &H6F
                Dim base As New DateTime(1900, 1, 1)
                If n = 4 Then Return DateText(base.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2)))
                Dim ms = Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0)
                Return DateText(base.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(ms))
            Case &H24 : Return New Guid(b).ToString()
            Case &H6A, &H6C, &H37, &H3F
                Dim mb(b.Length - 1) As Byte ' magnitude, little-endian, plus a zero byte to keep it positive
                Array.Copy(b, 1, mb, 0, b.Length - 1)
                Dim mag As New BigInteger(mb)
                Return If(b(0) = 0, -1, 1) * CDbl(mag) / Math.Pow(10, sc)
            Case &H28 : Return DateText(Days(b, 0))
            Case &H29 : Return New TimeSpan(TimeTicks(b, n, sc)).ToString()
            Case &H2A : Return DateText(Days(b, n - 3).AddTicks(TimeTicks(b, n - 3, sc)))
            Case Else ' &H2B datetimeoffset: UTC date and time, then the offset in minutes
                Return DateText(Days(b, n - 5).AddTicks(TimeTicks(b, n - 5, sc)).AddMinutes(BitConverter.ToInt16(b, n - 2)))
        End Select
    End Function

    Shared Function Days(b As Byte(), i As Integer) As DateTime
        Return New DateTime(1, 1, 1).AddDays(b(i) Or (CInt(b(i + 1)) << 8) Or (CInt(b(i + 2)) << 16))
    End Function

    Shared Function TimeTicks(b As Byte(), len As Integer, sc As Integer) As Long
        Dim v As Long = 0
        For i = len - 1 To 0 Step -1
            v = (v << 8) Or b(i)
        Next
        Return CLng(v * Math.Pow(10, 7 - sc))
    End Function
End Class

' One result set read whole from SQLite, with a TDS type chosen for each column.
Class ResultSet
    Public Const KText = 0, KInt = 1, KBig = 2, KBit = 3, KFloat = 4, KDec = 5, KDate = 6, KBin = 7, KAuto = 8
    Public Names As String(), Kinds As Integer(), Scales As Integer(), Big As Boolean()
    Public ReadOnly Rows As New List(Of Object())

    Sub New(r As SqliteDataReader)
        Dim n = r.FieldCount
        ReDim Names(n - 1), Kinds(n - 1), Scales(n - 1), Big(n - 1)
        Dim decl(n - 1) As String
        For i = 0 To n - 1
            Names(i) = r.GetName(i)
            Try
                decl(i) = r.GetDataTypeName(i).ToUpperInvariant()
            Catch
                decl(i) = ""
            End Try
        Next
        While r.Read()
            Dim row(n - 1) As Object
            r.GetValues(row)
            Rows.Add(row)
        End While
        For i = 0 To n - 1
            Classify(i, decl(i))
        Next
    End Sub

    ' The declared type decides; values that don't fit it (or no declared type) make the values decide.
    Sub Classify(c As Integer, d As String)
        Dim k = KAuto
        If d.Contains("BIGINT") Then
            k = KBig
        ElseIf d.Contains("INT") Then
            k = KInt
        ElseIf d.Contains("BIT") OrElse d.Contains("BOOL") Then
            k = KBit
        ElseIf d.Contains("REAL") OrElse d.Contains("FLOA") OrElse d.Contains("DOUB") Then
            k = KFloat
        ElseIf d.Contains("DEC") OrElse d.Contains("NUM") OrElse d.Contains("MONEY") Then
            k = KDec
        ElseIf d.Contains("DATE") OrElse d.Contains("TIMESTAMP") Then
            k = KDate
        ElseIf d.Contains("BINARY") Then
            k = KBin
        ElseIf d.Contains("CHAR") OrElse d.Contains("TEXT") OrElse d.Contains("CLOB") Then
            k = KText
        End If
        Dim dt As DateTime
        For Each row In Rows
            Dim v = row(c)
            If v Is DBNull.Value Then Continue For
            Dim ok As Boolean
            Select Case k
                Case KInt, KBig, KBit : ok = TypeOf v Is Long
                Case KFloat : ok = TypeOf v Is Long OrElse TypeOf v Is Double
                Case KDec : ok = (TypeOf v Is Long OrElse TypeOf v Is Double) AndAlso Math.Abs(CDbl(v)) < 1.0E+17
                Case KDate : ok = ParseDate(v, dt)
                Case KBin : ok = TypeOf v Is Byte()
                Case KText : ok = Not TypeOf v Is Byte()
                Case Else : ok = False
            End Select
            If Not ok Then k = KAuto : Exit For
        Next
        If k = KAuto Then
            Dim allLong = True, allNum = True, allBin = True
            For Each row In Rows
                Dim v = row(c)
                If v Is DBNull.Value Then Continue For
                allLong = allLong AndAlso TypeOf v Is Long
                allNum = allNum AndAlso (TypeOf v Is Long OrElse TypeOf v Is Double)
                allBin = allBin AndAlso TypeOf v Is Byte()
            Next
            Dim anyValue = Rows.Exists(Function(r) r(c) IsNot DBNull.Value)
            k = If(Not anyValue, KText, If(allLong, KInt, If(allNum, KFloat, If(allBin, KBin, KText))))
        End If
        For Each row In Rows
            Dim v = row(c)
            If v Is DBNull.Value Then Continue For
            Select Case k
                Case KInt : If CLng(v) < Integer.MinValue OrElse CLng(v) > Integer.MaxValue Then k = KBig
                Case KDec : Scales(c) = Math.Min(10, Math.Max(Scales(c), (Decimal.GetBits(CDec(v))(3) >> 16) And 255))
                Case KText : If TextOf(v).Length > 4000 Then Big(c) = True
                Case KBin : If CType(v, Byte()).Length > 8000 Then Big(c) = True
            End Select
        Next
        Kinds(c) = k
    End Sub

    Shared Function TextOf(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Inv)
        If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function
End Class

' One TDS connection.
Class Session
    ''' <summary>
    ''' Every text column, and the collation environment change sent at login, report this one fixed
    ''' collation whatever the column declares, unlike SQL Server, which reports each column's own.
    ''' </summary>
    Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' LCID 0x0409, CI/AS, sort 52 (code page 1252)
    ReadOnly Sock As Socket, Ns As NetworkStream
    ReadOnly Out As New MemoryStream(), W As BinaryWriter
    Dim PacketSize As Integer = 4096, PacketId As Integer
    Public LastId As Object   ' this session's last identity (Nothing when none)

    Sub New(s As Socket)
        Sock = s : s.NoDelay = True
        Ns = New NetworkStream(s, True) : W = New BinaryWriter(Out)
    End Sub

    Sub Run()
        Try
            Do
                Dim type, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                ' Resetting a pooled connection here only clears the last identity; SQL Server
                ' also resets the session's state, such as temporary tables and SET options.
                If (status And &H18) <> 0 Then LastId = Nothing ' RESETCONNECTION(SKIPTRAN): pooled reuse
                If (status And 2) <> 0 Then Continue Do ' the client marked the message "ignore"
                Dim keep = True
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : keep = Login(msg)
                    Case &H1
                        Dim p = SkipHeaders(msg)
                        Execute(Encoding.Unicode.GetString(msg, p, msg.Length - p), Nothing, Nothing, False)
                    Case &H3 : Rpc(msg)
                    ' Attention is only acknowledged: the previous request has already run to its
                    ' end, so nothing is cancelled as it would be in SQL Server.
                    Case &H6 : Done(&HFD, &H20, 0, 0) ' attention: acknowledge
                    Case Else
                        ErrorToken(50000, 16, "Unsupported TDS request type 0x" & type.ToString("X2") & ".")
                        Done(&HFD, 2, 0, 0)
                End Select
                If Out.Length > 0 Then Send()
                If Not keep Then Exit Do
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            Sock.Close()
        End Try
    End Sub

    ' A whole message: the payloads of its packets up to the one with status EOM (0x01).
    Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim body As New MemoryStream(), hdr(7) As Byte, first = True
        Do
            If Not ReadFull(hdr, 8) Then Return Nothing
            If first Then type = hdr(0) : status = hdr(1) : first = False
            Dim len = ((CInt(hdr(2)) << 8) Or hdr(3)) - 8
            Dim buf(Math.Max(len, 0) - 1) As Byte
            If len > 0 AndAlso Not ReadFull(buf, len) Then Return Nothing
            body.Write(buf, 0, buf.Length)
            If (hdr(1) And 1) <> 0 Then status = status Or (hdr(1) And 2) : Return body.ToArray()
        Loop
    End Function

    Function ReadFull(buf As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = Ns.Read(buf, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function

    ' Sends what was written to Out as one tabular-result message, in packets of the negotiated size.
    Sub Send()
        W.Flush()
        Dim data = Out.ToArray(), pos = 0
        Out.SetLength(0)
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos)
            Dim pkt(n + 7) As Byte
            pkt(0) = 4 : pkt(1) = If(pos + n >= data.Length, 1, 0)
            pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And 255)
            PacketId = (PacketId + 1) And 255 : pkt(6) = CByte(PacketId)
            Buffer.BlockCopy(data, pos, pkt, 8, n)
            Ns.Write(pkt, 0, pkt.Length)
            pos += n
        Loop While pos < data.Length
    End Sub

    Shared Function SkipHeaders(m As Byte()) As Integer ' ALL_HEADERS: starts with its total length
        If m.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(m, 0)
        Return If(total >= 4 AndAlso total <= m.Length, total, 0)
    End Function

    Sub BVar(s As String)
        If s.Length > 255 Then s = s.Substring(0, 255)
        W.Write(CByte(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Function BeginTok(token As Byte) As Long
        W.Write(token) : W.Write(CUShort(0)) : W.Flush()
        Return Out.Position
    End Function

    Sub EndTok(start As Long)
        W.Flush()
        Dim e = Out.Position
        Out.Position = start - 2 : W.Write(CUShort(e - start)) : W.Flush()
        Out.Position = e
    End Sub

    Sub Done(token As Byte, status As Integer, curCmd As Integer, count As Long)
        W.Write(token) : W.Write(CUShort(status)) : W.Write(CUShort(curCmd)) : W.Write(count)
    End Sub

    Sub ErrorToken(number As Integer, cls As Byte, msg As String)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        Dim s = BeginTok(&HAA)
        W.Write(number) : W.Write(CByte(1)) : W.Write(cls)
        W.Write(CUShort(msg.Length)) : W.Write(Encoding.Unicode.GetBytes(msg))
        ' Server name SQLSTANDIN, an empty procedure name and line number 1 are sent with every
        ' error, where SQL Server reports its own server name and the failing line.
        BVar("SQLSTANDIN") : BVar("") : W.Write(1)
        EndTok(s)
    End Sub

    Sub Env(type As Byte, newValue As String, oldValue As String)
        Dim s = BeginTok(&HE3)
        W.Write(type) : BVar(newValue) : BVar(oldValue)
        EndTok(s)
    End Sub

    ' PRELOGIN answer: VERSION, ENCRYPTION = ENCRYPT_NOT_SUP, INSTOPT, THREADID, MARS = 0, terminator.
    Sub PreLogin()
        W.Write(New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF,
                            15, 0, 7, &HD0, 0, 0, 2, 0, 0, 0, 0, 0, 0})
    End Sub

    Function Login(m As Byte()) As Boolean
        Dim field = Function(i As Integer) Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, i), BitConverter.ToUInt16(m, i + 2) * 2)
        Dim user = field(40), db = field(68)
        Dim pw(BitConverter.ToUInt16(m, 46) * 2 - 1) As Byte
        For i = 0 To pw.Length - 1
            Dim b = m(BitConverter.ToUInt16(m, 44) + i) Xor &HA5
            pw(i) = CByte(((b << 4) Or (b >> 4)) And 255)
        Next
        If Not String.Equals(user, LoginUser, StringComparison.OrdinalIgnoreCase) OrElse Encoding.Unicode.GetString(pw) <> LoginPassword Then
            ErrorToken(18456, 14, "Login failed for user '" & user & "'.")
            Done(&HFD, 2, 0, 0)
            Return False
        End If
        Dim size = BitConverter.ToInt32(m, 8)
        size = If(size < 512, 4096, Math.Min(size, 32767))
        ' Any requested database is accepted and echoed back, unlike SQL Server, which refuses a
        ' login to a database that does not exist.
        Env(1, If(db = "", "master", db), "master")
        Dim s = BeginTok(&HE3)
        W.Write(CByte(7)) : W.Write(CByte(5)) : W.Write(Collation) : W.Write(CByte(0))
        EndTok(s)
        Env(2, "us_english", "")
        s = BeginTok(&HAD) ' LOGINACK: SQL_TSQL, TDS 7.4, program name, version 15.0.2000
        W.Write(New Byte() {1, &H74, 0, 0, 4}) : BVar("SQL Server Stand-In") : W.Write(New Byte() {15, 0, 7, &HD0})
        EndTok(s)
        Env(4, size.ToString(Inv), "4096")
        Done(&HFD, 0, 0, 0)
        Send()
        PacketSize = size
        Return True
    End Function

    ' RPC: sp_executesql (ProcID 10 or by name) with @stmt, @params, then the named parameters.
    Sub Rpc(m As Byte())
        Dim r As New Rd(m, SkipHeaders(m)), name As String
        Dim nl = r.U16()
        If nl = &HFFFF Then
            Dim id = r.U16()
            name = If(id = 10, "sp_executesql", "procedure #" & id)
        Else
            name = r.Str(nl)
        End If
        r.U16() ' option flags
        Dim names As New List(Of String), vals As New List(Of Object)
        Try
            While r.P < m.Length AndAlso m(r.P) < &H80 ' stop at a batch separator (0x80/0xFF)
                names.Add(r.Str(r.U8())) : r.U8() ' name, status flags
                vals.Add(r.Value())
            End While
        Catch ex As NotSupportedException
            ErrorToken(50000, 16, ex.Message) : Done(&HFE, 2, 0, 0)
            Return
        End Try
        ' Only sp_executesql is run; any other procedure gives error 2812, even one that SQL
        ' Server would have.
        If Not name.ToLowerInvariant().EndsWith("sp_executesql") OrElse vals.Count = 0 Then
            ErrorToken(2812, 16, "Could not find stored procedure '" & name & "'.") : Done(&HFE, 2, 0, 0)
            Return
        End If
        Dim skip = Math.Min(2, vals.Count)
        Execute(Convert.ToString(vals(0)), names.GetRange(skip, names.Count - skip), vals.GetRange(skip, vals.Count - skip), True)
    End Sub

    ' Runs the statement(s) on the shared connection under the lock, reading results whole, then answers.
    Sub Execute(sql As String, names As List(Of String), vals As List(Of Object), rpc As Boolean)
        ' With @@IDENTITY rewritten to scope_identity(), both give the same value here, while in
        ' SQL Server @@IDENTITY also sees rows inserted by triggers.
        sql = Regex.Replace(sql, "@@IDENTITY\b", "scope_identity()", RegexOptions.IgnoreCase)
        Dim sets As New List(Of ResultSet), affected = -1, err As String = Nothing
        SyncLock DbLock
            Current = Me
            BatchStartRowid = SQLitePCL.raw.sqlite3_last_insert_rowid(Db.Handle)
            Try
                Using cmd = Db.CreateCommand()
                    ' The statement goes to SQLite unchanged apart from that rewrite, so T-SQL
                    ' that SQLite does not accept fails.
                    cmd.CommandText = sql
                    If names IsNot Nothing Then
                        For i = 0 To names.Count - 1
                            cmd.Parameters.AddWithValue(If(names(i).StartsWith("@"), names(i), "@" & names(i)), vals(i))
                        Next
                    End If
                    Using rd = cmd.ExecuteReader()
                        Do
                            If rd.FieldCount > 0 Then sets.Add(New ResultSet(rd))
                        Loop While rd.NextResult()
                        affected = rd.RecordsAffected
                    End Using
                End Using
            Catch ex As Exception
                err = ex.Message
                Dim mm = Regex.Match(err, "^SQLite Error \d+: '(.*)'\.$", RegexOptions.Singleline)
                If mm.Success Then err = mm.Groups(1).Value
            End Try
            Dim rowid = SQLitePCL.raw.sqlite3_last_insert_rowid(Db.Handle)
            If rowid <> BatchStartRowid OrElse (err Is Nothing AndAlso affected > 0 AndAlso
                    Regex.IsMatch(sql, "^\s*INSERT\b", RegexOptions.IgnoreCase)) Then LastId = rowid
            Current = Nothing
        End SyncLock
        If Regex.IsMatch(sql, "^\s*(CREATE|DROP|ALTER)\b", RegexOptions.IgnoreCase) Then affected = -1
        Dim inner As Byte = If(rpc, &HFF, &HFD) ' DONEINPROC inside an RPC, DONE in a batch
        For Each rs In sets
            WriteSet(rs)
            Done(inner, &H11, &HC1, rs.Rows.Count) ' DONE_MORE | DONE_COUNT, SELECT
        Next
        ' Every failure is reported as error 50000, class 16, with SQLite's message, instead of
        ' SQL Server's own error numbers and messages.
        If err IsNot Nothing Then ErrorToken(50000, 16, err)
        Dim status = If(err IsNot Nothing, 2, If(affected >= 0, &H10, 0))
        If rpc Then
            If status <> 0 Then Done(&HFF, status Or 1, 0, Math.Max(affected, 0))
            ' The return status is always 0 on success and 1 on failure.
            W.Write(CByte(&H79)) : W.Write(If(err Is Nothing, 0, 1)) ' RETURNSTATUS
            Done(&HFE, If(err Is Nothing, 0, 2), 0, 0)
        Else
            Done(&HFD, status, 0, Math.Max(affected, 0))
        End If
    End Sub

    Sub WriteSet(rs As ResultSet)
        Dim n = rs.Names.Length
        W.Write(CByte(&H81)) : W.Write(CUShort(n))
        For i = 0 To n - 1
            W.Write(0) : W.Write(CUShort(1)) ' user type, flags: nullable
            ' Column types come from ResultSet's guess over declared types and values, so they can
            ' differ from what SQL Server would report: dates always come back as datetime,
            ' decimals as decimal(38) with a scale of at most 10, and a column with no values as
            ' nvarchar.
            Select Case rs.Kinds(i)
                Case ResultSet.KInt : W.Write(New Byte() {&H26, 4})
                Case ResultSet.KBig : W.Write(New Byte() {&H26, 8})
                Case ResultSet.KBit : W.Write(New Byte() {&H68, 1})
                Case ResultSet.KFloat : W.Write(New Byte() {&H6D, 8})
                Case ResultSet.KDec : W.Write(New Byte() {&H6A, 17, 38, CByte(rs.Scales(i))})
                Case ResultSet.KDate : W.Write(New Byte() {&H6F, 8})
                Case ResultSet.KBin : W.Write(CByte(&HA5)) : W.Write(CUShort(If(rs.Big(i), &HFFFF, 8000)))
                Case Else : W.Write(CByte(&HE7)) : W.Write(CUShort(If(rs.Big(i), &HFFFF, 8000))) : W.Write(Collation)
            End Select
            BVar(rs.Names(i))
        Next
        For Each row In rs.Rows
            W.Write(CByte(&HD1))
            For i = 0 To n - 1
                WriteValue(rs.Kinds(i), rs.Scales(i), rs.Big(i), row(i))
            Next
        Next
    End Sub

    Sub WriteValue(k As Integer, scale As Integer, big As Boolean, v As Object)
        Dim isNull = v Is DBNull.Value
        Select Case k
            Case ResultSet.KText, ResultSet.KBin
                Dim b = If(isNull, Nothing, If(k = ResultSet.KBin, CType(v, Byte()), Encoding.Unicode.GetBytes(ResultSet.TextOf(v))))
                If big Then ' PLP: total length, one chunk, terminator
                    If b Is Nothing Then W.Write(-1L) : Return
                    W.Write(CLng(b.Length))
                    If b.Length > 0 Then W.Write(b.Length) : W.Write(b)
                    W.Write(0)
                ElseIf b Is Nothing Then
                    W.Write(CUShort(&HFFFF))
                Else
                    W.Write(CUShort(b.Length)) : W.Write(b)
                End If
            Case Else
                If isNull Then W.Write(CByte(0)) : Return
                Select Case k
                    Case ResultSet.KInt : W.Write(CByte(4)) : W.Write(CInt(v))
                    Case ResultSet.KBig : W.Write(CByte(8)) : W.Write(CLng(v))
                    Case ResultSet.KBit : W.Write(CByte(1)) : W.Write(CByte(If(CLng(v) <> 0, 1, 0)))
                    Case ResultSet.KFloat : W.Write(CByte(8)) : W.Write(CDbl(v))
                    Case ResultSet.KDec
                        Dim d = Math.Round(CDec(v), scale)
                        Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, scale))))
                        W.Write(CByte(17)) : W.Write(CByte(If(d < 0, 0, 1)))
                        W.Write(bits(0)) : W.Write(bits(1)) : W.Write(bits(2)) : W.Write(0)
                    Case ResultSet.KDate
                        Dim d As DateTime
                        ParseDate(v, d)
                        Dim days = (d.Date - New DateTime(1900, 1, 1)).Days
                        Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                        If ticks >= 300L * 86400 Then days += 1 : ticks = 0
                        W.Write(CByte(8)) : W.Write(days) : W.Write(CUInt(ticks))
                End Select
        End Select
    End Sub
End Class
