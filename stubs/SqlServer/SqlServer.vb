' STAND-IN for Microsoft SQL Server and, through FreeTDS's ODBC driver, for the Visual FoxPro
' tables of the accounting program, neither of which can be had here. A TDS server on 127.0.0.1
' (port in App.config) for SqlClient and FreeTDS: pre-login without encryption, login, SQL
' batches and RPC calls (sp_executesql and stored procedures), answered from in-memory SQLite
' databases through Mono.Data.Sqlite. "szamla" is the MS SQL database; "foxpro" holds the FoxPro
' tables, and for it the FoxPro SQL is read as FoxPro does: [...] is a string, left() and right()
' take the ends of a string. Both are seeded from seed.sql; a stored procedure runs procs\NAME.sql.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' Accepts each TDS connection on its own background thread. Serve reads one client message at a
''' time and answers pre-login and login itself. It hands SQL batches and RPC calls to Run, which
''' executes them under a lock on the SQLite database chosen at login and writes the result sets
''' back as tokens. Statements are executed by SQLite, so T-SQL syntax that SQLite lacks fails with
''' SQLite's message, unlike SQL Server.
''' </summary>
Module SqlServer
    Private ReadOnly databases As New Dictionary(Of String, SqliteConnection)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Latin As Encoding = Encoding.GetEncoding(1252)
    ' SQL_Latin1_General_CP1_CI_AS
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main()
        Dim home As String = AppDomain.CurrentDomain.BaseDirectory
        For Each name As String In {"szamla", "foxpro"}
            Dim con As New SqliteConnection("Data Source=:memory:")
            con.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(home, "seed.sql")), con)
                cmd.ExecuteNonQuery()
            End Using
            databases(name) = con
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(System.Configuration.ConfigurationManager.AppSettings("Port")))
        listener.Start()
        Console.WriteLine("SqlServer: " & listener.LocalEndpoint.ToString())
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Call New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
        Loop
    End Sub

    ''' <summary>One connection: messages in, token streams out, until the client closes it.</summary>
    Private Sub Serve(ByVal client As TcpClient)
        Using stream As NetworkStream = client.GetStream()
            Dim db As String = "szamla"
            Do
                Dim type As Byte
                Dim msg As Byte() = ReadMessage(stream, type)
                If msg Is Nothing Then Return
                Dim reply As New MemoryStream()
                Dim w As New BinaryWriter(reply, Encoding.Unicode)
                Select Case type
                    Case &H12 ' pre-login: version, encryption not supported, instance, thread, no MARS
                        w.Write(New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF,
                                            15, 0, 7, &HD0, 0, 0, 2, 0, 0, 0, 0, 0, 0})
                    ' Any login name and password are accepted without a check, unlike SQL Server;
                    ' a database other than szamla or foxpro is not refused here but only when the
                    ' first statement runs.
                    Case &H10 ' login7: the database is at offset 68
                        Dim dbName As String = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), BitConverter.ToUInt16(msg, 70) * 2)
                        If dbName <> "" Then db = dbName
                        Dim name As Byte() = Encoding.Unicode.GetBytes("SqlServer stand-in")
                        w.Write(CByte(&HAD))
                        w.Write(CUShort(10 + name.Length))
                        w.Write(CByte(1))
                        w.Write(msg.Skip(4).Take(4).Reverse().ToArray())
                        w.Write(CByte(name.Length \ 2))
                        w.Write(name)
                        w.Write(New Byte() {15, 0, 7, &HD0})
                        EnvChange(w, 1, BVarChar(db), BVarChar("master"))
                        EnvChange(w, 7, New Byte() {5}.Concat(Collation).ToArray(), {0})
                        Done(w, &HFD, 0, 0)
                    Case 1 ' SQL batch after the ALL_HEADERS
                        Dim skip As Integer = BitConverter.ToInt32(msg, 0)
                        Run(w, db, Encoding.Unicode.GetString(msg, skip, msg.Length - skip), New List(Of SqliteParameter), False)
                    Case 3
                        RunRpc(w, db, msg)
                    ' Nothing is begun, committed or rolled back for a transaction request, unlike
                    ' SQL Server.
                    Case Else ' attention, transaction manager: acknowledged
                        Done(w, &HFD, If(type = 6, &H20, 0), 0)
                End Select
                WriteMessage(stream, reply.ToArray())
            Loop
        End Using
    End Sub

    Private Function ReadExactly(ByVal stream As Stream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim read As Integer = 0
        While read < count
            Dim n As Integer = stream.Read(buffer, read, count - read)
            If n = 0 Then Return Nothing
            read += n
        End While
        Return buffer
    End Function

    ''' <summary>The payload of one message, its packets joined; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim payload As New MemoryStream()
        Do
            Dim header As Byte() = ReadExactly(stream, 8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim body As Byte() = ReadExactly(stream, (header(2) * 256 + header(3)) - 8)
            If body Is Nothing Then Return Nothing
            payload.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return payload.ToArray()
        Loop
    End Function

    ''' <summary>The reply as tabular-result packets of at most 4096 bytes.</summary>
    Private Sub WriteMessage(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0
        Dim packet As Byte = 1
        Do
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, packet, 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packet = CByte((packet + 1) Mod 256)
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    Private Function BVarChar(ByVal s As String) As Byte()
        Return New Byte() {CByte(s.Length)}.Concat(Encoding.Unicode.GetBytes(s)).ToArray()
    End Function

    Private Sub EnvChange(ByVal w As BinaryWriter, ByVal kind As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + newValue.Length + oldValue.Length))
        w.Write(kind)
        w.Write(newValue)
        w.Write(oldValue)
    End Sub

    Private Sub Done(ByVal w As BinaryWriter, ByVal token As Byte, ByVal status As Integer, ByVal rows As Long)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(&HC1))
        w.Write(rows)
    End Sub

    ''' <summary>An RPC call: sp_executesql (its statement, then its parameters) or a procedure of procs\.</summary>
    Private Sub RunRpc(ByVal w As BinaryWriter, ByVal db As String, ByVal msg As Byte())
        Dim r As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
        r.BaseStream.Position = BitConverter.ToInt32(msg, 0)
        Dim nameLength As Integer = r.ReadUInt16()
        Dim procName As String = Nothing
        If nameLength = &HFFFF Then
            r.ReadUInt16() ' procedure id: 10 is sp_executesql
        Else
            procName = Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2))
        End If
        r.ReadUInt16() ' option flags
        Dim values As New List(Of SqliteParameter)
        While r.BaseStream.Position < msg.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte() ' status flags
            values.Add(New SqliteParameter(name, ReadValue(r)))
        End While
        Dim sql As String
        If procName Is Nothing Then
            sql = CStr(values(0).Value)
            values.RemoveRange(0, Math.Min(2, values.Count))
        Else
            Dim file As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "procs", procName.Split("."c).Last().Trim("["c, "]"c) & ".sql")
            If Not IO.File.Exists(file) Then
                Fail(w, "Could not find stored procedure '" & procName & "'.", &HFE)
                Return
            End If
            sql = IO.File.ReadAllText(file)
        End If
        Run(w, db, sql, values, True)
    End Sub

    ''' <summary>A parameter value by its TYPE_INFO: integers, floats, bits and character types.</summary>
    Private Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D ' INTN, BITN, FLTN
                r.ReadByte()
                Dim length As Integer = r.ReadByte()
                Dim data As Byte() = r.ReadBytes(length)
                If length = 0 Then Return DBNull.Value
                If type = &H6D Then Return If(length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
                Dim value As Long = 0
                For i As Integer = length - 1 To 0 Step -1
                    value = value * 256 + data(i)
                Next
                Return If(length = 8 OrElse value < (1L << (length * 8 - 1)), value, value - (1L << (length * 8)))
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim max As Integer = r.ReadUInt16()
                r.ReadBytes(5)
                Dim data As Byte()
                If max = &HFFFF Then ' PLP chunks
                    If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                    Dim all As New MemoryStream()
                    Dim chunk As Integer = r.ReadInt32()
                    While chunk > 0
                        all.Write(r.ReadBytes(chunk), 0, chunk)
                        chunk = r.ReadInt32()
                    End While
                    data = all.ToArray()
                Else
                    Dim length As Integer = r.ReadUInt16()
                    If length = &HFFFF Then Return DBNull.Value
                    data = r.ReadBytes(length)
                End If
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Latin).GetString(data)
            Case Else
                Throw New NotSupportedException("TDS parameter type 0x" & type.ToString("X2"))
        End Select
    End Function

    ''' <summary>FoxPro's SQL as SQLite reads it: [text] as 'text' unless a table name follows FROM or JOIN, left() and right() by substr().</summary>
    Public Function FoxProSql(ByVal sql As String) As String
        sql = Regex.Replace(sql, "(?<!\b(?:FROM|JOIN)\s*)\[([^\]]*)\]", Function(m) "'" & m.Groups(1).Value.Replace("'", "''") & "'", RegexOptions.IgnoreCase)
        ' Only calls whose two arguments hold no parentheses or commas are rewritten, so
        ' left(trim(x),3) reaches SQLite unchanged, whereas FoxPro takes any expression there.
        sql = Regex.Replace(sql, "\bleft\s*\(([^(),]+),([^(),]+)\)", "substr($1,1,$2)", RegexOptions.IgnoreCase)
        Return Regex.Replace(sql, "\bright\s*\(([^(),]+),([^(),]+)\)", "substr($1,-($2))", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>Runs the SQL and writes each result set; an error of SQLite goes back as an error token.</summary>
    Private Sub Run(ByVal w As BinaryWriter, ByVal db As String, ByVal sql As String, ByVal values As List(Of SqliteParameter), ByVal rpc As Boolean)
        Dim con As SqliteConnection = Nothing
        If Not databases.TryGetValue(db, con) Then
            Fail(w, "Cannot open database """ & db & """ requested by the login.", &HFD)
            Return
        End If
        If db.Equals("foxpro", StringComparison.OrdinalIgnoreCase) Then sql = FoxProSql(sql)
        ' A batch that starts with SET is answered as done without running any of it, including
        ' statements after the SET, whereas SQL Server executes them all.
        If sql.TrimStart().StartsWith("SET ", StringComparison.OrdinalIgnoreCase) Then
            Done(w, &HFD, 0, 0)
            Return
        End If
        Dim results As New List(Of Tuple(Of String(), List(Of Object())))
        Try
            SyncLock con
                Using cmd As New SqliteCommand(sql, con)
                    cmd.Parameters.AddRange(values.ToArray())
                    Using reader As SqliteDataReader = cmd.ExecuteReader()
                        Do
                            If reader.FieldCount > 0 Then
                                Dim rows As New List(Of Object())
                                While reader.Read()
                                    Dim row(reader.FieldCount - 1) As Object
                                    reader.GetValues(row)
                                    rows.Add(row)
                                End While
                                results.Add(Tuple.Create(Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetName(i)).ToArray(), rows))
                            End If
                        Loop While reader.NextResult()
                    End Using
                End Using
            End SyncLock
        Catch ex As Exception
            Fail(w, ex.Message, If(rpc, &HFE, &HFD))
            Return
        End Try
        For Each result In results
            WriteResult(w, result.Item1, result.Item2)
            Done(w, If(rpc, &HFF, &HFD), &H10 Or If(rpc OrElse result IsNot results.Last(), 1, 0), result.Item2.Count)
        Next
        If rpc Then
            w.Write(CByte(&H79))
            ' The return status is always 0, whatever the procedure does.
            w.Write(0)
            Done(w, &HFE, 0, 0)
        ElseIf results.Count = 0 Then
            Done(w, &HFD, 0, 0)
        End If
    End Sub

    Private Sub Fail(ByVal w As BinaryWriter, ByVal message As String, ByVal doneToken As Byte)
        Dim text As Byte() = Encoding.Unicode.GetBytes(message)
        Dim server As Byte() = BVarChar("SqlServer")
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + text.Length + server.Length + 1 + 4))
        ' Every error has number 50000, state 1 and class 16, unlike SQL Server's specific
        ' numbers.
        w.Write(50000)
        w.Write(CByte(1))
        w.Write(CByte(16))
        w.Write(CUShort(message.Length))
        w.Write(text)
        w.Write(server)
        w.Write(CByte(0))
        w.Write(1)
        Done(w, doneToken, 2, 0)
    End Sub

    ''' <summary>Column metadata and rows: whole numbers as bigint, other numbers as float, the rest as nvarchar.</summary>
    Private Sub WriteResult(ByVal w As BinaryWriter, ByVal names As String(), ByVal rows As List(Of Object()))
        Dim kinds(names.Length - 1) As Byte
        w.Write(CByte(&H81))
        w.Write(CUShort(names.Length))
        For i As Integer = 0 To names.Length - 1
            Dim sample As Object = rows.Select(Function(r) r(i)).FirstOrDefault(Function(v) Not IsDBNull(v))
            ' Columns are typed by their first non-null value as bigint, float or nvarchar(4000),
            ' not by their declared type as SQL Server does; all-null or empty columns become
            ' nvarchar.
            kinds(i) = If(TypeOf sample Is Long OrElse TypeOf sample Is Integer, &H26, If(TypeOf sample Is Double OrElse TypeOf sample Is Decimal, &H6D, &HE7))
            w.Write(0)
            w.Write(CUShort(1))
            w.Write(kinds(i))
            If kinds(i) = &HE7 Then
                w.Write(CUShort(8000))
                w.Write(Collation)
            Else
                w.Write(CByte(8))
            End If
            w.Write(BVarChar(names(i)))
        Next
        For Each row As Object() In rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To names.Length - 1
                Dim v As Object = row(i)
                If kinds(i) = &HE7 Then
                    Dim data As Byte() = If(IsDBNull(v), Nothing, Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))
                    w.Write(CUShort(If(data Is Nothing, &HFFFF, data.Length)))
                    If data IsNot Nothing Then w.Write(data)
                ElseIf IsDBNull(v) Then
                    w.Write(CByte(0))
                Else
                    w.Write(CByte(8))
                    If kinds(i) = &H26 Then w.Write(Convert.ToInt64(v)) Else w.Write(Convert.ToDouble(v))
                End If
            Next
        Next
    End Sub
End Module
