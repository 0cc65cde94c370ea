' Stand-in for Microsoft SQL Server: one client connection. It answers TDS requests (pre-login,
' login, SQL batches, RPC, transaction-manager requests, attention) and runs the client's T-SQL on
' the database's SQLite file, translating what SQLite lacks.
Imports System.Net.Sockets

Public Class Session
    Private ReadOnly _client As TcpClient
    Private _tds As TdsChannel
    Private _db As SqliteConnection
    Private _inTransaction As Boolean
    Private _transactionId As Long
    Private _noCount As Boolean
    Public ReadOnly Spid As Integer
    Public DatabaseName As String
    Public HostName As String = ""
    Public ProgramName As String = ""
    Public NetAddress As String = ""
    Public LoginTime As Date = Now
    Public LastBatch As Date = Now
    Public LastError As String

    Private Shared ReadOnly Opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    Public Sub New(client As TcpClient, spid As Integer)
        _client = client
        Me.Spid = spid
    End Sub

    ''' <summary>Opens the database's file, master attached, as this session's current database.</summary>
    Public Sub Use(name As String)
        _db?.Dispose()
        _db = Open(AttachedFile(name))
        If Not String.Equals(name, "master", StringComparison.OrdinalIgnoreCase) Then
            Exec(_db, "ATTACH DATABASE @p0 AS master", MasterFile)
        End If
        DatabaseName = name
    End Sub

    Public Sub Close()
        Kill()
        _db?.Dispose()
        _db = Nothing
    End Sub

    Public Sub Kill()
        SyncLock Lock
            Sessions.Remove(Me)
        End SyncLock
        _client?.Close()
    End Sub

    ''' <summary>False once the client has closed its end, before this session's thread has seen it.</summary>
    Public ReadOnly Property Connected As Boolean
        Get
            Try
                Return Not (_client.Client.Poll(0, SelectMode.SelectRead) AndAlso _client.Available = 0)
            Catch ex As ObjectDisposedException
                Return False
            End Try
        End Get
    End Property

    Public Sub Run()
        Try
            _tds = New TdsChannel(_client.GetStream())
            ' SQL Server fills net_address with the client network card's MAC address, but here it
            ' holds the client's TCP port written as 12 hex digits.
            NetAddress = CType(_client.Client.RemoteEndPoint, Net.IPEndPoint).Port.ToString("X12")
            Do
                Dim type As Byte, status As Byte
                Dim msg = _tds.Read(type, status)
                If msg Is Nothing Then Exit Do
                LastBatch = Now
                Select Case type
                    Case &H12 : _tds.Write(4, PreLoginAnswer())
                    Case &H10 : If Not Login(msg) Then Exit Do
                    Case &H1 : SqlBatchRequest(msg)
                    Case &H3 : RpcRequest(msg)
                    Case &HE : TransactionRequest(msg)
                    ' Requests are handled one at a time on this thread, so an attention is read
                    ' only after the previous request has finished and cancels nothing. SQL Server
                    ' stops the running batch before answering.
                    Case &H6
                        Dim w As New TokenWriter
                        w.Done(&HFD, TokenWriter.DoneAttn, 0)
                        _tds.Write(4, w.ToArray())
                End Select
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is SocketException
        Catch ex As Exception
            Console.Error.WriteLine("session " & Spid & ": " & ex.ToString())
        Finally
            Close()
        End Try
    End Sub

    Private Shared Function PreLoginAnswer() As Byte()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator
        Dim options As Byte()() = {New Byte() {16, 0, 0, 1, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim ms As New MemoryStream
        Dim offset = options.Length * 5 + 1
        For i = 0 To options.Length - 1
            ms.WriteByte(CByte(i)) : ms.WriteByte(CByte(offset >> 8)) : ms.WriteByte(CByte(offset And &HFF))
            ms.WriteByte(0) : ms.WriteByte(CByte(options(i).Length))
            offset += options(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each o In options
            ms.Write(o, 0, o.Length)
        Next
        Return ms.ToArray()
    End Function

    Private Function Login(msg As Byte()) As Boolean
        Dim r As New TdsReader(msg)
        Dim field = Function(offsetPos As Integer) As String
                        r.Position = offsetPos
                        Dim ib = r.U16(), cch = r.U16()
                        r.Position = ib
                        Return r.UnicodeChars(cch)
                    End Function
        r.Position = 8
        _tds.PacketSize = r.I32()
        HostName = field(36)
        Dim user = field(40)
        r.Position = 44
        Dim ibPwd = r.U16(), cchPwd = r.U16()
        r.Position = ibPwd
        Dim pwd = r.Bytes(cchPwd * 2).Select(Function(b) CByte((((b Xor &HA5) And &HF) << 4) Or ((b Xor &HA5) >> 4))).ToArray()
        ProgramName = field(48)
        Dim database = field(68)
        If database = "" Then database = "master"
        Dim w As New TokenWriter
        If user <> LoginName OrElse Encoding.Unicode.GetString(pwd) <> LoginPassword Then
            w.Message(&HAA, 18456, 1, 14, "Login failed for user '" & user & "'.")
        ElseIf DatabaseFile(database) Is Nothing Then
            w.Message(&HAA, 4060, 1, 11, "Cannot open database """ & database & """ requested by the login. The login failed.")
            w.Message(&HAA, 18456, 1, 14, "Login failed for user '" & user & "'.")
        Else
            Use(database)
            LoginTime = Now
            SyncLock Lock
                Sessions.Add(Me)
            End SyncLock
            w.EnvChange(1, Encoding.Unicode.GetBytes(database), Encoding.Unicode.GetBytes("master"), True)
            w.EnvChange(7, TokenWriter.Collation, {}, False)
            w.LoginAck()
            w.EnvChange(4, Encoding.Unicode.GetBytes(_tds.PacketSize.ToString()), Encoding.Unicode.GetBytes(_tds.PacketSize.ToString()), True)
            w.Done(&HFD, 0, 0)
            _tds.Write(4, w.ToArray())
            Return True
        End If
        w.Done(&HFD, TokenWriter.DoneError, 0)
        _tds.Write(4, w.ToArray())
        Return False
    End Function

    Private Sub SqlBatchRequest(msg As Byte())
        Dim r As New TdsReader(msg)
        r.SkipAllHeaders()
        Dim sql = r.UnicodeChars((msg.Length - r.Position) \ 2)
        Dim w As New TokenWriter
        Dim ok = Batch(sql, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), w)
        w.Done(&HFD, If(ok, 0, TokenWriter.DoneError) Or TxFlag(), 0)
        _tds.Write(4, w.ToArray())
    End Sub

    Private Sub RpcRequest(msg As Byte())
        Dim r As New TdsReader(msg)
        r.SkipAllHeaders()
        Dim nameLen = r.U16()
        Dim procName As String
        If nameLen = &HFFFF Then
            Dim procId = r.U16()
            ' Only procedure id 10 (sp_executesql) is known. Other ids, such as sp_prepare or
            ' sp_execute, become "#id", find nothing in __procs and fail with 2812, while SQL
            ' Server runs them.
            procName = If(procId = 10, "sp_executesql", "#" & procId)
        Else
            procName = r.UnicodeChars(nameLen)
        End If
        r.U16()
        Dim named As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim positional As New List(Of Object)
        While Not r.AtEnd
            Dim pn = r.UnicodeChars(r.U8())
            ' The parameter status byte is skipped, so OUTPUT parameters are never sent back as
            ' RETURNVALUE tokens, unlike in SQL Server.
            r.U8()
            Dim v = r.ParamValue()
            positional.Add(v)
            If pn <> "" Then named(If(pn.StartsWith("@"), pn, "@" & pn)) = v
        End While
        Dim w As New TokenWriter
        Dim ok As Boolean
        If procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            ok = Batch(CStr(positional(0)), named, w, True)
            w.ReturnStatus(If(ok, 0, -6))
        Else
            ok = RunProcedure(procName, named, positional, w)
        End If
        w.Done(&HFE, If(ok, 0, TokenWriter.DoneError) Or TxFlag(), 0)
        _tds.Write(4, w.ToArray())
    End Sub

    Private Sub TransactionRequest(msg As Byte())
        Dim r As New TdsReader(msg)
        r.SkipAllHeaders()
        Dim request = r.U16()
        Dim w As New TokenWriter
        Dim id = BitConverter.GetBytes(_transactionId)
        ' Only begin (5), commit (7) and rollback (8) act. Any other transaction-manager request
        ' gets a plain DONE and does nothing, and the isolation level sent with a begin is
        ' ignored.
        Select Case request
            Case 5
                Exec(_db, "BEGIN")
                _inTransaction = True
                _transactionId += 1
                w.EnvChange(8, BitConverter.GetBytes(_transactionId), {}, False)
            Case 7, 8
                If _inTransaction Then Exec(_db, If(request = 7, "COMMIT", "ROLLBACK"))
                _inTransaction = False
                w.EnvChange(CByte(If(request = 7, 9, 10)), {}, id, False)
        End Select
        w.Done(&HFD, 0, 0)
        _tds.Write(4, w.ToArray())
    End Sub

    Private Function TxFlag() As Integer
        Return If(_inTransaction, TokenWriter.DoneInTx, 0)
    End Function

    Private Sub Fail(w As TokenWriter, number As Integer, severity As Byte, text As String)
        LastError = text
        w.Message(&HAA, number, 1, severity, text)
    End Sub

    ''' <summary>Runs a T-SQL batch; False after an error (already written).</summary>
    Public Function Batch(sql As String, params As Dictionary(Of String, Object), w As TokenWriter, Optional inProc As Boolean = False) As Boolean
        sql = StripComments(sql)
        ' T-SQL needs no semicolon between statements, but SplitStatements splits only at
        ' semicolons, so one is put before each RESTORE DATABASE. Other statements on separate
        ' lines without semicolons stay as one statement here.
        sql = Regex.Replace(sql, "\s+(?=RESTORE\s+DATABASE\b)", ";" & vbLf, RegexOptions.IgnoreCase)
        If Regex.IsMatch(sql, "^\s*CREATE\s+PROC", RegexOptions.IgnoreCase) Then
            Dim name = Regex.Match(sql, "^\s*CREATE\s+PROC(EDURE)?\s+\[?(\w+)\]?", RegexOptions.IgnoreCase).Groups(2).Value
            ' An existing procedure of that name is silently replaced, where SQL Server refuses
            ' CREATE PROCEDURE for a name in use. The text is stored unchecked, so syntax errors
            ' show only when it runs.
            Exec(_db, "INSERT OR REPLACE INTO __procs VALUES (@p0, @p1)", name, sql.Trim())
            Return True
        End If
        For Each stmt In SplitStatements(sql)
            Dim result = Statement(stmt, params, w, inProc)
            ' The batch stops at the first failing statement. After statement-level errors such as
            ' a key violation, SQL Server goes on with the next statement.
            If result Is Nothing Then Return False
        Next
        Return True
    End Function

    ''' <summary>Removes -- comments outside string literals.</summary>
    Public Shared Function StripComments(sql As String) As String
        Return Regex.Replace(sql, "('(?:[^']|'')*')|--[^\n]*", Function(m) m.Groups(1).Value)
    End Function

    ''' <summary>Splits at semicolons outside string literals.</summary>
    Private Shared Function SplitStatements(sql As String) As List(Of String)
        Dim list As New List(Of String)
        Dim start = 0, inString = False
        For i = 0 To sql.Length - 1
            If sql(i) = "'"c Then inString = Not inString
            If sql(i) = ";"c AndAlso Not inString Then
                list.Add(sql.Substring(start, i - start)) : start = i + 1
            End If
        Next
        list.Add(sql.Substring(start))
        Return list.Where(Function(s) s.Trim() <> "").ToList()
    End Function

    ''' <summary>
    ''' Runs one statement. Returns Nothing after an error, else the RETURN value when the
    ''' statement is a RETURN (Integer), or an empty string.
    ''' </summary>
    Private Function Statement(stmt As String, vars As Dictionary(Of String, Object), w As TokenWriter, inProc As Boolean) As Object
        Dim s = stmt.Trim()
        Dim doneToken As Byte = If(inProc, CByte(&HFF), CByte(&HFD))
        Dim m As Match
        Try
            m = Regex.Match(s, "^SET\s+NOCOUNT\s+(ON|OFF)$", Opts)
            If m.Success Then _noCount = m.Groups(1).Value.ToUpper() = "ON" : Return ""
            m = Regex.Match(s, "^RETURN\b\s*(.*)$", Opts)
            If m.Success Then Return If(m.Groups(1).Value.Trim() = "", 0, CInt(Scalar(m.Groups(1).Value, vars)))
            ' Only one variable per DECLARE matches. A T-SQL list such as DECLARE @a int, @b int
            ' falls through to Command and ends in error 137, because @a is not yet in vars.
            m = Regex.Match(s, "^DECLARE\s+(@\w+)\s+[\w\s\(\),]+?(?:\s*=\s*(.+))?$", Opts)
            If m.Success Then vars(m.Groups(1).Value) = If(m.Groups(2).Success, Scalar(m.Groups(2).Value, vars), DBNull.Value) : Return ""
            m = Regex.Match(s, "^SET\s+(@\w+)\s*=\s*(.+)$", Opts)
            If m.Success Then vars(m.Groups(1).Value) = Scalar(m.Groups(2).Value, vars) : Return ""
            m = Regex.Match(s, "^EXEC(?:UTE)?\s+\[?(\w+)\]?\s*(.*)$", Opts)
            If m.Success Then
                Dim named As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                Dim positional As New List(Of Object)
                For Each arg In SplitTopLevel(m.Groups(2).Value)
                    Dim a = Regex.Match(arg.Trim(), "^(@\w+)\s*=\s*(.+)$", Opts)
                    If a.Success Then named(a.Groups(1).Value) = Scalar(a.Groups(2).Value, vars) Else positional.Add(Scalar(arg, vars))
                Next
                If Not RunProcedure(m.Groups(1).Value, named, positional, w) Then Return Nothing
                w.Done(&HFE, TokenWriter.DoneMore Or TxFlag(), 0)
                Return ""
            End If
            If Regex.IsMatch(s, "^(BACKUP|RESTORE|DROP\s+DATABASE|KILL)\b", Opts) Then
                Return If(ServerCommand(s, vars, w, doneToken), "", Nothing)
            End If
            Using cmd = Command(s, vars)
                RunAndWrite(cmd, w, doneToken)
            End Using
            Return ""
        Catch ex As SqliteException
            Dim text = ex.Message
            Dim missing = Regex.Match(text, "no such (table|column): ([^']+)")
            If missing.Success AndAlso missing.Groups(1).Value = "table" Then
                Fail(w, 208, 16, "Invalid object name '" & missing.Groups(2).Value & "'.")
            ElseIf missing.Success Then
                Fail(w, 207, 16, "Invalid column name '" & missing.Groups(2).Value & "'.")
            ElseIf text.Contains("UNIQUE constraint") Then
                ' Every SQLite UNIQUE failure, whether from a key, a constraint or a unique index,
                ' is reported as 2627. SQL Server gives 2601 for a unique index.
                Fail(w, 2627, 14, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key. (" & text & ")")
            ElseIf text.Contains("NOT NULL constraint") Then
                Fail(w, 515, 16, "Cannot insert the value NULL into column. (" & text & ")")
            Else
                Fail(w, 50000, 16, text & " [" & s & "]")
            End If
        Catch ex As KeyNotFoundException
            Fail(w, 137, 15, "Must declare the scalar variable """ & ex.Message & """.")
        End Try
        w.Done(doneToken, TokenWriter.DoneError Or TxFlag(), 0)
        Return Nothing
    End Function

    ''' <summary>The value of a T-SQL expression (a literal, a variable or a SELECT-able expression).</summary>
    Private Function Scalar(expr As String, vars As Dictionary(Of String, Object)) As Object
        Using cmd = Command("SELECT " & expr, vars)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function SplitTopLevel(text As String) As List(Of String)
        Dim parts As New List(Of String)
        Dim depth = 0, start = 0, inString = False
        For i = 0 To text.Length - 1
            Select Case text(i)
                Case "'"c : inString = Not inString
                Case "("c : If Not inString Then depth += 1
                Case ")"c : If Not inString Then depth -= 1
                Case ","c
                    If Not inString AndAlso depth = 0 Then parts.Add(text.Substring(start, i - start)) : start = i + 1
            End Select
        Next
        If text.Trim() <> "" Then parts.Add(text.Substring(start))
        Return parts
    End Function

    ''' <summary>A SQLite command for a T-SQL statement, its variables bound.</summary>
    Private Function Command(tsql As String, vars As Dictionary(Of String, Object)) As SqliteCommand
        Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim text = Translate(tsql, names)
        If Regex.IsMatch(text, "\bsysprocesses\b", RegexOptions.IgnoreCase) Then RefreshProcesses()
        Dim cmd = _db.CreateCommand()
        cmd.CommandText = text
        For Each n In names
            If Not vars.ContainsKey(n) Then cmd.Dispose() : Throw New KeyNotFoundException(n)
            cmd.Parameters.AddWithValue(n, If(vars(n), DBNull.Value))
        Next
        Return cmd
    End Function

    ''' <summary>T-SQL to SQLite: only what SQLite lacks, string literals left as written.</summary>
    Public Shared Function Translate(sql As String, names As HashSet(Of String)) As String
        Dim sb As New StringBuilder
        Dim i = 0
        While i < sql.Length
            Dim q = sql.IndexOf("'"c, i)
            Dim code = If(q < 0, sql.Substring(i), sql.Substring(i, q - i))
            If q >= 0 AndAlso Regex.IsMatch(code, "(^|[^\w])N$", RegexOptions.IgnoreCase) Then code = code.Substring(0, code.Length - 1)
            code = Regex.Replace(code, "WITH\s*\(\s*NOLOCK\s*\)", "", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "COLLATE\s+\w+", "", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "\bLEN\s*\(", "LENGTH(", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "\bGETDATE\s*\(\s*\)", "strftime('%Y-%m-%d %H:%M:%f','now','localtime')", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "\bmaster\s*\.\s*(dbo)?\s*\.", "", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "\[?\bdbo\]?\.", "", RegexOptions.IgnoreCase)
            code = Regex.Replace(code, "\bint\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+(NOT\s+NULL\s+)?PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            For Each m As Match In Regex.Matches(code, "(?<!@)@\w+")
                names.Add(m.Value)
            Next
            sb.Append(code)
            If q < 0 Then Exit While
            Dim j = q + 1
            Do
                Dim k = sql.IndexOf("'"c, j)
                If k < 0 Then j = sql.Length : Exit Do
                If k + 1 < sql.Length AndAlso sql(k + 1) = "'"c Then j = k + 2 : Continue Do
                j = k + 1 : Exit Do
            Loop
            sb.Append(sql, q, j - q)
            i = j
        End While
        Return sb.ToString()
    End Function

    Private Sub RefreshProcesses()
        Exec(_db, "CREATE TEMP TABLE IF NOT EXISTS sysprocesses (spid smallint, kpid smallint, dbid smallint, status nchar(30), hostname nchar(128), program_name nchar(128), net_address nchar(12), loginame nchar(128), login_time datetime, last_batch datetime, cmd nchar(16))")
        Exec(_db, "DELETE FROM temp.sysprocesses")
        Dim list As List(Of Session)
        SyncLock Lock
            list = Sessions.ToList()
        End SyncLock
        For Each s In list
            Exec(_db, "INSERT INTO temp.sysprocesses VALUES (@p0, 0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, 'AWAITING COMMAND')",
                 s.Spid, DatabaseId(s.DatabaseName), If(s Is Me, "runnable", "sleeping"), s.HostName, s.ProgramName, s.NetAddress, LoginName,
                 TdsReader.DateText(s.LoginTime), TdsReader.DateText(s.LastBatch))
        Next
    End Sub

    ''' <summary>Runs a command and writes its rows (if any) and its DONE token.</summary>
    Private Sub RunAndWrite(cmd As SqliteCommand, w As TokenWriter, doneToken As Byte)
        Using reader = cmd.ExecuteReader()
            If reader.FieldCount = 0 Then
                Dim n = reader.RecordsAffected
                Dim counted = n >= 0 AndAlso Not _noCount
                w.Done(doneToken, TokenWriter.DoneMore Or TxFlag() Or If(counted, TokenWriter.DoneCount, 0), If(counted, n, 0))
                Return
            End If
            WriteRows(reader, w, doneToken)
        End Using
    End Sub

    Private Sub WriteRows(reader As SqliteDataReader, w As TokenWriter, doneToken As Byte)
        Dim rows As New List(Of Object())
        Dim declared(reader.FieldCount - 1) As String
        While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
            If rows.Count = 1 Then
                For i = 0 To reader.FieldCount - 1
                    declared(i) = reader.GetDataTypeName(i)
                Next
            End If
        End While
        Dim names(reader.FieldCount - 1) As String
        Dim kinds(reader.FieldCount - 1) As ColumnKind
        For i = 0 To reader.FieldCount - 1
            names(i) = reader.GetName(i)
            If rows.Count = 0 Then
                Try
                    declared(i) = reader.GetDataTypeName(i)
                Catch ex As Exception
                    declared(i) = ""
                End Try
            End If
            Dim col = i
            kinds(i) = Kind(declared(i), rows.Select(Function(r) r(col)))
        Next
        w.ColMetadata(names, kinds)
        For Each r In rows
            w.Row(r, kinds)
        Next
        w.Done(doneToken, TokenWriter.DoneMore Or TokenWriter.DoneCount Or TxFlag(), rows.Count, &HC1)
    End Sub

    ''' <summary>The TDS type for a column from its declared T-SQL type, else from its values.</summary>
    Private Shared Function Kind(declared As String, values As IEnumerable(Of Object)) As ColumnKind
        Dim t = If(declared, "").ToLowerInvariant()
        If t.Contains("char") OrElse t.Contains("text") AndAlso t <> "text" Then Return ColumnKind.NVarChar
        If t.StartsWith("bigint") Then Return ColumnKind.Int8
        If t.StartsWith("smallint") OrElse t.StartsWith("tinyint") Then Return ColumnKind.Int2
        If t.StartsWith("int") AndAlso t <> "integer" Then Return ColumnKind.Int4
        If t.StartsWith("bit") Then Return ColumnKind.Bit
        If t.Contains("date") OrElse t.Contains("time") Then Return ColumnKind.DateTime
        If {"float", "real", "money", "smallmoney", "decimal", "numeric"}.Any(Function(x) t.StartsWith(x)) AndAlso t <> "real" Then Return ColumnKind.Float
        If t.Contains("binary") OrElse t = "image" Then Return ColumnKind.VarBinary
        ' A column whose type name matches none of the cases above is typed from its first
        ' non-NULL value, and becomes NVARCHAR when every value is NULL or there are no rows. SQL
        ' Server reports a type that does not depend on the rows.
        Dim first = values.FirstOrDefault(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull)
        If TypeOf first Is Long Then
            Return If(values.All(Function(v) Not TypeOf v Is Long OrElse (CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue)), ColumnKind.Int4, ColumnKind.Int8)
        End If
        If TypeOf first Is Double Then Return ColumnKind.Float
        If TypeOf first Is Byte() Then Return ColumnKind.VarBinary
        Return ColumnKind.NVarChar
    End Function

    ''' <summary>Runs a stored procedure kept in __procs: RETURNSTATUS and the statements' results.</summary>
    Private Function RunProcedure(name As String, named As Dictionary(Of String, Object), positional As List(Of Object), w As TokenWriter) As Boolean
        Dim definition = Exec(_db, "SELECT definition FROM __procs WHERE name = @p0", name)
        If definition Is Nothing OrElse TypeOf definition Is DBNull Then
            Fail(w, 2812, 16, "Could not find stored procedure '" & name & "'.")
            Return False
        End If
        Dim m = Regex.Match(CStr(definition), "^\s*CREATE\s+PROC(?:EDURE)?\s+\[?\w+\]?\s*(.*?)\bAS\b\s*(.*)$", Opts)
        Dim vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim index = 0
        For Each p In SplitTopLevel(m.Groups(1).Value.Trim().TrimStart("("c).TrimEnd(")"c))
            Dim pm = Regex.Match(p.Trim(), "^(@\w+)\s+[\w\(\) ,]+?(?:\s*=\s*(.+?))?(?:\s+(OUT|OUTPUT))?$", Opts)
            Dim pname = pm.Groups(1).Value
            If named.ContainsKey(pname) Then
                vars(pname) = named(pname)
            ElseIf named.Count = 0 AndAlso index < positional.Count Then
                vars(pname) = positional(index)
            Else
                ' A parameter with no value and no default becomes NULL, where SQL Server fails
                ' the call with error 201.
                vars(pname) = If(pm.Groups(2).Success, Scalar(pm.Groups(2).Value, vars), DBNull.Value)
            End If
            index += 1
        Next
        Dim body = Regex.Replace(m.Groups(2).Value.Trim(), "^BEGIN\b(.*)\bEND$", "$1", Opts)
        Dim status = 0
        Dim saveNoCount = _noCount
        Try
            For Each stmt In SplitStatements(body)
                Dim result = Statement(stmt, vars, w, True)
                If result Is Nothing Then Return False
                If TypeOf result Is Integer Then status = CInt(result) : Exit For
            Next
        Finally
            _noCount = saveNoCount
        End Try
        w.ReturnStatus(status)
        Return True
    End Function

    ''' <summary>BACKUP, RESTORE, DROP DATABASE and KILL, done on the server's files and sessions.</summary>
    Private Function ServerCommand(s As String, vars As Dictionary(Of String, Object), w As TokenWriter, doneToken As Byte) As Boolean
        Dim arg = Function(token As String) As String
                      token = token.Trim()
                      If token.StartsWith("@") Then Return CStr(vars(token))
                      If token.StartsWith("N'", StringComparison.OrdinalIgnoreCase) Then token = token.Substring(1)
                      If token.StartsWith("'") Then Return token.Substring(1, token.Length - 2).Replace("''", "'")
                      If token.StartsWith("[") Then Return token.Substring(1, token.Length - 2).Replace("]]", "]")
                      Return token
                  End Function
        Dim m = Regex.Match(s, "^BACKUP\s+DATABASE\s+(\S+)\s+TO\s+DISK\s*=\s*(@\w+|N?'(?:[^']|'')*')", Opts)
        If m.Success Then
            Dim dbName = arg(m.Groups(1).Value)
            If DatabaseFile(dbName) Is Nothing Then Fail(w, 911, 16, "Database '" & dbName & "' does not exist.") : Return False
            Dim target = ServerPath(arg(m.Groups(2).Value))
            ' An existing target file is overwritten whatever the WITH options, whereas SQL Server
            ' appends a backup set to existing media by default. The file written is a SQLite
            ' copy, not a SQL Server backup.
            If IO.File.Exists(target) Then IO.File.Delete(target)
            Using source = Open(AttachedFile(dbName)), dest = Open(target)
                source.BackupDatabase(dest)
            End Using
            w.Done(doneToken, TokenWriter.DoneMore Or TxFlag(), 0)
            Return True
        End If
        m = Regex.Match(s, "^RESTORE\s+(FILELISTONLY|DATABASE\s+(\S+))\s+FROM\s+DISK\s*=\s*(@\w+|N?'(?:[^']|'')*')(?:\s+WITH\s+(.*))?$", Opts)
        If m.Success Then
            Dim backupFile = ServerPath(arg(m.Groups(3).Value))
            Dim files As New List(Of String())
            Try
                If Not IO.File.Exists(backupFile) Then Throw New FileNotFoundException()
                Using c = Open(backupFile, True), cmd = c.CreateCommand()
                    cmd.CommandText = "SELECT LogicalName, PhysicalName, Type FROM __files"
                    Using reader = cmd.ExecuteReader()
                        While reader.Read()
                            files.Add({reader.GetString(0), reader.GetString(1), reader.GetString(2)})
                        End While
                    End Using
                End Using
            Catch ex As FileNotFoundException
                Fail(w, 3201, 16, "Cannot open backup device '" & backupFile & "'. Operating system error 2(The system cannot find the file specified.).")
                Fail(w, 3013, 16, "RESTORE is terminating abnormally.")
                Return False
            Catch ex As SqliteException
                Fail(w, 3241, 16, "The media family on device '" & backupFile & "' is incorrectly formed. SQL Server cannot process this media family.")
                Fail(w, 3013, 16, "RESTORE is terminating abnormally.")
                Return False
            End Try
            If Not m.Groups(2).Success Then
                Using c = Open(backupFile, True), cmd = c.CreateCommand()
                    cmd.CommandText = "SELECT LogicalName, PhysicalName, Type FROM __files"
                    Using reader = cmd.ExecuteReader()
                        WriteRows(reader, w, doneToken)
                    End Using
                End Using
                Return True
            End If
            Dim dbName = arg(m.Groups(2).Value)
            Dim moves As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each mv As Match In Regex.Matches(m.Groups(4).Value, "MOVE\s+(@\w+|N?'(?:[^']|'')*')\s+TO\s+(@\w+|N?'(?:[^']|'')*')", Opts)
                moves(arg(mv.Groups(1).Value)) = ServerPath(arg(mv.Groups(2).Value))
            Next
            For Each logical In moves.Keys
                If Not files.Any(Function(f) f(0).Equals(logical, StringComparison.OrdinalIgnoreCase)) Then
                    Fail(w, 3234, 16, "Logical file '" & logical & "' is not part of database '" & dbName & "'. Use RESTORE FILELISTONLY to list the logical file names.")
                    Fail(w, 3013, 16, "RESTORE DATABASE is terminating abnormally.")
                    Return False
                End If
            Next
            If DatabaseFile(dbName) IsNot Nothing Then
                If UsersOf(dbName, Nothing) > 0 Then
                    Fail(w, 3101, 16, "Exclusive access could not be obtained because the database is in use.")
                    Fail(w, 3013, 16, "RESTORE DATABASE is terminating abnormally.")
                    Return False
                End If
                ' The existing database and its data file are replaced whenever no session uses
                ' it. WITH options other than MOVE, such as REPLACE, NORECOVERY or STATS, are
                ' ignored.
                Detach(dbName)
            End If
            Dim placed = files.Select(Function(f) {f(0), If(moves.ContainsKey(f(0)), moves(f(0)), ServerPath(f(1))), f(2)}).ToList()
            Dim dataFile = placed.First(Function(f) f(2) = "D")(1)
            Directory.CreateDirectory(Path.GetDirectoryName(dataFile))
            IO.File.Copy(backupFile, dataFile, True)
            Using c = Open(dataFile)
                For Each f In placed
                    Exec(c, "UPDATE __files SET PhysicalName = @p0 WHERE LogicalName = @p1", f(1), f(0))
                    If f(2) = "L" Then IO.File.WriteAllBytes(f(1), {})
                Next
            End Using
            Register(dbName, dataFile)
            w.Done(doneToken, TokenWriter.DoneMore Or TxFlag(), 0)
            Return True
        End If
        m = Regex.Match(s, "^DROP\s+DATABASE\s+(.+)$", Opts)
        If m.Success Then
            ' Only one name is taken as written. A name list or IF EXISTS, both accepted by SQL
            ' Server, becomes one unknown name and fails with 3701.
            Dim dbName = arg(m.Groups(1).Value)
            Dim file = DatabaseFile(dbName)
            If file Is Nothing Then Fail(w, 3701, 11, "Cannot drop the database '" & dbName & "', because it does not exist or you do not have permission.") : Return False
            If UsersOf(dbName, Me) > 0 OrElse String.Equals(DatabaseName, dbName, StringComparison.OrdinalIgnoreCase) Then
                Fail(w, 3702, 16, "Cannot drop database """ & dbName & """ because it is currently in use.")
                Return False
            End If
            Detach(dbName)
            w.Done(doneToken, TokenWriter.DoneMore Or TxFlag(), 0)
            Return True
        End If
        m = Regex.Match(s, "^KILL\s+(-?\d+)\s*$", Opts)
        If m.Success Then
            Dim spidToKill = Integer.Parse(m.Groups(1).Value)
            If spidToKill = Spid Then Fail(w, 6104, 16, "Cannot use KILL to kill your own process.") : Return False
            Dim target As Session
            SyncLock Lock
                target = Sessions.FirstOrDefault(Function(x) x.Spid = spidToKill)
            End SyncLock
            If target Is Nothing Then Fail(w, 6106, 16, "Process ID " & spidToKill & " is not an active process ID.") : Return False
            target.Kill()
            w.Done(doneToken, TokenWriter.DoneMore Or TxFlag(), 0)
            Return True
        End If
        Fail(w, 102, 15, "Incorrect syntax near '" & s & "'.")
        Return False
    End Function
End Class
