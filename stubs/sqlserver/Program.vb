' SqlServerStandIn: a stand-in for Microsoft SQL Server, written for DBExpose's tests and runs.
'
' No SQL Server can be had on the project's Linux machines, so this small TDS 7.4 server takes its
' place. It hands all the work to SQLite (Microsoft.Data.Sqlite): a database is a SQLite file, named
' by the client's Initial Catalog or AttachDBFilename. It supports only what the project sends
' (see C_DBIO_SQL.vb and F_MDIMain.Input.vb and F_MDIMain.Publish.vb): SQL logins, SQL batches, sp_executesql RPCs with
' typed parameters, the INFORMATION_SCHEMA.Tables query, SELECT TOP n, INSERT/UPDATE/DELETE with
' row counts, SET FMTONLY / NO_BROWSETABLE (SqlCommandBuilder's key info) and the SQL Express
' "User Instance" redirect that Mono's SqlClient performs. No TLS, no hardening.
'
' Settings (command line first, then environment, then default):
'   --port N          SQLSTANDIN_PORT       14330            TCP port on 127.0.0.1
'   --data DIR        SQLSTANDIN_DATA       current folder   where database names are looked up
'   --user NAME       SQLSTANDIN_USER       sa               the one SQL login accepted
'   --password PW     SQLSTANDIN_PASSWORD   StandIn1
'   --pipe PATH       SQLSTANDIN_PIPE       <temp>/sqlstandin_<port>.sock   Unix socket for the
'                                           user-instance connection (lower case only)
'   --verbose         SQLSTANDIN_VERBOSE=1  log each statement to standard output

Option Strict On
Option Explicit On

Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.Data.Sqlite

