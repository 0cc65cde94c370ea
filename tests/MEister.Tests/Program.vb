''' <summary>
''' Runs xunit's console runner in this process, so that the first command-line argument is the
''' settings file's path, as both programs read it.
''' </summary>
Module Program
    ''' <summary>First argument: the settings file; the rest go to the runner (e.g. -class Name).</summary>
    Function Main(args As String()) As Integer
        Dim exe As String = GetType(Program).Assembly.Location
        Dim runner As String = Path.Combine(Path.GetDirectoryName(exe), "xunit.console.exe")
        Return AppDomain.CurrentDomain.ExecuteAssembly(runner, {exe, "-noappdomain", "-parallel", "none", "-noshadow"}.Concat(args.Skip(1)).ToArray())
    End Function
End Module
