' Writes error reports as text blocks to a log file in a Logs folder beside the settings file,
' with one file per product name. AppendLogFile opens that file for appending and hands the writer
' to ErrorLog, which formats one LogStart…LogEnd block and flushes it. ShowLogFile builds the same
' path and opens the log with its associated program. Failures while writing are shown as a
' message box with the stack trace instead of being rethrown.
Imports System.IO
Imports GlobalDefinitions

Friend Module [Error]
    Public Sub AppendLogFile(ByVal PstrMethod As String, ByVal PintErrNo As Integer, _
                      ByVal PstrErrDescription As String, ByVal PstrStackTrace As String, _
                      Optional ShowMessageBox As Boolean = True)
        Dim s As String = IO.Path.Combine(IO.Path.GetDirectoryName(Definitions.SETTINGFILE), "Logs")
        ' Creating the folder first keeps File.AppendText from failing on a missing directory.
        If Not IO.Directory.Exists(s) Then IO.Directory.CreateDirectory(s)
        Dim sLogFile As String = IO.Path.Combine(s, "_ErrorLog(" & Application.ProductName & ").log")

        ' AppendText creates the file if absent; it is opened outside the Try, so an open failure
        ' reaches the caller.
        Dim sw As StreamWriter = File.AppendText(sLogFile)
        Try
            ErrorLog(PstrMethod, PintErrNo, PstrErrDescription, PstrStackTrace, sw)
            sw.Close()
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace)
        End Try

    End Sub

    Public Sub ErrorLog(ByVal MethodName As String, ByVal ErrNo As Integer, ByVal ErrDescription As String, ByVal StackTrace As String, _
                        ByVal TW As System.IO.TextWriter)
        Try

            TW.WriteLine("//---- LogStart ---------------------------------------------------------------")
            ' "00#" pads milliseconds to three digits, e.g. 7 becomes "007".
            TW.WriteLine(vbTab & "     OCCUREDDATE :" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "." & Format(Now.Millisecond, "00#"))
            TW.WriteLine(vbTab & "         BUILDNO :" & Application.ProductVersion)
            TW.WriteLine(vbTab & "      METHODNAME :" & MethodName)
            ' "0000#" pads the error number to five digits, e.g. 42 becomes "00042".
            TW.WriteLine(vbTab & "      ERR_NUMBER :" & Format(ErrNo, "0000#"))
            TW.WriteLine(vbTab & " ERR_DESCRIPTION :" & ErrDescription)
            TW.WriteLine(vbTab & "      STACKTRACE :" & vbCrLf & _
                              "===============================================================================" & vbCrLf & _
                              StackTrace)
            TW.WriteLine("----------------------------------------------------------------- LogEnd ----//" & vbCrLf)

            TW.Flush()
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace)
        End Try
    End Sub

    Public Sub ShowLogFile()
        Dim Logdirectory As String = IO.Path.Combine(IO.Path.GetDirectoryName(Definitions.SETTINGFILE), "Logs")
        If Not IO.Directory.Exists(Logdirectory) Then IO.Directory.CreateDirectory(Logdirectory)
        Dim sLogFile As String = IO.Path.Combine(Logdirectory, "_ErrorLog(" & Application.ProductName & ").log")

        If File.Exists(sLogFile) = True Then
            ' Starting a file path opens it with the program the shell associates with .log files.
            Process.Start(sLogFile)
        Else
            MessageBox.Show("エラーログファイルは生成されていません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
End Module
