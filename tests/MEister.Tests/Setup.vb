''' <summary>
''' What a machine holds before the programs start: the installer stand-in's settings file and
''' registry values, and the shared folder.
''' </summary>
Public Module Setup
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "meister-tests")
    Public ReadOnly SharedDir As String = Path.Combine(Root, "shared")
    Public Const DataBase As String = "medb"
    Public Const User As String = "sa"
    Public Const Password As String = "Sa-Passw0rd"

    ''' <summary>The settings file: the first command-line argument, as the programs read it.</summary>
    Public ReadOnly Property SettingsFile As String
        Get
            Return Environment.GetCommandLineArgs()(1)
        End Get
    End Property

    Public Function BinDir() As String
        Return Path.GetDirectoryName(GetType(Setup).Assembly.Location)
    End Function

    ''' <summary>Runs the installer stand-in as its own process.</summary>
    Public Sub Install(server As String)
        Dim p = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""{2}"" ""{3}"" {4} {5} {6}",
            Path.Combine(BinDir(), "Installer.exe"), SettingsFile, SharedDir, server, DataBase, User, Password)) With {.UseShellExecute = False})
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
    End Sub
End Module