Public Module Program

    Public Port As Integer = 14330
    Public DataDir As String = Directory.GetCurrentDirectory()
    Public LoginUser As String = "sa"
    Public LoginPassword As String = "StandIn1"
    Public PipePath As String = ""
    Public Verbose As Boolean = False
    Private _nextSpid As Integer = 50
    Private _signals As PosixSignalRegistration()   ' kept here so that they stay registered

    Public Function Main(args As String()) As Integer
        Dim env = Function(name As String) Environment.GetEnvironmentVariable(name)
        If env("SQLSTANDIN_PORT") <> "" Then Port = Integer.Parse(env("SQLSTANDIN_PORT"), CultureInfo.InvariantCulture)
        If env("SQLSTANDIN_DATA") <> "" Then DataDir = env("SQLSTANDIN_DATA")
        If env("SQLSTANDIN_USER") <> "" Then LoginUser = env("SQLSTANDIN_USER")
        If env("SQLSTANDIN_PASSWORD") <> "" Then LoginPassword = env("SQLSTANDIN_PASSWORD")
        If env("SQLSTANDIN_PIPE") <> "" Then PipePath = env("SQLSTANDIN_PIPE")
        Verbose = env("SQLSTANDIN_VERBOSE") = "1"
        Dim i = 0
        While i < args.Length
            Dim value = If(i + 1 < args.Length, args(i + 1), "")
            Select Case args(i)
                Case "--port" : Port = Integer.Parse(value, CultureInfo.InvariantCulture) : i += 1
                Case "--data" : DataDir = value : i += 1
                Case "--user" : LoginUser = value : i += 1
                Case "--password" : LoginPassword = value : i += 1
                Case "--pipe" : PipePath = value : i += 1
                Case "--verbose" : Verbose = True
                Case Else
                    Console.Error.WriteLine("usage: SqlServerStandIn [--port N] [--data DIR] [--user NAME] [--password PW] [--pipe PATH] [--verbose]")
                    Return 2
            End Select
            i += 1
        End While
        DataDir = Path.GetFullPath(DataDir)
        If PipePath = "" Then PipePath = Path.Combine(Path.GetTempPath(), "sqlstandin_" & Port.ToString(CultureInfo.InvariantCulture) & ".sock")
        PipePath = Path.GetFullPath(PipePath)
        If PipePath <> PipePath.ToLowerInvariant() Then
            Console.Error.WriteLine("SqlServerStandIn: the socket path must be in lower case (Mono's SqlClient lowers it): " & PipePath)
            Return 2
        End If

        Dim tcp As New TcpListener(IPAddress.Loopback, Port)
        tcp.Start()
        If File.Exists(PipePath) Then File.Delete(PipePath)
        Dim unix As New Socket(AddressFamily.Unix, SocketType.Stream, ProtocolType.Unspecified)
        unix.Bind(New UnixDomainSocketEndPoint(PipePath))
        unix.Listen(16)
        ' On kill (SIGTERM) or Ctrl+C the socket file is removed, then the process ends as usual.
        Dim cleanUp = Sub(c As PosixSignalContext) File.Delete(PipePath)
        _signals = {PosixSignalRegistration.Create(PosixSignal.SIGTERM, cleanUp),
                    PosixSignalRegistration.Create(PosixSignal.SIGINT, cleanUp)}

        StartThread(Sub() AcceptLoop(Function() tcp.AcceptSocket(), False))
        StartThread(Sub() AcceptLoop(Function() unix.Accept(), True))
        Console.WriteLine("SqlServerStandIn listening on 127.0.0.1:" & Port & " and unix socket " & PipePath &
                          "; data folder " & DataDir & "; login " & LoginUser)
        Console.Out.Flush()
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    Private Sub StartThread(work As ThreadStart)
        Dim t As New Thread(work) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub AcceptLoop(accept As Func(Of Socket), onPipe As Boolean)
        Do
            Dim s = accept()
            Dim spid = Interlocked.Increment(_nextSpid)
            StartThread(Sub() Call New TdsSession(New NetworkStream(s, True), onPipe, spid).Run())
        Loop
    End Sub

    Public Sub Log(text As String)
        If Verbose Then Console.WriteLine(text) : Console.Out.Flush()
    End Sub

    ' The instance name sent in ENVCHANGE 19 (user instance). Mono's SqlClient lowers the name,
    ' splits it at backslashes, needs at least six parts and joins parts 4.. with "/"; a joined
    ' name that is an absolute path is used as the Unix socket's path as it is. (A relative name
    ' would become <temp>/CoreFxPipe_NAME, but "\\.\pipe\NAME" has too few parts and the "/" that
    ' joins more parts is refused in a relative pipe name.)
    ' "\\.\pipe\\tmp\x.sock" therefore reaches the socket /tmp/x.sock.
    Public Function UserInstanceName() As String
        Return "\\.\pipe\" & PipePath.Replace("/"c, "\"c)
    End Function

End Module

' One client connection: reads TDS messages and answers them.
Friend NotInheritable Class TdsSession

    Private ReadOnly _stream As Stream
    Private ReadOnly _onPipe As Boolean
    Private ReadOnly _spid As Integer
    Private _packetSize As Integer = 4096
    Private _db As SqliteConnection
    Private _dbName As String = "master"
    Private _fmtOnly As Boolean
    Private _browse As Boolean

    Public Sub New(stream As Stream, onPipe As Boolean, spid As Integer)
        _stream = stream : _onPipe = onPipe : _spid = spid
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                If (status And &H8) <> 0 Then _fmtOnly = False : _browse = False ' RESETCONNECTION
                Select Case type
                    Case &H12 : Send(&H4, PreloginReply())
                    Case &H10 : If Not Login(New Buf(msg)) Then Exit Do
                    Case &H1, &H3
                        Dim reply As Byte()
                        Try
                            reply = If(type = &H1, Batch(New Buf(msg)), Rpc(New Buf(msg)))
                        Catch ex As Exception
                            Log("spid " & _spid & " error: " & ex.Message)
                            Dim t As New Tokens()
                            t.Message(&HAA, 50000, 1, 16, ex.Message)
                            t.Done(&HFD, &H2, 0, 0)
                            reply = t.ToArray()
                        End Try
                        Send(&H4, reply)
                    Case &H6 ' attention: acknowledge it
                        Dim t As New Tokens() : t.Done(&HFD, &H20, 0, 0) : Send(&H4, t.ToArray())
                    ' Message types other than prelogin, login, batch, RPC and attention, bulk
                    ' load and transaction manager requests among them, are answered with an error
                    ' here, while SQL Server handles them.
                    Case Else
                        Dim t As New Tokens()
                        t.Message(&HAA, 40000, 1, 16, "SqlServerStandIn: TDS message type " & type & " is not supported.")
                        t.Done(&HFD, &H2, 0, 0) : Send(&H4, t.ToArray())
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As Exception
            Console.Error.WriteLine("session " & _spid & ": " & ex.ToString())
        Finally
            _stream.Dispose()
            If _db IsNot Nothing Then _db.Dispose()
        End Try
    End Sub

    ' Reads packets up to the one marked end-of-message; returns their payloads joined.
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim all As New MemoryStream()
        Dim first = True
        Do
            Dim head = ReadExactly(8)
            If head Is Nothing Then Return Nothing
            If first Then type = head(0) : status = head(1) : first = False
            Dim len = (CInt(head(2)) << 8) Or head(3)
            Dim body = ReadExactly(len - 8)
            If body Is Nothing Then Return Nothing
            all.Write(body, 0, body.Length)
            If (head(1) And &H1) <> 0 Then Return all.ToArray()
        Loop
    End Function

    Private Function ReadExactly(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim r = _stream.Read(b, got, n - got)
            If r <= 0 Then Return Nothing
            got += r
        End While
        Return b
    End Function

    ' Splits a reply into packets of the negotiated size.
    Private Sub Send(type As Byte, payload As Byte())
        Dim maxBody = _packetSize - 8
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(maxBody, payload.Length - pos)
            Dim last = pos + n >= payload.Length
            Dim p(n + 7) As Byte
            p(0) = type : p(1) = CByte(If(last, 1, 0))
            p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And &HFF)
            p(4) = CByte((_spid >> 8) And &HFF) : p(5) = CByte(_spid And &HFF)
            p(6) = CByte(id And &HFF) : p(7) = 0
            Buffer.BlockCopy(payload, pos, p, 8, n)
            _stream.Write(p, 0, p.Length)
            pos += n : id += 1
            If last Then Exit Do
        Loop
        _stream.Flush()
    End Sub

    ' PRELOGIN answer: version 11.0, encryption not supported (so no TLS), no MARS.
    Private Shared Function PreloginReply() As Byte()
        Dim opts = New Byte()() {
            New Byte() {11, 0, 0, 0, 0, 0},  ' 0 VERSION
            New Byte() {2},                  ' 1 ENCRYPTION: ENCRYPT_NOT_SUP
            New Byte() {0},                  ' 2 INSTOPT
            New Byte() {},                   ' 3 THREADID
            New Byte() {0}}                  ' 4 MARS
        Dim t As New Tokens()
        Dim offset = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            t.U8(CByte(i)) : t.U16BE(offset) : t.U16BE(opts(i).Length)
            offset += opts(i).Length
        Next
        t.U8(&HFF)
        For Each o In opts : t.Raw(o) : Next
        Return t.ToArray()
    End Function

    Private Function Login(b As Buf) As Boolean
        Dim d = b.Data
        Dim field = Function(at As Integer) As String
                        If at + 4 > d.Length OrElse at + 4 > BitConverter.ToInt32(d, 0) Then Return ""
                        Dim off = BitConverter.ToUInt16(d, at), cch = BitConverter.ToUInt16(d, at + 2)
                        Return Encoding.Unicode.GetString(d, off, cch * 2)
                    End Function
        Dim tdsVersion = BitConverter.ToUInt32(d, 4)
        Dim packetSize = BitConverter.ToInt32(d, 8)
        Dim userInstance = (d(27) And &H4) <> 0
        Dim user = field(40)
        ' The password is sent with each byte's nibbles swapped and XORed with A5.
        Dim pOff = BitConverter.ToUInt16(d, 44), pLen = BitConverter.ToUInt16(d, 46) * 2
        Dim pw(pLen - 1) As Byte
        For i = 0 To pLen - 1
            Dim x = d(pOff + i) Xor &HA5
            pw(i) = CByte(((x << 4) Or (x >> 4)) And &HFF)
        Next
        Dim password = Encoding.Unicode.GetString(pw)
        Dim database = field(68), attach = field(82)
        Log("spid " & _spid & " login user=" & user & " db=" & database & " attach=" & attach &
            " userInstance=" & userInstance & " pipe=" & _onPipe)

        Dim t As New Tokens()
        ' Only the one configured SQL login is accepted, and Windows authentication is not
        ' handled, whereas SQL Server checks the credentials against its own logins.
        If user = "" OrElse user <> LoginUser OrElse password <> LoginPassword Then
            Return LoginFailed(t, Nothing, 0, user)
        End If
        Dim redirect = userInstance AndAlso Not _onPipe
        If Not redirect Then
            Dim name = If(attach <> "", attach, database)
            If name <> "" Then
                Dim file = FindDatabase(name)
                If file Is Nothing Then
                    If attach <> "" Then
                        Return LoginFailed(t, "Unable to open the physical file """ & attach & """. Operating system error 2: ""2(The system cannot find the file specified.)"".", 5120, user)
                    End If
                    Return LoginFailed(t, "Cannot open database """ & database & """ requested by the login. The login failed.", 4060, user)
                End If
                _db = New SqliteConnection("Data Source=" & file & ";Mode=ReadWrite;Pooling=False")
                _dbName = name
            Else
                ' With no database named, the session gets an empty in-memory SQLite database,
                ' where SQL Server would open the login's default database.
                _db = New SqliteConnection("Data Source=:memory:")
            End If
            _db.Open()
            t.EnvChange(1, _dbName, "master")
        End If
        t.EnvChange(2, "us_english", "")
        Dim coll = ResultWriter.Collation
        t.U8(&HE3) : t.U16(3 + coll.Length) : t.U8(7) : t.U8(coll.Length) : t.Raw(coll) : t.U8(0)
        If redirect Then t.EnvChange(19, UserInstanceName(), "")
        ' LOGINACK: interface, TDS version (high byte first), program name and version 11.0.2100.
        Dim ver = BitConverter.GetBytes(tdsVersion) : Array.Reverse(ver)
        Dim ack As New Tokens()
        ack.U8(1) : ack.Raw(ver) : ack.BVarChar("Microsoft SQL Server") : ack.Raw(New Byte() {11, 0, 8, 52})
        t.Token(&HAD, ack)
        If packetSize >= 512 AndAlso packetSize <= 32767 Then
            t.EnvChange(4, packetSize.ToString(CultureInfo.InvariantCulture), "4096")
        End If
        t.Done(&HFD, 0, 0, 0)
        Send(&H4, t.ToArray())
        If packetSize >= 512 AndAlso packetSize <= 32767 Then _packetSize = packetSize
        Return True
    End Function

    Private Function LoginFailed(t As Tokens, dbMessage As String, dbNumber As Integer, user As String) As Boolean
        If dbMessage IsNot Nothing Then t.Message(&HAA, dbNumber, 1, 11, dbMessage)
        t.Message(&HAA, 18456, 1, 14, "Login failed for user '" & user & "'.")
        t.Done(&HFD, &H2, 0, 0)
        Send(&H4, t.ToArray())
        Return False
    End Function

    ' A database name or attached file is looked up as given (backslashes read as slashes), then
    ' by its file name in the data folder, each also with ".mdf" added.
    Private Shared Function FindDatabase(name As String) As String
        Dim p = name.Replace("\"c, "/"c)
        Dim tries As New List(Of String)
        If Path.IsPathRooted(p) Then tries.Add(p)
        tries.Add(Path.Combine(DataDir, p))
        tries.Add(Path.Combine(DataDir, Path.GetFileName(p)))
        For Each c In tries
            If File.Exists(c) Then Return c
            If File.Exists(c & ".mdf") Then Return c & ".mdf"
        Next
        Return Nothing
    End Function

    ' --- SQL batch and RPC ----------------------------------------------------------------

    Private Shared Sub SkipAllHeaders(b As Buf)
        Dim total = CInt(b.U32())
        b.Pos += total - 4
    End Sub

    Private Function Batch(b As Buf) As Byte()
        SkipAllHeaders(b)
        Dim sql = b.UStr((b.Data.Length - b.Pos) \ 2)
        Dim t As New Tokens()
        Run(sql, New List(Of SqliteParameter), t, False)
        Return t.ToArray()
    End Function

    Private Function Rpc(b As Buf) As Byte()
        SkipAllHeaders(b)
        Dim nameLen = b.U16()
        Dim proc = If(nameLen = &HFFFF, "#" & b.U16(), b.UStr(nameLen))
        b.U16() ' option flags
        Dim names As New List(Of String), values As New List(Of Object)
        While b.Pos < b.Data.Length
            Dim name = b.UStr(b.U8())
            b.U8() ' status flags
            names.Add(name) : values.Add(ReadValue(b))
        End While
        Dim t As New Tokens()
        ' Only sp_executesql, by name or as procedure id 10, can be called, and every other name
        ' fails with error 2812, whereas SQL Server would run any stored procedure.
        If proc = "#10" OrElse proc.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Dim ps As New List(Of SqliteParameter)
            ' Parameters are bound by name from the third one on, and the declaration list in the
            ' second is never read, so declared types and lengths have no effect, unlike in SQL
            ' Server.
            For i = 2 To names.Count - 1
                ps.Add(New SqliteParameter(names(i), values(i)))
            Next
            Dim ok = Run(CStr(values(0)), ps, t, True)
            t.U8(&H79) : t.I32(If(ok, 0, -6))  ' RETURNSTATUS
            t.Done(&HFE, If(ok, 0, &H2), &HE0, 0)
        Else
            t.Message(&HAA, 2812, 62, 16, "Could not find stored procedure '" & proc & "'.")
            t.Done(&HFE, &H2, 0, 0)
        End If
        Return t.ToArray()
    End Function

    ' Runs each statement of a batch; writes its results and a DONE (DONEINPROC within a
    ' procedure) for it. Returns False after the first error, which ends the batch.
    Private Function Run(sql As String, ps As List(Of SqliteParameter), t As Tokens, inProc As Boolean) As Boolean
        Log("spid " & _spid & If(inProc, " rpc: ", " batch: ") & sql)
        Dim statements = TSql.Translate(sql, _dbName)
        Dim doneToken As Byte = If(inProc, CByte(&HFF), CByte(&HFD))
        For i = 0 To statements.Count - 1
            Dim more = If(i < statements.Count - 1 OrElse inProc, &H1, 0)
            Dim s = statements(i)
            Dim verb = TSql.FirstWord(s)
            Try
                ' Only FMTONLY and NO_BROWSETABLE are tracked; any other SET statement is answered
                ' with a DONE and changes nothing, whereas SQL Server would apply the option to
                ' the session.
                If verb = "SET" Then
                    For Each m As Match In Regex.Matches(s, "\b(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\b", RegexOptions.IgnoreCase)
                        Dim isOn = m.Groups(2).Value.ToUpperInvariant() = "ON"
                        If m.Groups(1).Value.ToUpperInvariant() = "FMTONLY" Then _fmtOnly = isOn Else _browse = isOn
                    Next
                    t.Done(doneToken, more, 0, 0)
                    Continue For
                End If
                Dim query = verb = "SELECT" OrElse verb = "WITH" OrElse verb = "PRAGMA" OrElse verb = "VALUES"
                If _fmtOnly AndAlso Not query Then t.Done(doneToken, more, 0, 0) : Continue For
                Dim curCmd = If(verb = "INSERT", &HC3, If(verb = "DELETE", &HC4, If(verb = "UPDATE", &HC5, 0)))
                Using cmd = _db.CreateCommand()
                    cmd.CommandText = s
                    For Each p In ps : cmd.Parameters.Add(New SqliteParameter(p.ParameterName, p.Value)) : Next
                    Using r = cmd.ExecuteReader()
                        If r.FieldCount > 0 Then
                            Dim rows = ResultWriter.Write(r, t, _fmtOnly, _browse)
                            t.Done(doneToken, more Or &H10, &HC1, rows)
                        ElseIf curCmd <> 0 Then
                            While r.Read() : End While
                            t.Done(doneToken, more Or &H10, curCmd, r.RecordsAffected)
                        Else
                            t.Done(doneToken, more, 0, 0)
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Log("spid " & _spid & " error: " & ex.Message)
                Dim msg = ex.Message
                Dim number = 50000
                ' SQLite's error texts are mapped to a few SQL Server error numbers, and only 208
                ' and 207 get SQL Server's wording; the others keep SQLite's message, and anything
                ' unmatched is reported as 50000.
                If msg.Contains("no such table") Then
                    number = 208 : msg = "Invalid object name '" & msg.Substring(msg.IndexOf("no such table: ") + 15).TrimEnd("'"c, "."c) & "'."
                ElseIf msg.Contains("no such column") Then
                    number = 207 : msg = "Invalid column name '" & msg.Substring(msg.IndexOf("no such column: ") + 16).TrimEnd("'"c, "."c) & "'."
                ElseIf msg.Contains("syntax error") Then
                    number = 102
                ElseIf msg.Contains("UNIQUE constraint") Then
                    number = 2627
                ElseIf msg.Contains("NOT NULL constraint") Then
                    number = 515
                End If
                t.Message(&HAA, number, 1, 16, msg)
                t.Done(doneToken, If(inProc, 1, 0) Or &H2, 0, 0)
                Return False
            End Try
        Next
        If statements.Count = 0 AndAlso Not inProc Then t.Done(&HFD, 0, 0, 0)
        Return True
    End Function

    ' Reads one RPC parameter value (TYPE_INFO and data) as a value SQLite can bind.
    Private Shared Function ReadValue(b As Buf) As Object
        Dim type = b.U8()
        Select Case type
            Case &H1F : Return DBNull.Value                                   ' NULL
            Case &H30 : Return CLng(b.U8())                                   ' TINYINT
            Case &H32 : Return CLng(b.U8())                                   ' BIT
            Case &H34 : Return CLng(BitConverter.ToInt16(b.Bytes(2), 0))      ' SMALLINT
            Case &H38 : Return CLng(b.I32())                                  ' INT
            Case &H7F : Return b.I64()                                        ' BIGINT
            Case &H3B : Return CDbl(BitConverter.ToSingle(b.Bytes(4), 0))     ' REAL
            Case &H3E : Return BitConverter.ToDouble(b.Bytes(8), 0)           ' FLOAT
            Case &H3D : Return ToDateTime(b.Bytes(8))                         ' DATETIME
            Case &H26, &H68, &H6D, &H6F, &H24                                 ' INTN BITN FLTN DATETIMN GUID
                b.U8()
                Dim n = b.U8()
                If n = 0 Then Return DBNull.Value
                Dim v = b.Bytes(n)
                Select Case type
                    Case &H26, &H68
                        Dim x As Long = 0
                        For i = n - 1 To 0 Step -1 : x = (x << 8) Or v(i) : Next
                        If n < 8 AndAlso type = &H26 AndAlso n > 1 AndAlso (v(n - 1) And &H80) <> 0 Then x -= 1L << (8 * n)
                        Return x
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(v, 0)), BitConverter.ToDouble(v, 0))
                    Case &H6F : Return ToDateTime(v)
                    Case Else : Return New Guid(v).ToString()
                End Select
            Case &H6A, &H6C                                                   ' DECIMALN NUMERICN
                b.U8() : b.U8()
                Dim scale = b.U8(), n = b.U8()
                If n = 0 Then Return DBNull.Value
                Dim sign = b.U8()
                Dim mag = b.Bytes(n - 1)
                ' DECIMAL and NUMERIC values are turned into Double, so digits beyond its
                ' precision are lost, where SQL Server keeps the exact decimal.
                Dim big As New System.Numerics.BigInteger(mag, isUnsigned:=True)
                Dim d = CDbl(big) / Math.Pow(10, scale)
                Return If(sign = 0, -d, d)
            Case &H28, &H2A                                                   ' DATEN DATETIME2N
                Dim scale = If(type = &H2A, b.U8(), CByte(0))
                Dim n = b.U8()
                If n = 0 Then Return DBNull.Value
                Dim v = b.Bytes(n)
                Dim timeLen = n - 3
                Dim units As Long = 0
                For i = timeLen - 1 To 0 Step -1 : units = (units << 8) Or v(i) : Next
                Dim days = v(timeLen) Or (CInt(v(timeLen + 1)) << 8) Or (CInt(v(timeLen + 2)) << 16)
                Return New DateTime(1, 1, 1).AddDays(days).AddTicks(CLng(units * Math.Pow(10, 7 - scale)))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD                           ' (N)(VAR)CHAR, (VAR)BINARY
                Dim maxLen = b.U16()
                Dim isChar = type <> &HA5 AndAlso type <> &HAD
                If isChar Then b.Bytes(5)
                Dim v As Byte()
                If maxLen = &HFFFF Then
                    v = ReadPlp(b)
                Else
                    Dim n = b.U16()
                    v = If(n = &HFFFF, Nothing, b.Bytes(n))
                End If
                If v Is Nothing Then Return DBNull.Value
                If type = &HE7 OrElse type = &HEF Then Return Encoding.Unicode.GetString(v)
                If isChar Then Return Encoding.Latin1.GetString(v)
                Return v
            Case &H63, &H23, &H22                                             ' NTEXT TEXT IMAGE
                b.U32()
                If type <> &H22 Then b.Bytes(5)
                Dim n = b.I32()
                If n = -1 Then Return DBNull.Value
                Dim v = b.Bytes(n)
                If type = &H63 Then Return Encoding.Unicode.GetString(v)
                If type = &H23 Then Return Encoding.Latin1.GetString(v)
                Return v
            Case Else
                ' Other parameter types, such as MONEY, SMALLDATETIME, TIME, DATETIMEOFFSET or
                ' table-valued parameters, fail the whole request here, though SQL Server accepts
                ' them.
                Throw New NotSupportedException("SqlServerStandIn: parameter type 0x" & type.ToString("X2") & " is not supported.")
        End Select
    End Function

    Private Shared Function ReadPlp(b As Buf) As Byte()
        Dim total = b.U64()
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n = CInt(b.U32())
            If n = 0 Then Exit Do
            ms.Write(b.Bytes(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function

    ' DATETIME: days since 1900-01-01, then 1/300 seconds since midnight.
    Private Shared Function ToDateTime(v As Byte()) As DateTime
        Dim days = BitConverter.ToInt32(v, 0)
        Dim ticks = BitConverter.ToUInt32(v, 4)
        Return New DateTime(1900, 1, 1).AddDays(days).AddTicks(CLng(Math.Round(ticks * 10000000.0 / 300)))
    End Function

End Class
