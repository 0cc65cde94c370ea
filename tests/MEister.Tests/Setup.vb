Imports System.Data.SqlClient
Imports GlobalDefinitions

''' <summary>
''' What a machine holds before the programs start: the installer stand-in's settings file and
''' registry values, the shared folder, and the SQL Server stand-in with a fresh database.
''' </summary>
Public Module Setup
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "meister-tests")
    Public ReadOnly SharedDir As String = Path.Combine(Root, "shared")
    Public ReadOnly DataDir As String = Path.Combine(Root, "sqldata")
    Public Const Port As Integer = 14391
    Public ReadOnly Server As String = "127.0.0.1," & Port
    Public Const DataBase As String = "medb"
    Public Const User As String = "sa"
    Public Const Password As String = "Sa-Passw0rd"
    ''' <summary>The data-operation password the schema script stores.</summary>
    Public Const DeletePassword As String = "medb-delete"
    Private _server As Process

    ''' <summary>The settings file: the first command-line argument, as the programs read it.</summary>
    Public ReadOnly Property SettingsFile As String
        Get
            Return Environment.GetCommandLineArgs()(1)
        End Get
    End Property

    Public Function BinDir() As String
        Return Path.GetDirectoryName(GetType(Setup).Assembly.Location)
    End Function

    Public Function RepoRoot() As String
        Dim d = BinDir()
        While Not File.Exists(Path.Combine(d, "MEister.slnx"))
            d = Path.GetDirectoryName(d)
        End While
        Return d
    End Function

    ''' <summary>Runs the installer stand-in as its own process, as if the programs had never run.</summary>
    Public Sub Install(server As String, Optional database As String = DataBase)
        If Directory.Exists(SharedDir) Then Directory.Delete(SharedDir, True)
        Dim mappings = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AldaDex")
        If Directory.Exists(mappings) Then Directory.Delete(mappings, True)
        Dim p = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""{2}"" ""{3}"" {4} {5} {6}",
            Path.Combine(BinDir(), "Installer.exe"), SettingsFile, SharedDir, server, database, User, Password)) With {.UseShellExecute = False})
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
        FreshProcess()
    End Sub

    ''' <summary>As a new process of the program: no connection left from an earlier start in this one.</summary>
    Public Sub FreshProcess()
        Definitions.GdbCONN = Nothing
        SqlConnection.ClearAllPools()
    End Sub

    ''' <summary>Starts the SQL Server stand-in as its own process on a fresh data folder.</summary>
    Public Sub StartServer()
        StopServer()
        If Directory.Exists(DataDir) Then Directory.Delete(DataDir, True)
        Dim root = RepoRoot()
        _server = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" {1} ""{2}"" {3} {4} {5} ""{6}""",
            Path.Combine(root, "stubs", "SqlServer", "bin", "Debug", "net10.0", "SqlServer.dll"), Port, DataDir, User, Password, DataBase,
            Path.Combine(root, "database", "medb.sql"))) With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() StopServer()
        Dim deadline = Now.AddSeconds(60)
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Exit Do
                End Using
            Catch ex As Net.Sockets.SocketException When Now < deadline
                Threading.Thread.Sleep(200)
            End Try
        Loop
    End Sub

    Public Sub StopServer()
        If _server IsNot Nothing AndAlso Not _server.HasExited Then _server.Kill() : _server.WaitForExit()
        _server = Nothing
    End Sub

    ''' <summary>Reads or writes the application database directly (not through the programs).</summary>
    Public Function Query(sql As String, Optional database As String = DataBase) As DataTable
        Using c As New SqlConnection(String.Format("server={0};Initial Catalog={1};User Id={2};Password={3};Pooling=false", Server, database, User, Password))
            c.Open()
            Dim t As New DataTable
            Using a As New SqlDataAdapter(sql, c)
                a.Fill(t)
            End Using
            Return t
        End Using
    End Function
End Module

''' <summary>A USB memory: a loop-mounted ext2 image (root only), fresh for each call.</summary>
Public Module Usb
    Public Const Drive As String = "/media/usb0"

    Public Sub MountFresh()
        Run("umount", Drive)
        Dim image = Path.Combine(Root, "usb.img")
        Directory.CreateDirectory(Root)
        Using fs As New FileStream(image, FileMode.Create)
            fs.SetLength(16 * 1024 * 1024)
        End Using
        Assert.Equal(0, Run("mkfs.ext2", "-q -F " & image))
        Directory.CreateDirectory(Drive)
        Assert.Equal(0, Run("mount", "-o loop " & image & " " & Drive))
    End Sub

    Public Function Run(program As String, args As String) As Integer
        Dim p = Process.Start(New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardError = True})
        p.WaitForExit()
        Return p.ExitCode
    End Function
End Module
