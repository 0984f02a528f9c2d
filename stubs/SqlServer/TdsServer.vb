' Stand-in for Microsoft SQL Server, written for MainApp's tests and trials: it is NOT the real server.
' A small TDS server (the protocol System.Data.SqlClient speaks) in front of a SQLite file: each statement
' goes to SQLite through Mono.Data.Sqlite and its rows come back as TDS tokens. Any user and password is
' accepted; no encryption, MARS or transactions. The SQL is SQLite's, except that quoted dates 'dd/mm/yyyy'
' (day first, as for a Spanish login) become 'yyyy-mm-dd', the form dates are stored in (src/schema.sql).
Imports System.Net
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Module Program
    ' SqlServerStandIn.exe DATABASE.db [PORT]: serves the SQLite file on 127.0.0.1:PORT (1433) until killed.
    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: SqlServerStandIn.exe DATABASE.db [PORT]")
            Environment.Exit(2)
        End If
        Dim port = New TdsServer(args(0)).Start(If(args.Length > 1, Integer.Parse(args(1)), 1433))
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:{0} (SQLite file {1})", port, args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

Public Class TdsServer
    ' TDS data types, tokens and DONE status bits.
    Private Const NVarChar As Byte = &HE7, IntN As Byte = &H26, BitN As Byte = &H68, FltN As Byte = &H6D,
                  DateTimeN As Byte = &H6F, DecimalN As Byte = &H6A
    Private Const DoneToken As Byte = &HFD, DoneProc As Byte = &HFE, DoneInProc As Byte = &HFF
    Private Const DoneMore = &H1, DoneError = &H2, DoneCount = &H10, DoneAttention = &H20, SelectCmd = &HC1
    ' Decimals go out as DECIMAL(38,10).
    Private Const DecScale As Byte = 10, ScaleFactor As Decimal = 10000000000D
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Epoch As New DateTime(1900, 1, 1)
    Private Shared ReadOnly DateLiteral As New Regex(
        "'(?:(\d{1,2})/(\d{1,2})/(\d{4})|(\d{4})-(\d\d)-(\d\d))(?:[ T](\d{1,2}):(\d\d)(?::(\d\d)(?:\.\d+)?)?)?'")
    Private Shared ReadOnly IsoDate As New Regex("^\d{4}-\d\d-\d\d( [\d:.]+)?$")

    Private ReadOnly _db As SqliteConnection
    Private ReadOnly _clients As New List(Of TcpClient)
    Private _listener As TcpListener
    Private _lastSpid As Integer = 50

    ' Serves the SQLite database in databaseFile (created if missing) once started.
    Public Sub New(databaseFile As String)
        _db = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = databaseFile}.ConnectionString)
    End Sub

    ' Listens on 127.0.0.1:port (0 = any free port) on background threads; returns the port bound.
    Public Function Start(port As Integer) As Integer
        _db.Open()
        _listener = New TcpListener(IPAddress.Loopback, port)
        _listener.Start()
        Call New Thread(AddressOf AcceptClients) With {.IsBackground = True}.Start()
        Return CType(_listener.LocalEndpoint, IPEndPoint).Port
    End Function

    ' Stops listening, drops every open connection and closes the database.
    Public Sub [Stop]()
        _listener?.Stop()
        SyncLock _clients
            _clients.ForEach(Sub(c) c.Close())
        End SyncLock
        SyncLock _db
            _db.Close()
        End SyncLock
    End Sub

    Private Sub AcceptClients()
        Try
            Do
                Dim client = _listener.AcceptTcpClient()
                client.NoDelay = True   ' answers go out packet by packet
                SyncLock _clients : _clients.Add(client) : End SyncLock
                Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
            Loop
        Catch ex As Exception
            ' Stop() was called.
        End Try
    End Sub

    ' One thread per connection: read a request message, answer it, until the client leaves.
    Private Sub Serve(client As TcpClient)
        Dim spid = Interlocked.Increment(_lastSpid), packetSize = 4096
        Try
            Dim stream = client.GetStream(), reader As New BinaryReader(stream)
            Do
                Dim type As Byte, message = ReadMessage(reader, type)
                If message Is Nothing Then Exit Do
                Dim w As New BinaryWriter(New MemoryStream()), newPacketSize = packetSize
                Select Case type
                    Case 18 : PreLogin(w, spid)
                    Case 16 : newPacketSize = Login(message, w)
                    Case 1   ' SQL batch: ALL_HEADERS, then the text
                        Dim skip = BitConverter.ToInt32(message, 0)
                        Execute(Encoding.Unicode.GetString(message, skip, message.Length - skip), Nothing, w, DoneToken, False)
                    Case 3 : Rpc(message, w)
                    Case 6 : Done(w, DoneToken, DoneAttention)
                    Case Else
                        ErrorToken(w, "TDS message type " & type & " (e.g. transactions) is not supported by the stand-in")
                        Done(w, DoneToken, DoneError)
                End Select
                Send(stream, CType(w.BaseStream, MemoryStream).ToArray(), packetSize, spid)
                packetSize = newPacketSize
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
            ' The client went away.
        Catch ex As Exception
            Console.Error.WriteLine("connection {0} dropped: {1}", spid, ex)
        Finally
            client.Close()
            SyncLock _clients : _clients.Remove(client) : End SyncLock
        End Try
    End Sub

    ' Reads the packets of one request message (any status, e.g. RESETCONNECTION, will do); Nothing at the end.
    Private Shared Function ReadMessage(r As BinaryReader, ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Do
            Dim header = r.ReadBytes(8)
            If header.Length < 8 Then Return Nothing
            type = header(0)
            Dim length = header(2) * 256 + header(3) - 8, data = r.ReadBytes(length)
            If data.Length < length Then Return Nothing
            body.Write(data, 0, length)
            If (header(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    ' Sends an answer as tabular-result packets (type 4) no larger than packetSize.
    Private Shared Sub Send(s As Stream, data As Byte(), packetSize As Integer, spid As Integer)
        Dim offset = 0, id = 1
        Do
            Dim n = Math.Min(packetSize - 8, data.Length - offset)
            Dim packet(n + 7) As Byte   ' header: type, status (1 = last), length, SPID, packet number, window
            Array.Copy(New Byte() {4, If(offset + n >= data.Length, 1, 0), (n + 8) >> 8, (n + 8) And 255, (spid >> 8) And 255, spid And 255, id And 255, 0}, packet, 8)
            Array.Copy(data, offset, packet, 8, n)
            s.Write(packet, 0, packet.Length)
            offset += n : id += 1
        Loop While offset < data.Length
    End Sub

    ' PRELOGIN answer: VERSION, ENCRYPTION not supported, INSTOPT, THREADID, MARS off, terminator.
    Private Shared Sub PreLogin(w As BinaryWriter, spid As Integer)
        Dim options = {New Byte() {11, 0, 8, 52, 0, 0}, New Byte() {2}, New Byte() {0}, BitConverter.GetBytes(spid), New Byte() {0}}
        Dim offset = options.Length * 5 + 1
        For i = 0 To options.Length - 1   ' option i: big-endian offset and length of its data
            w.Write(New Byte() {i, offset >> 8, offset And 255, 0, options(i).Length})
            offset += options(i).Length
        Next
        w.Write(CByte(&HFF))
        For Each opt In options : w.Write(opt) : Next
    End Sub

    ' LOGIN7: any user and password will do. Takes the database and packet size asked for; returns the latter.
    Private Shared Function Login(message As Byte(), w As BinaryWriter) As Integer
        Dim packetSize = BitConverter.ToInt32(message, 8)
        If packetSize < 512 OrElse packetSize > 32768 Then packetSize = 4096
        Dim database = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), 2 * BitConverter.ToUInt16(message, 70))
        EnvChange(w, 1, If(database = "", "master", database), "master")
        Dim start = BeginToken(w, &HE3)   ' ENVCHANGE SQL collation: the client needs it for string parameters
        w.Write(New Byte() {7, 5}) : w.Write(Collation) : w.Write(CByte(0))
        EndToken(w, start)
        start = BeginToken(w, &HAD)       ' LOGINACK: T-SQL, TDS 7.4, server 11.0.2100
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        BVarChar(w, "Microsoft SQL Server") : w.Write(New Byte() {11, 0, 8, 52})
        EndToken(w, start)
        EnvChange(w, 4, packetSize.ToString(CultureInfo.InvariantCulture), "4096")
        Done(w, DoneToken, 0)
        Return packetSize
    End Function

    ' RPC: sp_executesql (proc id 10 or by name) with its statement, declarations and named parameters. One RPC
    ' per request: SqlClient batches RPCs only for SqlDataAdapter.Update with an UpdateBatchSize other than 1.
    Private Sub Rpc(message As Byte(), w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(message)), ok = False
        r.BaseStream.Position = BitConverter.ToInt32(message, 0)   ' skip ALL_HEADERS
        Try
            Dim nameLength = r.ReadUInt16()
            Dim name = If(nameLength = &HFFFF, "#" & r.ReadUInt16(), Encoding.Unicode.GetString(r.ReadBytes(2 * nameLength)))
            If name <> "#10" AndAlso Not name.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException("procedure " & name & " is not supported by the stand-in")
            End If
            r.ReadUInt16()   ' option flags
            Dim values As New List(Of Object), parameters As New List(Of SqliteParameter)
            While r.BaseStream.Position < message.Length
                Dim paramName = Encoding.Unicode.GetString(r.ReadBytes(2 * r.ReadByte()))
                r.ReadByte()   ' status flags (output parameters are not supported)
                values.Add(ReadValue(r))
                If values.Count > 2 Then parameters.Add(New SqliteParameter(paramName, ToSqlite(values.Last())))
            End While
            ok = Execute(CStr(values(0)), parameters, w, DoneInProc, True)
        Catch ex As Exception   ' unsupported procedure or parameter type, malformed request
            ErrorToken(w, ex.Message)
        End Try
        w.Write(CByte(&H79)) : w.Write(0)   ' RETURNSTATUS 0
        Done(w, DoneProc, If(ok, 0, DoneError))
    End Sub

    ' Runs a text of one or more statements in SQLite and writes COLMETADATA, ROWs and DONE for each result,
    ' then a closing DONE (token doneKind) with the rows affected, or an ERROR; returns False on error.
    Private Function Execute(text As String, parameters As List(Of SqliteParameter), w As BinaryWriter,
                             doneKind As Byte, more As Boolean) As Boolean
        Dim status = If(more, DoneMore, 0), count = 0, results = 0
        Try
            SyncLock _db
                Using cmd = _db.CreateCommand()
                    cmd.CommandText = DateLiteral.Replace(text, AddressOf IsoDateLiteral)
                    parameters?.ForEach(Sub(p) cmd.Parameters.Add(p))
                    Using reader = cmd.ExecuteReader()
                        Do
                            If reader.FieldCount > 0 Then
                                Done(w, doneKind, DoneMore Or DoneCount, SelectCmd, WriteResult(reader, w))
                                results += 1
                            End If
                        Loop While reader.NextResult()
                        count = reader.RecordsAffected
                    End Using
                End Using
            End SyncLock
            ' SQLite counts 0 rows affected for plain SELECTs: no count then, as SQL Server.
            If count > 0 OrElse results = 0 Then status = status Or DoneCount
        Catch ex As Exception   ' SQLite errors, values that do not convert
            ErrorToken(w, ex.Message.Replace("SQLite error" & vbCrLf, "").Replace(vbCrLf, ": "))
            status = status Or DoneError
        End Try
        Done(w, doneKind, status, 0, count)
        Return (status And DoneError) = 0
    End Function

    ' Quoted 'd/m/yyyy' (day first) or 'yyyy-mm-dd', optional time, as 'yyyy-mm-dd' or 'yyyy-mm-dd hh:mm:ss'.
    Private Shared Function IsoDateLiteral(m As Match) As String
        Dim g = Function(i As Integer) If(m.Groups(i).Success, Integer.Parse(m.Groups(i).Value), 0)
        Try
            Dim d = If(m.Groups(1).Success, New DateTime(g(3), g(2), g(1)), New DateTime(g(4), g(5), g(6)))
            Return "'" & DateText(d.Add(New TimeSpan(g(7), g(8), g(9)))) & "'"   ' (fractions of a second are dropped)
        Catch ex As ArgumentOutOfRangeException
            Return m.Value   ' not a date after all, e.g. '31/02/2024'
        End Try
    End Function

    Private Shared Function DateText(d As DateTime) As String
        Return d.ToString(If(d.TimeOfDay.Ticks = 0, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture)
    End Function

    ' Parameter values as SQLite stores them: dates (also strings 'dd/mm/yyyy') as 'yyyy-mm-dd', booleans as 0/1.
    Private Shared Function ToSqlite(v As Object) As Object
        If TypeOf v Is DateTime Then Return DateText(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        Dim s = TryCast(v, String), m = DateLiteral.Match("'" & s & "'")
        Return If(s IsNot Nothing AndAlso m.Length = s.Length + 2, IsoDateLiteral(m).Trim("'"c), v)
    End Function

    ' Reads a parameter's TYPE_INFO and value (DBNull for NULL): the nullable types (INTN, not INT4) that
    ' SqlClient sends for String, Integer, Long, Short, Byte, Boolean, Double, Single, Decimal, DateTime.
    Private Shared Function ReadValue(r As BinaryReader) As Object
        Dim type = r.ReadByte(), scale = 0, data As Byte()
        If {IntN, BitN, FltN, DateTimeN, DecimalN, &H6C}.Contains(type) Then
            r.ReadByte()   ' max length, then precision and scale for DECIMAL/NUMERIC
            If type = DecimalN OrElse type = &H6C Then r.ReadByte() : scale = r.ReadByte()
            Dim length = r.ReadByte()
            If length = 0 Then Return DBNull.Value
            data = r.ReadBytes(length)
        ElseIf {&HE7, &HEF, &HA7, &HAF, &H63}.Contains(type) Then   ' (N)VARCHAR, (N)CHAR, NTEXT
            Dim isLong = type = &H63   ' SqlClient sends statements over 4000 characters as NTEXT
            Dim max = If(isLong, r.ReadInt32(), r.ReadUInt16())
            r.ReadBytes(5)   ' collation
            If max = &HFFFF AndAlso Not isLong Then
                data = ReadPlp(r)
            Else
                Dim n = If(isLong, r.ReadInt32(), CInt(r.ReadUInt16()))
                data = If(n = -1 OrElse (n = &HFFFF AndAlso Not isLong), Nothing, r.ReadBytes(n))
            End If
            If data Is Nothing Then Return DBNull.Value
            Return If(type = &HA7 OrElse type = &HAF, Encoding.GetEncoding(1252), Encoding.Unicode).GetString(data)
        Else
            Throw New NotSupportedException(String.Format("parameter type 0x{0:X2} is not supported by the stand-in", type))
        End If
        Select Case type
            Case IntN : Return If(data.Length = 1, data(0), If(data.Length = 2, BitConverter.ToInt16(data, 0), If(data.Length = 4, BitConverter.ToInt32(data, 0), BitConverter.ToInt64(data, 0))))
            Case BitN : Return data(0) <> 0
            Case FltN : Return If(data.Length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
            Case DateTimeN   ' days since 1900-01-01, 1/300 seconds since midnight
                Return Epoch.AddDays(BitConverter.ToInt32(data, 0)).AddTicks(BitConverter.ToUInt32(data, 4) * 100000L \ 3)
            Case Else        ' DECIMAL/NUMERIC: sign byte, then the unscaled magnitude
                Dim magnitude(data.Length - 1) As Byte   ' one spare zero byte keeps the BigInteger positive
                Array.Copy(data, 1, magnitude, 0, data.Length - 1)
                Return If(data(0) = 0, -1, 1) * CDbl(New BigInteger(magnitude)) / 10 ^ scale
        End Select
    End Function

    Private Shared Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim data As New MemoryStream()
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Return data.ToArray()
            data.Write(r.ReadBytes(n), 0, n)
        Loop
    End Function

    ' COLMETADATA and ROW tokens for the reader's current result (all rows read first); returns the row count.
    Private Shared Function WriteResult(reader As SqliteDataReader, w As BinaryWriter) As Integer
        Dim n = reader.FieldCount, rows As New List(Of Object())
        While reader.Read()
            Dim row(n - 1) As Object
            For i = 0 To n - 1 : row(i) = reader.GetValue(i) : Next
            rows.Add(row)
        End While
        Dim types(n - 1) As Byte, sizes(n - 1) As Integer
        w.Write(CByte(&H81)) : w.Write(CUShort(n))
        For i = 0 To n - 1
            Dim column = i, declared = If(reader.GetDataTypeName(i), "").ToUpperInvariant()
            Dim values = rows.Select(Function(row) row(column)).Where(Function(v) Not IsDBNull(v)).ToList()
            types(i) = ColumnType(declared, values)
            w.Write(0) : w.Write(CUShort(1)) : w.Write(types(i))   ' user type, flags (nullable), type
            Select Case types(i)
                Case NVarChar   ' NVARCHAR(4000), or NVARCHAR(MAX) for longer values
                    sizes(i) = If(values.Any(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture).Length > 4000), &HFFFF, 8000)
                    w.Write(CUShort(sizes(i))) : w.Write(Collation)
                Case DecimalN : w.Write(New Byte() {17, 38, DecScale})
                Case IntN   ' INT, or BIGINT if so declared or needed
                    sizes(i) = If(declared.StartsWith("BIGINT") OrElse values.Any(Function(v) Math.Abs(Convert.ToInt64(v)) > Integer.MaxValue), 8, 4)
                    w.Write(CByte(sizes(i)))
                Case Else : w.Write(CByte(8))
            End Select
            BVarChar(w, reader.GetName(i))
        Next
        For Each row In rows
            w.Write(CByte(&HD1))
            For i = 0 To n - 1 : WriteValue(w, types(i), sizes(i), row(i)) : Next
        Next
        Return rows.Count
    End Function

    ' TDS type of a column: by its declared type in SQLite, else (computed columns) by its non-null values.
    Private Shared Function ColumnType(declared As String, values As List(Of Object)) As Byte
        Dim has = Function(words As String) words.Split(" "c).Any(Function(word) declared.Contains(word))
        If has("CHAR TEXT CLOB") Then Return NVarChar
        If has("DATE TIME") Then Return DateTimeN
        If has("DEC NUMERIC MONEY") Then Return DecimalN
        If has("INT") Then Return IntN
        If has("FLOAT REAL DOUBLE") Then Return FltN
        If values.Count = 0 Then Return NVarChar
        If values.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Boolean) Then Return IntN
        ' SUM, AVG... of DECIMAL columns (which SQLite stores as REAL) are decimal in SQL Server.
        If values.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double AndAlso Math.Abs(CDbl(v)) < 1.0E+18) Then Return DecimalN
        If values.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return FltN
        If values.All(Function(v) IsoDate.IsMatch(v.ToString())) Then Return DateTimeN   ' e.g. MAX([Posting Date])
        Return NVarChar
    End Function

    Private Shared Sub WriteValue(w As BinaryWriter, type As Byte, size As Integer, v As Object)
        If IsDBNull(v) Then   ' a zero length, or NVARCHAR's own NULL length
            If type <> NVarChar Then w.Write(CByte(0)) Else If size = &HFFFF Then w.Write(ULong.MaxValue) Else w.Write(UShort.MaxValue)
            Return
        End If
        Select Case type
            Case NVarChar
                Dim data = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
                If size = &HFFFF Then   ' PLP: total length, one chunk, terminator
                    w.Write(CLng(data.Length))
                    If data.Length > 0 Then w.Write(data.Length) : w.Write(data)
                    w.Write(0)
                Else
                    w.Write(CUShort(data.Length)) : w.Write(data)
                End If
            Case IntN
                w.Write(CByte(size))
                If size = 4 Then w.Write(Convert.ToInt32(v)) Else w.Write(Convert.ToInt64(v))
            Case FltN
                w.Write(CByte(8)) : w.Write(Convert.ToDouble(v))
            Case DateTimeN   ' days since 1900-01-01, then 1/300 seconds since midnight
                Dim d = If(TypeOf v Is DateTime, CDate(v), DateTime.Parse(v.ToString(), CultureInfo.InvariantCulture))
                w.Write(CByte(8)) : w.Write((d.Date - Epoch).Days) : w.Write(CInt(d.TimeOfDay.Ticks * 3 \ 100000))
            Case DecimalN    ' sign, then the value times 10^10 as a 16-byte integer (values up to 7.9E+18)
                Dim d = Math.Round(Convert.ToDecimal(v, CultureInfo.InvariantCulture), DecScale)
                Dim units = New BigInteger(Math.Abs(d) * ScaleFactor).ToByteArray(), data(15) As Byte
                Array.Copy(units, data, Math.Min(units.Length, 16))
                w.Write(CByte(17)) : w.Write(CByte(If(d < 0, 0, 1))) : w.Write(data)
        End Select
    End Sub

    ' A token with a 2-byte length: BeginToken, its content, then EndToken fills in the length.
    Private Shared Function BeginToken(w As BinaryWriter, token As Byte) As Long
        w.Write(token) : w.Write(CUShort(0))
        Return w.BaseStream.Position
    End Function

    Private Shared Sub EndToken(w As BinaryWriter, start As Long)
        Dim position = w.BaseStream.Position
        w.BaseStream.Position = start - 2
        w.Write(CUShort(position - start))
        w.BaseStream.Position = position
    End Sub

    Private Shared Sub EnvChange(w As BinaryWriter, type As Byte, newValue As String, oldValue As String)
        Dim start = BeginToken(w, &HE3)
        w.Write(type) : BVarChar(w, newValue) : BVarChar(w, oldValue)
        EndToken(w, start)
    End Sub

    ' ERROR token: number 50000, class 16, so that the client throws a SqlException with this message.
    Private Shared Sub ErrorToken(w As BinaryWriter, message As String)
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        Dim start = BeginToken(w, &HAA)
        w.Write(50000) : w.Write(New Byte() {1, 16}) : w.Write(CUShort(message.Length)) : w.Write(Encoding.Unicode.GetBytes(message))
        BVarChar(w, "SqlServerStandIn") : BVarChar(w, "") : w.Write(1)
        EndToken(w, start)
    End Sub

    Private Shared Sub Done(w As BinaryWriter, token As Byte, status As Integer, Optional command As Integer = 0, Optional count As Long = 0)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(command)) : w.Write(count)
    End Sub

    Private Shared Sub BVarChar(w As BinaryWriter, s As String)
        If s.Length > 255 Then s = s.Substring(0, 255)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub
End Class
