' Stand-in for Microsoft SQL Server: the server's own state. The master database (a SQLite file,
' master.mdf in the data folder) lists the databases in sysdatabases; each database is a SQLite
' file holding its tables, views, stored procedures (__procs) and logical file names (__files).
' The server opens an attached database through its own hard link (attached/ in the data folder),
' so that a client deleting the data file, which Windows refuses while it is attached, leaves it whole.
Imports System.Net
Imports System.Net.Sockets

Public Module Server
    Public DataDir As String
    Public LoginName As String
    Public LoginPassword As String
    Public ReadOnly Sessions As New List(Of Session)
    Public ReadOnly Lock As New Object
    Private _nextSpid As Integer = 51

    Public ReadOnly Property MasterFile As String
        Get
            Return Path.Combine(DataDir, "master.mdf")
        End Get
    End Property

    ''' <summary>SqlServer.dll port datadir login password [database script.sql]</summary>
    Public Sub Main(args As String())
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        DataDir = Path.GetFullPath(args(1))
        LoginName = args(2)
        LoginPassword = args(3)
        Directory.CreateDirectory(DataDir)
        InitMaster()
        If args.Length >= 6 AndAlso DatabaseFile(args(4)) Is Nothing Then CreateFromScript(args(4), File.ReadAllText(args(5)))
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1," & args(0))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim s As New Session(client, NextSpid())
            Dim t As New Threading.Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Function NextSpid() As Integer
        SyncLock Lock
            _nextSpid += 1
            Return _nextSpid - 1
        End SyncLock
    End Function

    Public Function Open(file As String, Optional readOnlyMode As Boolean = False) As SqliteConnection
        Dim c As New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = file, .Pooling = False, .DefaultTimeout = 60,
            .Mode = If(readOnlyMode, SqliteOpenMode.ReadOnly, SqliteOpenMode.ReadWriteCreate)}.ToString())
        c.Open()
        Return c
    End Function

    Public Function Exec(c As SqliteConnection, sql As String, ParamArray values As Object()) As Object
        Using cmd = c.CreateCommand()
            cmd.CommandText = sql
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Sub InitMaster()
        Using c = Open(MasterFile)
            Exec(c, "CREATE TABLE IF NOT EXISTS sysdatabases (name nvarchar(128) PRIMARY KEY COLLATE NOCASE, dbid smallint, filename nvarchar(260), crdate datetime)")
            Exec(c, "INSERT OR IGNORE INTO sysdatabases VALUES ('master', 1, @p0, @p1)", MasterFile, TdsReader.DateText(Now))
        End Using
    End Sub

    ''' <summary>The database's file, or Nothing when the server has no such database.</summary>
    Public Function DatabaseFile(name As String) As String
        SyncLock Lock
            Using c = Open(MasterFile)
                Dim f = Exec(c, "SELECT filename FROM sysdatabases WHERE name = @p0", name)
                Return If(f Is Nothing OrElse TypeOf f Is DBNull, Nothing, CStr(f))
            End Using
        End SyncLock
    End Function

    Public Function DatabaseId(name As String) As Integer
        SyncLock Lock
            Using c = Open(MasterFile)
                Return CInt(If(Exec(c, "SELECT dbid FROM sysdatabases WHERE name = @p0", name), 0))
            End Using
        End SyncLock
    End Function

    ''' <summary>The file the server opens for a database: master's own, or the link to an attached one.</summary>
    Public Function AttachedFile(name As String) As String
        If String.Equals(name, "master", StringComparison.OrdinalIgnoreCase) Then Return MasterFile
        Return Path.Combine(DataDir, "attached", name.ToLowerInvariant() & ".mdf")
    End Function

    <Runtime.InteropServices.DllImport("libc", CharSet:=Runtime.InteropServices.CharSet.Ansi)>
    Private Function link(oldpath As String, newpath As String) As Integer
    End Function

    Public Sub Register(name As String, file As String)
        SyncLock Lock
            Using c = Open(MasterFile)
                Exec(c, "INSERT INTO sysdatabases VALUES (@p0, (SELECT MAX(dbid) + 1 FROM sysdatabases), @p1, @p2)", name, file, TdsReader.DateText(Now))
            End Using
            Dim attached = AttachedFile(name)
            Directory.CreateDirectory(Path.GetDirectoryName(attached))
            IO.File.Delete(attached)
            If link(file, attached) <> 0 Then Throw New IOException("cannot link " & file)
        End SyncLock
    End Sub

    ''' <summary>Removes a database: its registration, its data file and the server's link to it.</summary>
    Public Sub Detach(name As String)
        Dim file = DatabaseFile(name)
        SyncLock Lock
            Using c = Open(MasterFile)
                Exec(c, "DELETE FROM sysdatabases WHERE name = @p0", name)
            End Using
        End SyncLock
        IO.File.Delete(file)
        IO.File.Delete(AttachedFile(name))
    End Sub

    ''' <summary>Sessions other than the given one that use the database.</summary>
    Public Function UsersOf(name As String, except As Session) As Integer
        SyncLock Lock
            Return Sessions.Where(Function(s) s IsNot except AndAlso s.Connected AndAlso String.Equals(s.DatabaseName, name, StringComparison.OrdinalIgnoreCase)).Count()
        End SyncLock
    End Function

    ''' <summary>A Windows path as the server reads it: "\" separates folders too.</summary>
    Public Function ServerPath(p As String) As String
        Return p.Replace("\"c, "/"c)
    End Function

    ''' <summary>Creates a database from a T-SQL script (GO-separated batches).</summary>
    Public Sub CreateFromScript(name As String, script As String)
        Dim file = Path.Combine(DataDir, name & "_dat.mdf")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Dim m = Regex.Match(script, "CREATE\s+DATABASE\s+\S+\s+ON\s*\(\s*NAME\s*=\s*(\w+).*?LOG\s+ON\s*\(\s*NAME\s*=\s*(\w+)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Using c = Open(file)
            Exec(c, "CREATE TABLE __files (LogicalName nvarchar(128), PhysicalName nvarchar(260), Type char(1))")
            Exec(c, "CREATE TABLE __procs (name nvarchar(128) PRIMARY KEY COLLATE NOCASE, definition ntext)")
            Exec(c, "INSERT INTO __files VALUES (@p0, @p1, 'D'), (@p2, @p3, 'L')",
                 If(m.Success, m.Groups(1).Value, name & "_dat"), file, If(m.Success, m.Groups(2).Value, name & "_log"), Path.Combine(DataDir, name & "_log.ldf"))
        End Using
        IO.File.WriteAllBytes(Path.Combine(DataDir, name & "_log.ldf"), {})
        Register(name, file)
        Dim s As New Session(Nothing, 0)
        s.Use(name)
        For Each batch In Regex.Split(script, "^\s*GO\s*$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            If Session.StripComments(batch).Trim() = "" OrElse Regex.IsMatch(Session.StripComments(batch), "^\s*CREATE\s+DATABASE", RegexOptions.IgnoreCase) Then Continue For
            Dim w As New TokenWriter
            If Not s.Batch(batch, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), w) Then
                Throw New InvalidDataException("schema script failed: " & s.LastError & vbLf & batch)
            End If
        Next
        s.Close()
    End Sub
End Module
